''' <summary>
''' The jobs that run through the hidden base form, started as the program starts it.
''' </summary>
Public Class FormBaseTests
    Implements IDisposable

    ''' <summary>
    ''' The base form owns these three screens, and the constructor finds each one among its owned
    ''' forms after showing it.
    ''' </summary>
    Private ReadOnly vBase As FormBase
    Private ReadOnly vMenu As FormMenu
    Private ReadOnly vAgree As FormAgree
    Private ReadOnly vMain As FormMain

    Public Sub New()
        ' Each test starts from an empty registry, before the base form can read any setting.
        ClearRegistry()
        vBase = New FormBase
        vBase.Show()
        ' This lets the base form's queued messages run so that its owned screens exist and the
        ' hand-over to the menu has happened; Single fails unless there is exactly one of each.
        Pump()
        vMenu = vBase.OwnedForms.OfType(Of FormMenu).Single
        vAgree = vBase.OwnedForms.OfType(Of FormAgree).Single
        vMain = vBase.OwnedForms.OfType(Of FormMain).Single
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test that closed everything leaves nothing to do here; otherwise closing the menu asks
        ' for confirmation, which OK accepts.
        If Not vBase.IsDisposed Then
            AnswerMessageBoxes(DialogResult.OK)
            vMenu.Close()
            Pump()
        End If
    End Sub

    <Fact>
    Public Sub StartHandsOverToTheMenuAtTheBaseFormsPlace()
        Assert.False(vBase.Visible)
        Assert.True(vMenu.Visible)
        ' The menu takes over the base form's exact bounds while the base form stays hidden.
        Assert.Equal(vBase.Bounds, vMenu.Bounds)
    End Sub

    <Fact>
    Public Sub CheckSettingOpensTheReportInCheckMode()
        vMenu.btnChkSetting.PerformClick()
        Assert.False(vMenu.Visible)
        Assert.True(vMain.Visible)
        Assert.Equal(FormMain.MODE_CHECKSETTING, vMain.Mode)
        Assert.Contains("●インターネット一時ファイル", vMain.rtxtInfo.Text)
    End Sub

    <Fact>
    Public Sub AgreeingAndConfirmingRunsTheAutomaticSetting()
        vMenu.btnInit.PerformClick()
        Assert.True(vAgree.Visible)
        ' The answers are queued before the click because PerformClick returns only after the
        ' modal boxes are answered: first the execution confirmation, then a box captioned with
        ' the report window's title.
        Dim vCaptions As List(Of String) = AnswerMessageBoxes(DialogResult.OK, DialogResult.OK)
        vAgree.btnAgree.PerformClick()
        Assert.Equal({"実行確認", vMain.Text}, vCaptions)
        Assert.False(vAgree.Visible)
        Assert.Equal(FormMain.MODE_SETTING, vMain.Mode)
        ' 4 is SyncMode.AutoCheck's code, so this shows that the setting ran.
        Assert.Equal(4, Registry.CurrentUser.OpenSubKey(INTERNET_SETTINGS).GetValue("SyncMode5"))
    End Sub

    <Fact>
    Public Sub CancellingTheConfirmationKeepsTheAgreementScreen()
        vMenu.btnInit.PerformClick()
        AnswerMessageBoxes(DialogResult.Cancel)
        vAgree.btnAgree.PerformClick()
        Assert.True(vAgree.Visible)
        Assert.False(vMain.Visible)
        ' Cancel stops before any write, so the key that ClearRegistry removed is still absent.
        Assert.Null(Registry.CurrentUser.OpenSubKey(INTERNET_SETTINGS))
    End Sub

    <Fact>
    Public Sub DecliningOpensTheReportInCheckMode()
        vMenu.btnInit.PerformClick()
        vAgree.btnNotAgree.PerformClick()
        Assert.True(vMain.Visible)
        Assert.Equal(FormMain.MODE_CHECKSETTING, vMain.Mode)
    End Sub

    <Fact>
    Public Sub BackToTheMenuTakesThePlaceTheUserLeft()
        vMenu.btnInit.PerformClick()
        ' The agreement screen is moved first, so the assert shows that the menu reopens where the
        ' user left it.
        vAgree.Location = New Point(30, 40)
        vAgree.btnGoMenu.PerformClick()
        Assert.False(vAgree.Visible)
        Assert.True(vMenu.Visible)
        Assert.Equal(New Point(30, 40), vMenu.Location)

        vMenu.btnChkSetting.PerformClick()
        vMain.Location = New Point(50, 60)
        vMain.btnGoMenu.PerformClick()
        Assert.False(vMain.Visible)
        Assert.True(vMenu.Visible)
        Assert.Equal(New Point(50, 60), vMenu.Location)
    End Sub

    <Fact>
    Public Sub ClosingAfterConfirmationDisposesEveryScreen()
        vMenu.btnChkSetting.PerformClick()
        Dim vCaptions As List(Of String) = AnswerMessageBoxes(DialogResult.OK)
        vMain.BtnClose.PerformClick()
        Pump()
        Assert.Equal({"終了確認"}, vCaptions)
        Assert.True(vBase.IsDisposed)
        Assert.True(vMenu.IsDisposed AndAlso vAgree.IsDisposed AndAlso vMain.IsDisposed)
    End Sub

    <Fact>
    Public Sub CancellingTheCloseKeepsTheScreen()
        ' The close confirmation is cancelled here, and Dispose answers OK later.
        AnswerMessageBoxes(DialogResult.Cancel)
        vMenu.Close()
        Pump()
        Assert.True(vMenu.Visible)
        Assert.False(vBase.IsDisposed)
    End Sub

End Class
