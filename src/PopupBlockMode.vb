''' <summary>
''' ポップアップブロック（PopupMgr）の設定値
''' </summary>
Public Class PopupBlockMode

    ''' <summary>
    ''' 有効にする（DWORD）
    ''' </summary>
    Public Class Enable
        Public Const Code As String = "1"
    End Class

    ''' <summary>
    ''' 有効にする（旧バージョンの文字列）
    ''' </summary>
    Public Class EnableSz
        Public Const Code As String = "yes"
    End Class

End Class
