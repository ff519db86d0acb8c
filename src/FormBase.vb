''' <summary>
''' Acts as a hidden host that owns three screens (a menu, an agreement screen and a main screen)
''' and moves the user between them. Load creates each screen once and hooks its buttons and closing
''' events to handlers here, and Shown then hands off to the menu. Every move goes through one of
''' the Show methods, which hide the current screen and open the next at the same position and size,
''' so only one screen is visible at a time. All screens share one exit confirmation, and closing
''' any of them disposes every screen along with this form.
''' </summary>
Public Class FormBase

#Region " インスタンス変数宣言 "

    ''' <summary>
    ''' The three screens are created once in Load and reused; the Show methods only hide and show
    ''' these instances and never recreate them.
    ''' </summary>
    Private frmMenu As FormMenu

    Private frmAgree As FormAgree

    Private frmMain As FormMain

#End Region

#Region " イベントハンドラ "

    ''' <summary>
    ''' フォームのロードイベント
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'メニューフォーム
        Me.frmMenu = New FormMenu
        ' Making this form the owner keeps the screen above it and minimizes it together with this
        ' form.
        Me.frmMenu.Owner = Me
        AddHandler Me.frmMenu.btnInit.Click, AddressOf btnInit_Click
        AddHandler Me.frmMenu.btnChkSetting.Click, AddressOf btnChkSetting_Click
        ' The same closing handler serves this form and all three screens, so closing any of them
        ' asks the same exit question.
        AddHandler Me.frmMenu.FormClosing, AddressOf Me.FormBase_FormClosing
        ' Each screen's FormClosed handler tears everything down instead of returning to another
        ' screen.
        AddHandler Me.frmMenu.FormClosed, AddressOf Me.FormMenu_FormClosed

        '同意フォーム
        Me.frmAgree = New FormAgree
        Me.frmAgree.Owner = Me
        AddHandler Me.frmAgree.btnAgree.Click, AddressOf btnAgree_Click
        AddHandler Me.frmAgree.btnNotAgree.Click, AddressOf btnNotAgree_Click
        AddHandler Me.frmAgree.btnGoMenu.Click, AddressOf FormAgree_btnGoMenu_Click
        AddHandler Me.frmAgree.FormClosing, AddressOf Me.FormBase_FormClosing
        AddHandler Me.frmAgree.FormClosed, AddressOf Me.FormAgree_FormClosed

        'メインフォーム
        Me.frmMain = New FormMain
        Me.frmMain.Owner = Me
        AddHandler Me.frmMain.btnGoMenu.Click, AddressOf FormMain_btnGoMenu_Click
        AddHandler Me.frmMain.FormClosing, AddressOf Me.FormBase_FormClosing
        AddHandler Me.frmMain.FormClosed, AddressOf Me.FormMain_FormClosed

    End Sub

    ''' <summary>
    ''' フォームのShownイベント
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormBase_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Passing Me hides this host, so from here on only the screens are visible, and the menu
        ' inherits this form's bounds.
        Me.ShowFormMenu(Me)
    End Sub

    ''' <summary>
    ''' フォームのクローズイベント
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' With OKCancel, dismissing the box with Esc also returns Cancel, which keeps the form
        ' open.
        Dim ret As DialogResult = MessageBox.Show("終了してよろしいですか？", "終了確認", MessageBoxButtons.OKCancel)
        If ret = DialogResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' メニュー画面：初期化ボタン
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub btnInit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowFormAgree(Me.frmMenu)
    End Sub

    ''' <summary>
    ''' メニュー画面：設定確認ボタン
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub btnChkSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The settings-check button skips the agreement screen and opens the main screen directly
        ' in check mode.
        Me.ShowFormMain(Me.frmMenu, FormMain.MODE_CHECKSETTING)
    End Sub

    ''' <summary>
    ''' メニュー画面：クローズイベント
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormMenu_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' Any screen closing ends the whole sequence: the three screens and this host are all
        ' disposed.
        Me.frmMenu.Dispose()
        Me.frmAgree.Dispose()
        Me.frmMain.Dispose()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' 同意画面：同意ボタン
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub btnAgree_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Cancelling leaves the agreement screen showing; only OK proceeds to the main screen in
        ' setting mode.
        Dim ret As DialogResult = MessageBox.Show("自動設定を実行してよろしいですか？", "実行確認", MessageBoxButtons.OKCancel)
        If ret = DialogResult.Cancel Then
            Exit Sub
        End If

        Me.ShowFormMain(Me.frmAgree, FormMain.MODE_SETTING)
    End Sub

    ''' <summary>
    ''' 同意画面：非同意ボタン
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub btnNotAgree_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Declining still reaches the main screen, but in check mode rather than setting mode.
        Me.ShowFormMain(Me.frmAgree, FormMain.MODE_CHECKSETTING)
    End Sub

    ''' <summary>
    ''' 同意画面：メニューへボタン
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormAgree_btnGoMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowFormMenu(Me.frmAgree)
    End Sub

    ''' <summary>
    ''' 同意画面：クローズイベント
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormAgree_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' Same teardown as when the menu closes.
        Me.frmMenu.Dispose()
        Me.frmAgree.Dispose()
        Me.frmMain.Dispose()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' メイン画面：メニューへボタン
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormMain_btnGoMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ShowFormMenu(Me.frmMain)
    End Sub

    ''' <summary>
    ''' メイン画面：クローズイベント
    ''' </summary>
    ''' <param name="sender">イベント発生の呼び出し元オブジェクト</param>
    ''' <param name="e">イベントの情報を含んだオブジェクト</param>
    Private Sub FormMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' Same teardown as when the menu closes.
        Me.frmMenu.Dispose()
        Me.frmAgree.Dispose()
        Me.frmMain.Dispose()
        Me.Dispose()
    End Sub

#End Region
    

#Region " 内部メソッド "

    ''' <summary>
    ''' メニューフォームの表示
    ''' </summary>
    ''' <param name="pForm">表示元フォームインスタンス</param>
    Private Sub ShowFormMenu(ByVal pForm As Form)
        ' Hide does not raise FormClosing, so switching screens never triggers the exit
        ' confirmation.
        pForm.Hide()                    '表示元フォームを非表示にする
        ' The next screen takes the outgoing screen's rectangle. For example, a menu at Left 100,
        ' Top 50, 640 by 480 leaves the next screen at exactly that spot and size, so a moved or
        ' resized window stays put across switches.
        Me.frmMenu.SetBounds(pForm.Left, pForm.Top, pForm.Width, pForm.Height) '表示フォームの位置、大きさを設定する
        Me.frmMenu.Show()               '表示フォームを表示する
        Me.frmMenu.btnInit.Focus()      '初期化ボタンにフォーカスを設定する
    End Sub

    ''' <summary>
    ''' 同意フォームの表示
    ''' </summary>
    ''' <param name="pForm">表示元フォームインスタンス</param>
    Private Sub ShowFormAgree(ByVal pForm As Form)
        pForm.Hide()                    '表示元フォームを非表示にする
        Me.frmAgree.SetBounds(pForm.Left, pForm.Top, pForm.Width, pForm.Height) '表示フォームの位置、大きさを設定する
        Me.frmAgree.Show()              '表示フォームを表示する
        Me.frmAgree.rtxtAgreement.Focus() '本文にフォーカスを設定する
    End Sub

    ''' <summary>
    ''' メインフォームの表示
    ''' </summary>
    ''' <param name="pForm">表示元フォームインスタンス</param>
    ''' <param name="pMode">表示モード（設定なら"Setting"、設定確認なら"CheckSetting"を設定する）</param>
    Private Sub ShowFormMain(ByVal pForm As Form, ByVal pMode As String)
        pForm.Hide()                    '表示元フォームを非表示にする
        Me.frmMain.SetBounds(pForm.Left, pForm.Top, pForm.Width, pForm.Height) '表示フォームの位置、大きさを設定する
        ' Mode is assigned before Show and Execute, so the screen already carries the caller's
        ' mode (FormMain.MODE_SETTING or FormMain.MODE_CHECKSETTING) when its processing starts.
        Me.frmMain.Mode = pMode         '表示モードを設定する
        Me.frmMain.Show()               '表示フォームを表示する
        ' Execute runs after Show, so the screen is already visible while the check or setting
        ' work runs.
        Me.frmMain.Execute()            '表示フォームで環境チェック・設定処理を実行する
        Me.frmMain.rtxtInfo.Focus()     'メッセージ表示テキストボックスにフォーカスを設定する
    End Sub

    ''' <summary>
    ''' 管理者権限を必要とする操作が行えるか
    ''' </summary>
    ''' <returns>False=必要としない（.NET 4.0のインストール済みまたはAdministrator実行）／True=する</returns>
    ''' <remarks>本メソッドは未使用となりました。</remarks>
    Private Function CheckNeedAdministrator() As Boolean

        ' Starts False, so the result becomes True only when both checks below return False: the
        ' CheckNetFramework4 call fails and IsAdministrator reports no administrator rights.
        Dim ret As Boolean = False

        '.NET Framework 4.0インストール済みでなく、且つ、管理者権限を持っていない場合はtrueを返す
        If Me.frmMain.CheckNetFramework4(True, False) = False Then
            If Me.frmMain.IsAdministrator() = False Then
                ret = True
            End If
        End If

        Return ret

    End Function

#End Region
    
End Class
