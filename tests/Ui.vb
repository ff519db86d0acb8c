<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the screens as a user does: pumps their messages, answers their message boxes and
''' gives each test an empty registry.
''' </summary>
Friend Module Ui

    Public Const INTERNET_SETTINGS As String = "Software\Microsoft\Windows\CurrentVersion\Internet Settings"
    Public Const NEW_WINDOWS As String = "Software\Microsoft\Internet Explorer\New Windows"

    ''' <summary>
    ''' Empties every key that the tool reads or writes, in the store that the test command points
    ''' Mono's registry at.
    ''' </summary>
    Public Sub ClearRegistry()
        Registry.CurrentUser.DeleteSubKeyTree("Software", False)
        Registry.LocalMachine.DeleteSubKeyTree("Software", False)
        Registry.LocalMachine.DeleteSubKeyTree("System", False)
    End Sub

    Public Sub SetValue(ByVal pRoot As RegistryKey, ByVal pKey As String, ByVal pName As String, ByVal pValue As Object)
        Using vKey As RegistryKey = pRoot.CreateSubKey(pKey)
            vKey.SetValue(pName, pValue)
        End Using
    End Sub

    ''' <summary>
    ''' Records what Windows itself keeps in HKLM: the processor and an installed .NET runtime.
    ''' </summary>
    Public Sub SetMachine(ByVal pRuntime As String)
        SetValue(Registry.LocalMachine, "System\CurrentControlSet\Control\Session Manager\Environment", "PROCESSOR_ARCHITECTURE", "x86")
        SetValue(Registry.LocalMachine, "Software\Microsoft\NET Framework Setup\NDP\" & pRuntime, "Install", 1)
    End Sub

    Public Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
    End Sub

    ''' <summary>
    ''' Answers the message boxes shown from now on with the given buttons, in order, and returns
    ''' their captions as they come.
    ''' </summary>
    Public Function AnswerMessageBoxes(ByVal ParamArray pAnswers() As DialogResult) As List(Of String)
        Dim vCaptions As New List(Of String)
        Dim vAnswers As New Queue(Of DialogResult)(pAnswers)
        Dim vTimer As New Timer With {.Interval = 50}
        AddHandler vTimer.Tick,
            Sub()
                Dim vBox As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                If vBox Is Nothing Then Exit Sub
                vCaptions.Add(vBox.Text)
                vBox.DialogResult = vAnswers.Dequeue()
                If vAnswers.Count = 0 Then vTimer.Dispose()
            End Sub
        vTimer.Start()
        Return vCaptions
    End Function

    ''' <summary>
    ''' The colour that the report shows a piece of its text in.
    ''' </summary>
    Public Function ColorOf(ByVal pBox As RichTextBox, ByVal pText As String) As Color
        Dim vIndex As Integer = pBox.Text.IndexOf(pText)
        Assert.True(vIndex >= 0, "not in the report: " & pText)
        pBox.Select(vIndex, pText.Length)
        Return pBox.SelectionColor
    End Function

End Module
