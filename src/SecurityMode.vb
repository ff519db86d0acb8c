''' <summary>
''' ゾーンのセキュリティ設定（URLアクション）の設定値
''' </summary>
Public Class SecurityMode

    ''' <summary>
    ''' 有効にする
    ''' </summary>
    Public Class Enable
        Public Const Code As String = "0"
        Public Const Name As String = "有効にする"
    End Class

    ''' <summary>
    ''' 無効にする
    ''' </summary>
    Public Class Disable
        Public Const Code As String = "3"
        Public Const Name As String = "無効にする"
    End Class

End Class
