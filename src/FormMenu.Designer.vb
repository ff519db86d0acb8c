<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMenu
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnInit = New System.Windows.Forms.Button()
        Me.btnChkSetting = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(212, 150)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(200, 40)
        Me.btnInit.TabIndex = 0
        Me.btnInit.Text = "初期化"
        Me.btnInit.UseVisualStyleBackColor = True
        '
        'btnChkSetting
        '
        Me.btnChkSetting.Location = New System.Drawing.Point(212, 230)
        Me.btnChkSetting.Name = "btnChkSetting"
        Me.btnChkSetting.Size = New System.Drawing.Size(200, 40)
        Me.btnChkSetting.TabIndex = 1
        Me.btnChkSetting.Text = "設定確認"
        Me.btnChkSetting.UseVisualStyleBackColor = True
        '
        'FormMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.btnChkSetting)
        Me.Controls.Add(Me.btnInit)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaximizeBox = False
        Me.Name = "FormMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "環境設定ツール　メニュー"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnInit As System.Windows.Forms.Button
    Friend WithEvents btnChkSetting As System.Windows.Forms.Button
End Class
