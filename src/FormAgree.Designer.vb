<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAgree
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
        Me.rtxtAgreement = New System.Windows.Forms.RichTextBox()
        Me.btnAgree = New System.Windows.Forms.Button()
        Me.btnNotAgree = New System.Windows.Forms.Button()
        Me.btnGoMenu = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rtxtAgreement
        '
        Me.rtxtAgreement.BackColor = System.Drawing.SystemColors.Control
        Me.rtxtAgreement.Location = New System.Drawing.Point(12, 12)
        Me.rtxtAgreement.Name = "rtxtAgreement"
        Me.rtxtAgreement.ReadOnly = True
        Me.rtxtAgreement.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtxtAgreement.Size = New System.Drawing.Size(600, 388)
        Me.rtxtAgreement.TabIndex = 0
        Me.rtxtAgreement.Text = "自動設定について" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "自動設定を実行すると、このパソコンのレジストリに書き込み、Internet Explorer のセキュリティ設定と .NET Framework の設定を変更します。" & Global.Microsoft.VisualBasic.ChrW(10) & _
            ".NET Framework の設定には管理者権限が必要です。" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "内容をご確認のうえ、同意いただける場合は「同意する」を押してください。" & Global.Microsoft.VisualBasic.ChrW(10) & _
            "「同意しない」を押すと、設定は変更せずに現在の設定の確認のみを行います。"
        '
        'btnAgree
        '
        Me.btnAgree.Location = New System.Drawing.Point(225, 409)
        Me.btnAgree.Name = "btnAgree"
        Me.btnAgree.Size = New System.Drawing.Size(98, 23)
        Me.btnAgree.TabIndex = 1
        Me.btnAgree.Text = "同意する"
        Me.btnAgree.UseVisualStyleBackColor = True
        '
        'btnNotAgree
        '
        Me.btnNotAgree.Location = New System.Drawing.Point(329, 409)
        Me.btnNotAgree.Name = "btnNotAgree"
        Me.btnNotAgree.Size = New System.Drawing.Size(98, 23)
        Me.btnNotAgree.TabIndex = 2
        Me.btnNotAgree.Text = "同意しない"
        Me.btnNotAgree.UseVisualStyleBackColor = True
        '
        'btnGoMenu
        '
        Me.btnGoMenu.Location = New System.Drawing.Point(433, 409)
        Me.btnGoMenu.Name = "btnGoMenu"
        Me.btnGoMenu.Size = New System.Drawing.Size(98, 23)
        Me.btnGoMenu.TabIndex = 3
        Me.btnGoMenu.Text = "メニューへ戻る"
        Me.btnGoMenu.UseVisualStyleBackColor = True
        '
        'FormAgree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.btnGoMenu)
        Me.Controls.Add(Me.btnNotAgree)
        Me.Controls.Add(Me.btnAgree)
        Me.Controls.Add(Me.rtxtAgreement)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaximizeBox = False
        Me.Name = "FormAgree"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "環境設定ツール　同意確認"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtxtAgreement As System.Windows.Forms.RichTextBox
    Friend WithEvents btnAgree As System.Windows.Forms.Button
    Friend WithEvents btnNotAgree As System.Windows.Forms.Button
    Friend WithEvents btnGoMenu As System.Windows.Forms.Button
End Class
