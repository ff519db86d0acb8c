''' <summary>
''' 保存しているページの新しいバージョンの確認（SyncMode5）の設定値
''' </summary>
Public Class SyncMode

    ''' <summary>
    ''' 自動的に確認する
    ''' </summary>
    Public Class AutoCheck
        Public Const Code As String = "4"
        Public Const Name As String = "自動的に確認する"
    End Class

End Class
