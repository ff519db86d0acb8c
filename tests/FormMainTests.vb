''' <summary>
''' The check and setting reports, run through FormMain.Execute on a registry that each test fills.
''' </summary>
Public Class FormMainTests
    Implements IDisposable

    ''' <summary>
    ''' It ends with a backslash so that each site name, written with its host part after a further
    ''' backslash, becomes its own subkey.
    ''' </summary>
    Private Const DOMAINS As String = INTERNET_SETTINGS & "\ZoneMap\Domains\"
    Private Const ZONE_TRUSTED As String = INTERNET_SETTINGS & "\Zones\2"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a fresh form.
    ''' </summary>
    Private ReadOnly vMain As New FormMain

    Public Sub New()
        ClearRegistry()
        vMain.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        vMain.Dispose()
    End Sub

    ''' <summary>
    ''' The mode is set and then Execute runs; setting mode shows one message box, answered OK in
    ''' advance so that Execute can return, and carriage returns are dropped so the asserts can use
    ''' vbLf alone.
    ''' </summary>
    Private Function Run(ByVal pMode As String) As String
        vMain.Mode = pMode
        If pMode = FormMain.MODE_SETTING Then
            AnswerMessageBoxes(DialogResult.OK)
        End If
        vMain.Execute()
        ' Mono keeps CRLF in the report's text where Windows keeps LF.
        Return vMain.rtxtInfo.Text.Replace(vbCr, "")
    End Function

    <Fact>
    Public Sub CheckShowsRightSettingsInBlueAndTheOthersInRed()
        SetValue(Registry.CurrentUser, INTERNET_SETTINGS, "SyncMode5", 4)
        ' 0 is SecurityMode.Enable's code where the check wants 無効にする, so this value is reported
        ' in red.
        SetValue(Registry.CurrentUser, INTERNET_SETTINGS & "\Zones\3", "1609", 0)
        For Each vSite As String In {"telneza.jp\www2", "orico-admin.com", "junavi.jp\www", "cawls.jp",
                                     "amazonaws.com\khp0v8i5sk.execute-api.ap-northeast-1", "jaspa.or.jp\faines", "oal-keisan.jp"}
            ' Value 2 puts each site in zone 2, the trusted zone that ZONE_TRUSTED names.
            SetValue(Registry.CurrentUser, DOMAINS & vSite, "https", 2)
        Next
        SetValue(Registry.CurrentUser, ZONE_TRUSTED, "2201", 0)
        ' 3 is SecurityMode.Disable's code, so active scripting draws the 「有効にする」 alert while the
        ' three 0 values pass.
        SetValue(Registry.CurrentUser, ZONE_TRUSTED, "1400", 3)
        SetValue(Registry.CurrentUser, ZONE_TRUSTED, "2104", 0)
        SetValue(Registry.CurrentUser, ZONE_TRUSTED, "2102", 0)
        ' yes is PopupBlockMode.EnableSz, the older string form; no allowed site is written, so
        ' www2.telneza.jp is reported missing.
        SetValue(Registry.CurrentUser, NEW_WINDOWS, "PopupMgr", "yes")
        ' A runtime is recorded but EnableIEHosting is not, so the .NET Framework part says
        ' nothing is set.
        SetMachine("v2.0.50727")

        Dim vReport As String = Run(FormMain.MODE_CHECKSETTING)

        For Each vOk As String In {"・保存しているページの新しいバージョンの確認：【ＯＫ】",
                                   "・ActiveXコントロールに対して自動的にダイアログを表示する：【ＯＫ】",
                                   "・Webサイトがアドレスバーやステータスバーのないウィンドウを開くのを許可する：【ＯＫ】",
                                   "・サイズや位置の制限なしにスクリプトウィンドウを開くことを許可する：【ＯＫ】"}
            ' Only the part from 【 on is coloured, so the colour is read there.
            Assert.Equal(Color.Blue, ColorOf(vMain.rtxtInfo, vOk.Substring(vOk.IndexOf("【"))))
            Assert.Contains(vOk, vReport)
        Next
        ' The one optional site that is missing withholds the trusted sites' OK.
        Assert.Contains("・信頼済みサイト：" & vbLf & "　《「https://c-web.cedyna.co.jp」が登録されていません。", vReport)
        Assert.DoesNotContain("「https://www2.telneza.jp」が登録されていません", vReport)
        For Each vAlert As String In {"《「無効にする」になっていません。》",
                                      "《「https://c-web.cedyna.co.jp」が登録されていません。",
                                      "・アクティブスクリプト：" & vbLf & "　《「有効にする」になっていません。》",
                                      "《「www2.telneza.jp」が登録されていません。》",
                                      "●.NET Frameworkの設定" & vbLf & "　《設定されていません。》"}
            Assert.Contains(vAlert, vReport)
            Assert.Equal(Color.Red, ColorOf(vMain.rtxtInfo, vAlert.Substring(vAlert.IndexOf("《"))))
        Next
    End Sub

    <Fact>
    Public Sub SettingWritesEverySettingAndTheCheckAfterwardsFindsThem()
        ' 1 is PopupBlockMode.Enable, the DWORD form.
        SetValue(Registry.CurrentUser, NEW_WINDOWS, "PopupMgr", 1)
        SetMachine("v2.0.50727")
        Dim vSetting As String = Run(FormMain.MODE_SETTING)
        ' The check runs on the same form right after the setting, so it reads what the setting
        ' just wrote.
        Dim vCheck As String = Run(FormMain.MODE_CHECKSETTING)

        Assert.Contains("・保存しているページの新しいバージョンの確認：「自動的に確認する」", vSetting)
        Assert.Contains("・混在したコンテンツを表示する：「無効にする」", vSetting)
        Assert.Contains("「https://www.oal-keisan.jp/」を登録しました。", vSetting)
        Assert.Contains("・サイズや位置の制限なしにスクリプトウィンドウを開くことを許可する：「有効にする」", vSetting)
        Assert.Contains("「www2.telneza.jp」を登録しました。", vSetting)
        Assert.Contains("IEホスティングを有効にしました。", vSetting)
        ' The setting also enables IE hosting machine-wide, under HKLM.
        Assert.Equal(1, Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework").GetValue("EnableIEHosting"))

        ' The popup allow entry is a zero-length binary value, which Mono's registry drops when it
        ' loads the key again; on Windows the check finds it too.
        Assert.Equal(vCheck.IndexOf("《"), vCheck.LastIndexOf("《"))
        Assert.Contains("・許可されたサイト：" & vbLf & "　《「www2.telneza.jp」が登録されていません。》", vCheck)
        Assert.Contains("・信頼済みサイト：【ＯＫ】", vCheck)
        Assert.Contains("●.NET Frameworkの設定" & vbLf & "　【ＯＫ】", vCheck)
    End Sub

    <Fact>
    Public Sub SettingSkipsTheNetFrameworkStepsWhenNoRuntimeIsRecorded()
        ' Only a v1.1.4322 runtime key is recorded, which the setting treats as no runtime, so it
        ' writes nothing under .NETFramework.
        SetMachine("v1.1.4322")

        Dim vReport As String = Run(FormMain.MODE_SETTING)

        Assert.Contains("「www2.telneza.jp」を登録しました。", vReport)
        Assert.DoesNotContain(".NET Framework", vReport)
        Assert.Null(Registry.LocalMachine.OpenSubKey("Software\Microsoft\.NETFramework"))
    End Sub

End Class
