''' <summary>
''' Agreement screen: agreeing runs the automatic setting, declining opens the check report.
''' </summary>
Public Class FormAgree

End Class
