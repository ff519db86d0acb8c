''' <summary>
''' Menu screen that the base form hands over to, offering the check and the automatic setting.
''' </summary>
Public Class FormMenu

End Class
