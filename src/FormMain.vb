' Checks and applies the Internet Explorer and .NET Framework settings that a web application
' needs, then shows a report in the rich text box rtxtInfo. Execute chooses the path from Mode.
' Initialization writes the settings, while CheckNowSetting only reads them. Both paths build the
' report in a StringBuilder, put it into rtxtInfo in one assignment, and then color the marked
' fragments with SetMsgColor. Registry reads go through GetRegistryValue and writes through
' SetRegistryValue, and .NET code access policy is queried or changed by running caspol through
' the command shell; status travels back as Boolean results plus text appended to StringBuilders
' passed ByRef.
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.Text
Imports System.Diagnostics

Public Class FormMain

    ''' <summary>
    ''' Values for Mode. Execute runs Initialization only for MODE_SETTING; any other value runs the
    ''' read-only check.
    ''' </summary>
    Public Const MODE_SETTING As String = "Setting"
    Public Const MODE_CHECKSETTING As String = "CheckSetting"

    ''' <summary>
    ''' Marker pairs wrap report fragments so SetMsgColor can find them again in the finished text.
    ''' A GetValueMsg fragment can sit inside an alert pair, and the outer pair then colors the
    ''' whole span.
    ''' </summary>
    Private Const VALUE_START As String = "「"
    Private Const VALUE_END As String = "」"

    ''' <summary>
    ''' Wraps OK results. Only CheckNowSetting colors these, and it colors them blue.
    ''' </summary>
    Private Const OK_START As String = "【"
    Private Const OK_END As String = "】"

    ''' <summary>
    ''' Wraps problems. Both report paths color these red.
    ''' </summary>
    Private Const ALERT_START As String = "《"
    Private Const ALERT_END As String = "》"

    Private _Mode As String
    ''' <summary>
    ''' Falls back to MODE_CHECKSETTING while nothing has been assigned, so a caller that never sets
    ''' Mode gets the read-only check. Assigning Nothing brings the fallback back.
    ''' </summary>
    Public Property Mode() As String
        Get
            If _Mode Is Nothing Then
                Return MODE_CHECKSETTING
            Else
                Return _Mode
            End If
        End Get
        Set(ByVal value As String)
            _Mode = value
        End Set
    End Property

    Private Sub FormMain_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Switching TopMost on and straight off raises the window above the others once, without
        ' leaving it pinned on top.
        Me.TopMost = True
        Me.TopMost = False
    End Sub

    Private Sub FormMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Keeps the host names and URLs in the report as plain text, so the color spans set by
        ' SetMsgColor are the only formatting.
        rtxtInfo.DetectUrls = False
    End Sub

    Private Sub BtnClose_Click(sender As System.Object, e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs one pass in the chosen mode. In setting mode, the completion message box appears only
    ''' after the report has been written, and it tells the user to close open browser windows
    ''' before the settings take effect.
    ''' </summary>
    Public Sub Execute()
        If Mode = MODE_SETTING Then
            Initialization()
            MessageBox.Show("設定が完了しました。" & vbCrLf & "現在開いているInternetExplorerがある場合はすべて閉じてください。" & vbCrLf & "次回起動時から、設定が有効になります。", Me.Text, MessageBoxButtons.OK)
        Else
            CheckNowSetting()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the current Windows identity is in the built-in Administrators role.
    ''' Under UAC, an unelevated process gets False even for an administrator account.
    ''' SetRegistryValue uses this result to refuse HKLM writes up front.
    ''' </summary>
    Public Function IsAdministrator() As Boolean
        Dim vFunc As Boolean
        Dim vID As WindowsIdentity = WindowsIdentity.GetCurrent
        Dim vPrincipal As WindowsPrincipal = New WindowsPrincipal(vID)
        vFunc = vPrincipal.IsInRole(WindowsBuiltInRole.Administrator)
        Return vFunc
    End Function

    ''' <summary>
    ''' Reads one value from HKCU, or from HKLM when pLocalMachine is True, into rValue as text, and
    ''' returns True on success. A missing key makes OpenSubKey return Nothing, and a missing value
    ''' makes GetValue return Nothing. In either case the next member access throws
    ''' NullReferenceException, which is caught to return False with a not-found message in rValue.
    ''' Other exceptions, such as denied access, are not caught here.
    ''' </summary>
    Private Function GetRegistryValue(ByVal pKey As String, ByVal pValueName As String, ByRef rValue As String, Optional ByVal pLocalMachine As Boolean = False) As Boolean
        Dim vFunc As Boolean
        Dim vRegKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            If pLocalMachine Then
                vRegKey = Registry.LocalMachine.OpenSubKey(pKey)
            Else
                vRegKey = Registry.CurrentUser.OpenSubKey(pKey)
            End If
            Dim vObj As Object = vRegKey.GetValue(pValueName)
            'バイナリ（REG_BINARY）の場合、文字列変換すると正しく値がとれないので、該当の個所はヘキサ（バイト）表記とする
            If vObj.GetType Is Type.GetType("System.Byte[]") Then
                rValue = BitConverter.ToString(CType(vObj, Byte()))
            Else
                ' A DWORD comes back as an Integer, so 1 becomes "1". Every "1" and code
                ' comparison in this class depends on this decimal text.
                rValue = vObj.ToString
            End If
            vFunc = True
        Catch ex As NullReferenceException
            rValue = "レジストリ［" & pKey & "］の［" & pValueName & "］がありません！"
            vFunc = False
        Finally
            ' Closes the key on each path, including the not-found path where it is still Nothing.
            If vRegKey IsNot Nothing Then vRegKey.Close()
        End Try
        Return vFunc

    End Function

    ''' <summary>
    ''' Opens or creates the key and writes pValue. The registry type follows the .NET type, so an
    ''' Integer is stored as a DWORD and a Byte array as binary. HKLM is the default target. Any
    ''' exception is written to the console and reported only as False. When no builder is passed,
    ''' the admin alert goes into a local one and is lost to the caller.
    ''' </summary>
    Private Function SetRegistryValue(ByVal pKey As String, ByVal pValueName As String, ByVal pValue As Object, Optional ByVal pLocalMachine As Boolean = True, Optional ByRef rSbSetting As System.Text.StringBuilder = Nothing) As Boolean
        Dim vFunc As Boolean
        Try
            If rSbSetting Is Nothing Then
                rSbSetting = New System.Text.StringBuilder
            End If
            Dim vRegKey As Microsoft.Win32.RegistryKey
            If pLocalMachine Then
                ' Checking rights before CreateSubKey turns a non-admin run into a readable alert
                ' line instead of an access exception.
                If Me.IsAdministrator = False Then
                    rSbSetting.Append(GetAlertMsg("この項目を設定するには、管理者権限が必要です。"))
                    rSbSetting.Append(vbCrLf)
                    Return False
                End If
                vRegKey = Registry.LocalMachine.CreateSubKey(pKey)
            Else
                vRegKey = Registry.CurrentUser.CreateSubKey(pKey)
            End If

            vRegKey.SetValue(pValueName, pValue)
            vRegKey.Close()
            vFunc = True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            vFunc = False
        End Try
        Return vFunc
    End Function

    ''' <summary>
    ''' GetValueMsg, GetOkMsg and GetAlertMsg only add marker pairs, and the markers stay visible in
    ''' the report text.
    ''' </summary>
    Private Function GetValueMsg(ByVal pValue As String) As String
        Return VALUE_START & pValue & VALUE_END
    End Function

    Private Function GetOkMsg(ByVal pMsg As String) As String
        Return OK_START & pMsg & OK_END
    End Function

    Private Function GetAlertMsg(ByVal pMsg As String) As String
        Return ALERT_START & pMsg & ALERT_END
    End Function

    ''' <summary>
    ''' Colors each span that runs from a pStartStr up to and including the next pEndStr after it.
    ''' The scan stops at the first start marker that has no end marker after it, so any later pairs
    ''' stay uncolored.
    ''' </summary>
    Private Sub SetMsgColor(ByVal pColor As Color, ByVal pStartStr As String, ByVal pEndStr As String)
        With rtxtInfo
            Dim StartIndex As Integer = 0
            Dim EndIndex As Integer = 0
            ' Example: in "a【ＯＫ】b" the start is found at 1 and the end at 4, so SelectionLength is
            ' 4 - 1 + 1 = 4 and both markers are colored along with the text.
            While (True)
                StartIndex = (.Text.IndexOf(pStartStr, StartIndex))
                If (StartIndex = -1) Then
                    Exit While
                End If
                EndIndex = (.Text.IndexOf(pEndStr, StartIndex))
                If (EndIndex = -1) Then
                    Exit While
                End If
                .SelectionStart = StartIndex
                .SelectionLength = (EndIndex - StartIndex + 1)
                .SelectionColor = pColor
                ' Resuming from the end marker moves the search forward; restarting at StartIndex
                ' would find the same start again and loop forever.
                StartIndex = EndIndex
            End While
            ' Clears the selection so the last colored span is not left highlighted.
            .SelectionStart = 0
            .SelectionLength = 0
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when the HKLM Internet Explorer Version string begins with "6.0", such as
    ''' "6.0.x". An unreadable value gives False, and both report paths then include the window item
    ''' that is skipped on 6.0.
    ''' </summary>
    Private Function CheckIE6Setup() As Boolean
        Dim vStr As String = String.Empty
        Dim vFunc As Boolean = False
        If GetRegistryValue("Software\Microsoft\Internet Explorer", "Version", vStr, True) Then
            If vStr.IndexOf("6.0") = 0 Then
                vFunc = True
            End If
        End If
        Return vFunc
    End Function

    ''' <summary>
    ''' Lists the installed .NET Framework versions, judged by HKLM Install flags equal to "1", and
    ''' returns True when 2.0 or later is present. Version 1.1 on its own adds a line but leaves the
    ''' result False. Initialization calls this with no builder, so there only the Boolean is used.
    ''' </summary>
    Private Function CheckNetFrameworkSetup(Optional ByRef rSbSetting As System.Text.StringBuilder = Nothing) As Boolean
        Dim vVersionCheck As String = String.Empty
        Dim vFunc As Boolean = False
        If rSbSetting Is Nothing Then
            rSbSetting = New System.Text.StringBuilder
        End If
        rSbSetting.Append("●.NET Frameworkの設定")
        rSbSetting.Append(vbCrLf)
        ' Each read overwrites vVersionCheck, and a failed read leaves the not-found message in
        ' it, so the "1" test cannot pass on a value left over from an earlier read.
        If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v1.1.4322", "Install", vVersionCheck, True) Then
            If vVersionCheck = "1" Then
                rSbSetting.Append("　「.NET Framework 1.1」がインストールされています。")
                rSbSetting.Append(vbCrLf)
            End If
        End If
        If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v2.0.50727", "Install", vVersionCheck, True) Then
            If vVersionCheck = "1" Then
                vFunc = True
                rSbSetting.Append("　「.NET Framework 2.0」がインストールされています。")
                rSbSetting.Append(vbCrLf)
            End If
        End If
        If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v3.0", "Install", vVersionCheck, True) Then
            If vVersionCheck = "1" Then
                vFunc = True
                rSbSetting.Append("　「.NET Framework 3.0」がインストールされています。")
                rSbSetting.Append(vbCrLf)
            End If
        End If
        If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v3.5", "Install", vVersionCheck, True) Then
            If vVersionCheck = "1" Then
                vFunc = True
                rSbSetting.Append("　「.NET Framework 3.5」がインストールされています。")
                rSbSetting.Append(vbCrLf)
            End If
        End If

        '.NET4のチェック
        ' Can only raise the flag, never clear one set by an earlier version.
        If CheckNetFramework4Setup(rSbSetting) Then
            vFunc = True
        End If

        Return vFunc

    End Function

    ''' <summary>
    ''' Detects .NET 4 from the Full key and falls back to the Client key only when Full is not
    ''' installed, so at most one of the two is reported. Install must read "1"; the Version string
    ''' only chooses the report line. Because the "4.0" test runs first, a version containing both
    ''' "4.0" and "4.5" is reported as 4. If Install is "1" but Version cannot be read, the result
    ''' is True with no line added.
    ''' </summary>
    Private Function CheckNetFramework4Setup(Optional ByRef rSbSetting As System.Text.StringBuilder = Nothing) As Boolean
        Dim vVersionCheck As String = String.Empty
        Dim vFunc As Boolean = False
        Dim vFullInstalled As Boolean = False
        If rSbSetting Is Nothing Then
            rSbSetting = New System.Text.StringBuilder
        End If
        If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v4\Full", "Install", vVersionCheck, True) Then
            If vVersionCheck = "1" Then
                vFunc = True
                vFullInstalled = True
                If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v4\Full", "Version", vVersionCheck, True) Then
                    If vVersionCheck.IndexOf("4.0") >= 0 Then
                        rSbSetting.Append("　「.NET Framework 4(フル版)」がインストールされています。")
                        rSbSetting.Append(vbCrLf)
                    ElseIf vVersionCheck.IndexOf("4.5") >= 0 Then
                        rSbSetting.Append("　「.NET Framework 4.5」がインストールされています。")
                        rSbSetting.Append(vbCrLf)
                    End If
                End If
            End If
        End If
        If vFullInstalled = False Then
            If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v4\Client", "Install", vVersionCheck, True) Then
                If vVersionCheck = "1" Then
                    vFunc = True
                    rSbSetting.Append("　「.NET Framework 4(クライアント・プロファイル版)」がインストールされています。")
                    rSbSetting.Append(vbCrLf)
                End If
            End If
        End If

        Return vFunc
    End Function


    ''' <summary>
    ''' Narrower test that CheckNetFramework4 uses by default. It returns True only when Full is
    ''' installed and its Version contains "4.5", and it never looks at the Client key.
    ''' </summary>
    Private Function CheckNetFramework4_5Setup(Optional ByRef rSbSetting As System.Text.StringBuilder = Nothing) As Boolean
        Dim vVersionCheck As String = String.Empty
        Dim vFunc As Boolean = False
        If rSbSetting Is Nothing Then
            rSbSetting = New System.Text.StringBuilder
        End If
        If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v4\Full", "Install", vVersionCheck, True) Then
            If vVersionCheck = "1" Then
                If GetRegistryValue("Software\Microsoft\NET Framework Setup\NDP\v4\Full", "Version", vVersionCheck, True) Then
                    If vVersionCheck.IndexOf("4.5") >= 0 Then
                        vFunc = True
                        rSbSetting.Append("　「.NET Framework 4.5」がインストールされています。")
                        rSbSetting.Append(vbCrLf)
                    End If
                End If
            End If
        End If

        Return vFunc
    End Function


    ''' <summary>
    ''' Adds the .NET section to the caller's report. The result is OK only when both the caspol
    ''' code group exists and IE hosting is enabled; otherwise a single alert is added. Unlike the
    ''' other checks it needs a real builder, because Nothing would fail on the first Append.
    ''' </summary>
    Private Function CheckNetFramework(ByRef rSbSetting As System.Text.StringBuilder) As Boolean
        Dim vFunc As Boolean = False
        Dim vChk As Boolean = False
        rSbSetting.Append("●.NET Frameworkの設定")
        rSbSetting.Append(vbCrLf)
        If CheckNetFramework2() = False Then
            vChk = True
        End If
        ' pChkAlways True makes CheckNetFramework4 read EnableIEHosting whatever the install
        ' detection finds, so the False passed for pNet4_5 only changes which detection runs.
        If CheckNetFramework4(False, True) = False Then
            vChk = True
        End If
        If vChk = False Then
            vFunc = True
            rSbSetting.Append("　" & GetOkMsg("ＯＫ"))
            rSbSetting.Append(vbCrLf)
        Else
            rSbSetting.Append("　" & GetAlertMsg("設定されていません。"))
            rSbSetting.Append(vbCrLf)
        End If
        Return vFunc
    End Function

    ''' <summary>
    ''' Lists the machine-level code groups by running caspol through the command shell with no
    ''' window. It returns True when the output contains the same URL pattern that SetNetFramework2
    ''' registers, which makes that pattern the link between the check and the setting.
    ''' </summary>
    Private Function CheckNetFramework2() As Boolean
        Dim vFunc As Boolean = False
        Dim vProc As Process
        Dim vPsi As New System.Diagnostics.ProcessStartInfo()
        vPsi.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
        vPsi.RedirectStandardInput = False  'なぜかあるとｿﾌﾄが停止しない？
        vPsi.RedirectStandardOutput = True
        vPsi.RedirectStandardError = True
        vPsi.UseShellExecute = False
        vPsi.CreateNoWindow = True
        vPsi.Arguments = _
        "/c %SystemRoot%\Microsoft.NET\Framework\v2.0.50727\caspol" & _
            " -machine" & _
            " -listgroups "
        vProc = Process.Start(vPsi)
        ' Standard output is read to the end before WaitForExit, so caspol cannot stall on a full
        ' pipe while this method waits for it to exit.
        Dim vResult As String = vProc.StandardOutput.ReadToEnd()
        If vResult.IndexOf("https://www2.telneza.jp/*") > 0 Then
            vFunc = True
        End If
        vProc.WaitForExit()
        vProc.Close()
        Return vFunc
    End Function

    ''' <summary>
    ''' Applies only the .NET changes whose checks fail and returns their combined output under a
    ''' section header. It returns an empty string when both checks pass, so Initialization then
    ''' adds no .NET section at all. The checks use the same arguments as CheckNetFramework, so a
    ''' later check run tests exactly what was changed here.
    ''' </summary>
    Private Function SetNetFramework() As String
        Dim vChk As Boolean = False
        Dim vSbSetting As New System.Text.StringBuilder()
        vSbSetting.Append("●.NET Frameworkの設定")
        vSbSetting.Append(vbCrLf)
        If CheckNetFramework2() = False Then
            vChk = True
            vSbSetting.Append(SetNetFramework2())
        End If
        If CheckNetFramework4(False, True) = False Then
            vChk = True
            vSbSetting.Append(SetNetFramework4())
        End If
        If vChk = True Then
            Return vSbSetting.ToString
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Adds a machine-level code group under All_Code whose URL membership is granted FullTrust,
    ''' with the name given by -n. Both output streams are returned as report text, so caspol's own
    ''' messages and errors appear in rtxtInfo.
    ''' </summary>
    Private Function SetNetFramework2() As String
        Dim vProc As Process
        Dim vPsi As System.Diagnostics.ProcessStartInfo
        Dim vSbSetting As New System.Text.StringBuilder()
        vPsi = New System.Diagnostics.ProcessStartInfo()
        vPsi.FileName = System.Environment.GetEnvironmentVariable("ComSpec")
        vPsi.RedirectStandardInput = False  'なぜかあるとｿﾌﾄが停止しない？
        vPsi.RedirectStandardOutput = True
        vPsi.RedirectStandardError = True
        vPsi.UseShellExecute = False
        vPsi.CreateNoWindow = True
        ' "echo y|" feeds caspol the answer to its confirmation prompt, since standard input is
        ' not redirected and nobody can type into the hidden window.
        vPsi.Arguments = _
            "/c echo y|%SystemRoot%\Microsoft.NET\Framework\v2.0.50727\caspol" & _
            " -machine" & _
            " -addgroup All_Code" & _
            " -url https://www2.telneza.jp/*" & _
            " FullTrust" & _
            " -n Telneza "

        vProc = Process.Start(vPsi)

        vSbSetting.Append(vProc.StandardOutput.ReadToEnd())
        vSbSetting.Append(vProc.StandardError.ReadToEnd())
        vSbSetting.Append(vbCrLf)
        vProc.WaitForExit()
        vProc.Close()
        Return vSbSetting.ToString

    End Function

    ''' <summary>
    ''' With the default arguments it returns True when .NET 4.5 is not detected, since there is
    ''' then nothing to check; otherwise EnableIEHosting must read "1". If a framework is found but
    ''' the architecture value cannot be read, the result is False.
    ''' </summary>
    Public Function CheckNetFramework4(Optional ByVal pNet4_5 As Boolean = True, Optional ByVal pChkAlways As Boolean = False) As Boolean
        Dim vFunc As Boolean = False
        Dim vNetFramework4 As Boolean = False
        Dim vStrResult As String = String.Empty
        Dim vRegstKey As String
        If pNet4_5 = True Then
            vNetFramework4 = CheckNetFramework4_5Setup()
        Else
            vNetFramework4 = CheckNetFramework4Setup()
        End If

        If vNetFramework4 = True Or pChkAlways = True Then
            If GetRegistryValue("System\CurrentControlSet\Control\Session Manager\Environment", "PROCESSOR_ARCHITECTURE", vStrResult, True) Then
                ' "x86" selects the native key. Any other value, such as "AMD64", points at
                ' Wow6432Node, the 32-bit view of HKLM\Software on 64-bit Windows.
                If vStrResult = "x86" Then
                    vRegstKey = "Software\Microsoft\.NETFramework"
                Else
                    vRegstKey = "Software\Wow6432Node\Microsoft\.NETFramework"
                End If
                ' EnableIEHosting must read exactly "1"; a missing value leaves the result False.
                If GetRegistryValue(vRegstKey, "EnableIEHosting", vStrResult, True) Then
                    If vStrResult = "1" Then
                        vFunc = True
                    End If
                End If
            End If
        Else
            vFunc = True
        End If
        Return vFunc
    End Function

    ''' <summary>
    ''' EnableIEHosting is stored as the DWORD 1, which CheckNetFramework4 reads back as "1". This
    ''' writes to HKLM, so without admin rights only the alert from SetRegistryValue is returned. If
    ''' the architecture value cannot be read, the result is empty.
    ''' </summary>
    Private Function SetNetFramework4() As String
        Dim vSbSetting As New System.Text.StringBuilder()
        Dim vTmpStr As String = String.Empty
        Dim vRegstKey As String
        If GetRegistryValue("System\CurrentControlSet\Control\Session Manager\Environment", "PROCESSOR_ARCHITECTURE", vTmpStr, True) Then
            If vTmpStr = "x86" Then
                vRegstKey = "Software\Microsoft\.NETFramework"
            Else
                vRegstKey = "Software\Wow6432Node\Microsoft\.NETFramework"
            End If
            ' The alert that SetRegistryValue may add carries the alert markers, so the last
            ' SetMsgColor call in Initialization colors it red.
            If SetRegistryValue(vRegstKey, "EnableIEHosting", 1, True, vSbSetting) Then
                vSbSetting.Append("　IEホスティングを有効にしました。")
                vSbSetting.Append(vbCrLf)
            End If
        End If
        Return vSbSetting.ToString
    End Function


    ''' <summary>
    ''' Read-only check that builds the full report, sets vRed when any item is wrong, and then
    ''' shows it; nothing is written to the registry. Absent values are handled item by item. A
    ''' missing SyncMode5 counts as OK, while the other missing zone values add nothing after their
    ''' label. Alerts are colored only when vRed is True.
    ''' </summary>
    Private Sub CheckNowSetting()
        Dim vSbMsg As New System.Text.StringBuilder()
        Dim vTmpStr As String = String.Empty
        Dim vRed As Boolean = False
        rtxtInfo.Text = String.Empty
        vSbMsg.Append("●インターネット一時ファイル")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("・保存しているページの新しいバージョンの確認：")
        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings", "SyncMode5", vTmpStr) Then
            ' Compares text read from the registry with SyncMode.AutoCheck.Code, so it matches
            ' only when the DWORD's decimal text equals that code.
            If vTmpStr = SyncMode.AutoCheck.Code Then
                vSbMsg.Append(GetOkMsg("ＯＫ"))
                vSbMsg.Append(vbCrLf)
            Else
                vRed = True
                vSbMsg.Append(GetAlertMsg(GetValueMsg(SyncMode.AutoCheck.Name) & "になっていません。"))
                vSbMsg.Append(vbCrLf)
            End If
        Else
            '意味的にはOK
            vSbMsg.Append(GetOkMsg("ＯＫ"))
            vSbMsg.Append(vbCrLf)
        End If
        vSbMsg.Append(vbCrLf)

        vSbMsg.Append("●インターネットセキュリティ")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("『ゾーン：インターネット』")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("・混在したコンテンツを表示する：")
        ' Zones\3 holds the Internet zone's settings, as the heading says; the value name picks
        ' one setting inside that zone.
        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\3", "1609", vTmpStr) Then
            If vTmpStr = SecurityMode.Disable.Code Then
                vSbMsg.Append(GetOkMsg("ＯＫ"))
                vSbMsg.Append(vbCrLf)
            Else
                vRed = True
                vSbMsg.Append(GetAlertMsg(GetValueMsg(SecurityMode.Disable.Name) & "になっていません。"))
                vSbMsg.Append(vbCrLf)
            End If
        End If
        vSbMsg.Append(vbCrLf)
        Dim vDomainCheck As Boolean = False

        vSbMsg.Append("『ゾーン：信頼済みサイト』")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("・信頼済みサイト：")
        ' Only the presence of the https value is tested, not which zone number it holds, so a
        ' host mapped to any zone still counts as registered. Each missing host adds its own alert
        ' line and sets vDomainCheck.
        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\telneza.jp\www2", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://www2.telneza.jp」が登録されていません。"))
        End If
        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\orico-admin.com", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://*.orico-admin.com」が登録されていません。" & vbCrLf &
                                                                           "　　※オリコプリントクレジット、S-Pri連動をご利用されていない場合は、設定の必要はありません。"))
        End If

        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\cedyna.co.jp\c-web", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://c-web.cedyna.co.jp」が登録されていません。" & vbCrLf &
                                                                           "　　※セディナをご利用されていない場合は、設定の必要はありません。"))
        End If

        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\junavi.jp\www", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://www.junavi.jp」が登録されていません。" & vbCrLf &
                                                                           "　　※テントリをご利用されていない場合は、設定の必要はありません。"))
        End If

        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\cawls.jp", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://cawls.jp」が登録されていません。" & vbCrLf &
                                                                           "　　※セディナリースをご利用されていない場合は、設定の必要はありません。"))
        End If

        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\amazonaws.com\khp0v8i5sk.execute-api.ap-northeast-1", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://khp0v8i5sk.execute-api.ap-northeast-1.amazonaws.com」が登録されていません。" & vbCrLf &
                                                                           "　　※ロートピアリースをご利用されていない場合は、設定の必要はありません。"))
        End If

        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\jaspa.or.jp\faines", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://faines.jaspa.or.jp」が登録されていません。" & vbCrLf &
                                            "　　※整備業務をご利用されていない場合は、設定の必要はありません。"))
        End If

        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\oal-keisan.jp", "https", vTmpStr) Then
        Else
            vDomainCheck = True
            vSbMsg.Append(vbCrLf)
            vSbMsg.Append("　" & GetAlertMsg("「https://www.oal-keisan.jp/」が登録されていません。" & vbCrLf &
                                            "　　※オリコオートリース連携をご利用されていない場合は、設定の必要はありません。"))
        End If


        ' OK is shown only when every host was found; otherwise the alert lines already added
        ' stand in for the result.
        If vDomainCheck = True Then
            vRed = True
        Else
            vSbMsg.Append(GetOkMsg("ＯＫ"))
        End If
        vSbMsg.Append(vbCrLf)

        vSbMsg.Append("・ActiveXコントロールに対して自動的にダイアログを表示する：")
        ' Zones\2 is the trusted sites zone, and each of the following items in it must equal
        ' SecurityMode.Enable.Code.
        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "2201", vTmpStr) Then
            If vTmpStr = SecurityMode.Enable.Code Then
                vSbMsg.Append(GetOkMsg("ＯＫ"))
                vSbMsg.Append(vbCrLf)
            Else
                vRed = True
                vSbMsg.Append(vbCrLf)
                vSbMsg.Append("　" & GetAlertMsg(GetValueMsg(SecurityMode.Enable.Name) & "になっていません。"))
                vSbMsg.Append(vbCrLf)
            End If
        End If

        vSbMsg.Append("・アクティブスクリプト：")
        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "1400", vTmpStr) Then
            If vTmpStr = SecurityMode.Enable.Code Then
                vSbMsg.Append(GetOkMsg("ＯＫ"))
                vSbMsg.Append(vbCrLf)
            Else
                vRed = True
                vSbMsg.Append(vbCrLf)
                vSbMsg.Append("　" & GetAlertMsg(GetValueMsg(SecurityMode.Enable.Name) & "になっていません。"))
                vSbMsg.Append(vbCrLf)
            End If
        End If


        ' This item is checked only when the installed browser is not 6.0, which matches
        ' Initialization: that method also writes the item only in that case.
        If CheckIE6Setup() = False Then
            vSbMsg.Append("・Webサイトがアドレスバーやステータスバーのないウィンドウを開くのを許可する：")
            If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "2104", vTmpStr) Then
                If vTmpStr = SecurityMode.Enable.Code Then
                    vSbMsg.Append(GetOkMsg("ＯＫ"))
                    vSbMsg.Append(vbCrLf)
                Else
                    vRed = True
                    vSbMsg.Append(vbCrLf)
                    vSbMsg.Append("　" & GetAlertMsg(GetValueMsg(SecurityMode.Enable.Name) & "になっていません。"))
                    vSbMsg.Append(vbCrLf)
                End If
            End If
        End If

        vSbMsg.Append("・サイズや位置の制限なしにスクリプトウィンドウを開くことを許可する：")
        If GetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "2102", vTmpStr) Then
            If vTmpStr = SecurityMode.Enable.Code Then
                vSbMsg.Append(GetOkMsg("ＯＫ"))
                vSbMsg.Append(vbCrLf)
            Else
                vRed = True
                vSbMsg.Append(vbCrLf)
                vSbMsg.Append("　" & GetAlertMsg(GetValueMsg(SecurityMode.Enable.Name) & "になっていません。"))
                vSbMsg.Append(vbCrLf)
            End If
        End If

        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("●ポップアップブロックの設定")
        vSbMsg.Append(vbCrLf)
        ' The allow list is checked only when PopupMgr equals one of the two enabled codes. Any
        ' other value counts as OK, and a missing PopupMgr leaves the section with only its
        ' heading.
        If GetRegistryValue("Software\Microsoft\Internet Explorer\New Windows", "PopupMgr", vTmpStr) Then
            If vTmpStr = PopupBlockMode.Enable.Code OrElse vTmpStr = PopupBlockMode.EnableSz.Code Then
                vSbMsg.Append("・許可されたサイト：")
                ' Presence is enough here. Initialization writes an empty binary value, which
                ' GetRegistryValue reads as an empty string and reports as found.
                If GetRegistryValue("Software\Microsoft\Internet Explorer\New Windows\Allow", "www2.telneza.jp", vTmpStr) Then
                    vSbMsg.Append(GetOkMsg("ＯＫ"))
                    vSbMsg.Append(vbCrLf)

                Else
                    vRed = True
                    vSbMsg.Append(vbCrLf)
                    vSbMsg.Append("　" & GetAlertMsg("「www2.telneza.jp」が登録されていません。"))
                    vSbMsg.Append(vbCrLf)
                End If
            Else
                vSbMsg.Append("・ポップアップブロック：")
                vSbMsg.Append(GetOkMsg("ＯＫ"))
                vSbMsg.Append(vbCrLf)

            End If
        End If



        vSbMsg.Append(vbCrLf)
        ' CheckNetFramework appends its own section to vSbMsg, and its result feeds vRed.
        If CheckNetFramework(vSbMsg) = False Then
            vRed = True
        End If

        vSbMsg.Append(vbCrLf)
        rtxtInfo.Text = vSbMsg.ToString
        ' Blue is applied first and red only when vRed is set. No alert contains an OK marker, so
        ' the two passes never recolor each other's spans.
        SetMsgColor(Color.Blue, OK_START, OK_END)
        If vRed = True Then
            SetMsgColor(Color.Red, ALERT_START, ALERT_END)
        End If
    End Sub

    ''' <summary>
    ''' Writes every setting that the check covers. All the browser settings go to HKCU because
    ''' pLocalMachine is False, so they need no admin rights; only the .NET step touches HKLM. Each
    ''' item reports success by appending the value name or a registered or failed line, and a
    ''' failed zone write leaves only the label.
    ''' </summary>
    Private Sub Initialization()
        Dim vSbMsg As New System.Text.StringBuilder()
        Dim vTmpStr As String = String.Empty
        rtxtInfo.Text = String.Empty

        vSbMsg.Append("●インターネット一時ファイル")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("・保存しているページの新しいバージョンの確認：")
        ' CInt turns the mode code into an Integer, so SetValue stores a DWORD, which is the form
        ' that CheckNowSetting reads back as decimal text.
        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings", "SyncMode5", CInt(SyncMode.AutoCheck.Code), False) = True Then
            vSbMsg.Append(GetValueMsg(SyncMode.AutoCheck.Name))
            vSbMsg.Append(vbCrLf)
        End If
        vSbMsg.Append(vbCrLf)

        vSbMsg.Append("●インターネットセキュリティ")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("『ゾーン：インターネット』")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("・混在したコンテンツを表示する：")
        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\3", "1609", CInt(SecurityMode.Disable.Code), False) = True Then
            vSbMsg.Append(GetValueMsg(SecurityMode.Disable.Name))
            vSbMsg.Append(vbCrLf)
        End If
        vSbMsg.Append(vbCrLf)

        vSbMsg.Append("『ゾーン：信頼済みサイト』")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("・信頼済みサイト：")
        vSbMsg.Append(vbCrLf)
        ' The value 2 maps the host's https scheme to the trusted sites zone, whose settings are
        ' written further down. SetValue overwrites any existing value, so running setting mode
        ' twice gives the same registry state.
        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\telneza.jp\www2", "https", 2, False) = True Then
            vSbMsg.Append("　「https://www2.telneza.jp」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://www2.telneza.jp」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\orico-admin.com", "https", 2, False) = True Then
            vSbMsg.Append("　「https://*.orico-admin.com」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://*.orico-admin.com」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\cedyna.co.jp\c-web", "https", 2, False) = True Then
            vSbMsg.Append("　「https://c-web.cedyna.co.jp」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://c-web.cedyna.co.jp」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\junavi.jp\www", "https", 2, False) = True Then
            vSbMsg.Append("　「https://www.junavi.jp」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://www.junavi.jp」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\cawls.jp", "https", 2, False) = True Then
            vSbMsg.Append("　「https://cawls.jp」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://cawls.jp」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\amazonaws.com\khp0v8i5sk.execute-api.ap-northeast-1", "https", 2, False) = True Then
            vSbMsg.Append("　「https://khp0v8i5sk.execute-api.ap-northeast-1.amazonaws.com」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://khp0v8i5sk.execute-api.ap-northeast-1.amazonaws.com」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\jaspa.or.jp\faines", "https", 2, False) = True Then
            vSbMsg.Append("　「https://faines.jaspa.or.jp」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://faines.jaspa.or.jp」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\oal-keisan.jp", "https", 2, False) = True Then
            vSbMsg.Append("　「https://www.oal-keisan.jp/」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「https://www.oal-keisan.jp/」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        vSbMsg.Append("・ActiveXコントロールに対して自動的にダイアログを表示する：")
        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "2201", CInt(SecurityMode.Enable.Code), False) = True Then
            vSbMsg.Append(GetValueMsg(SecurityMode.Enable.Name))
        End If
        vSbMsg.Append(vbCrLf)

        vSbMsg.Append("・アクティブスクリプト：")
        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "1400", CInt(SecurityMode.Enable.Code), False) = True Then
            vSbMsg.Append(GetValueMsg(SecurityMode.Enable.Name))
        End If
        vSbMsg.Append(vbCrLf)


        If CheckIE6Setup() = False Then
            vSbMsg.Append("・Webサイトがアドレスバーやステータスバーのないウィンドウを開くのを許可する：")
            If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "2104", CInt(SecurityMode.Enable.Code), False) = True Then
                vSbMsg.Append(GetValueMsg(SecurityMode.Enable.Name))
            End If
            vSbMsg.Append(vbCrLf)
        End If

        vSbMsg.Append("・サイズや位置の制限なしにスクリプトウィンドウを開くことを許可する：")
        If SetRegistryValue("Software\Microsoft\Windows\CurrentVersion\Internet Settings\Zones\2", "2102", CInt(SecurityMode.Enable.Code), False) = True Then
            vSbMsg.Append(GetValueMsg(SecurityMode.Enable.Name))
        End If
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append(vbCrLf)

        vSbMsg.Append("●ポップアップブロックの設定")
        vSbMsg.Append(vbCrLf)
        vSbMsg.Append("・許可されたサイト：")
        vSbMsg.Append(vbCrLf)
        ' An empty Byte array is stored as a zero-length binary value; only its name matters to
        ' the check.
        If SetRegistryValue("Software\Microsoft\Internet Explorer\New Windows\Allow", "www2.telneza.jp", New Byte() {}, False) = True Then
            vSbMsg.Append("　「www2.telneza.jp」を登録しました。")
            vSbMsg.Append(vbCrLf)
        Else
            vSbMsg.Append("　「www2.telneza.jp」の登録に失敗しました。")
            vSbMsg.Append(vbCrLf)
        End If

        vSbMsg.Append(vbCrLf)
        ' Only the Boolean is used here, because CheckNetFrameworkSetup creates its own builder
        ' and that text is dropped. The .NET changes are tried only when version 2.0 or later is
        ' found.
        If CheckNetFrameworkSetup() = True Then
            vSbMsg.Append(SetNetFramework())
        End If

        rtxtInfo.Text = vSbMsg.ToString
        ' The report holds no OK markers, so only red is applied. That covers the admin alert from
        ' SetNetFramework4.
        SetMsgColor(Color.Red, ALERT_START, ALERT_END)


    End Sub

End Class
