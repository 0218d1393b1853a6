<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommand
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.topPanel = New System.Windows.Forms.Panel
        Me.lblFormDescription = New System.Windows.Forms.Label
        Me.varListPanel = New System.Windows.Forms.Panel
        Me.lblFormDescription2 = New System.Windows.Forms.Label
        Me.topPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.topPanel.Controls.Add(Me.lblFormDescription2)
        Me.topPanel.Controls.Add(Me.lblFormDescription)
        Me.topPanel.Controls.Add(Me.varListPanel)
        Me.topPanel.Location = New System.Drawing.Point(0, 0)
        Me.topPanel.Name = "topPanel"
        Me.topPanel.Size = New System.Drawing.Size(484, 473)
        Me.topPanel.TabIndex = 0
        '
        'lblFormDescription
        '
        Me.lblFormDescription.AutoSize = True
        Me.lblFormDescription.Location = New System.Drawing.Point(3, 9)
        Me.lblFormDescription.Name = "lblFormDescription"
        Me.lblFormDescription.Size = New System.Drawing.Size(229, 12)
        Me.lblFormDescription.TabIndex = 5
        Me.lblFormDescription.Text = "変数名をダブルクリックして設定を行ってください。"
        '
        'varListPanel
        '
        Me.varListPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.varListPanel.Location = New System.Drawing.Point(5, 50)
        Me.varListPanel.Name = "varListPanel"
        Me.varListPanel.Size = New System.Drawing.Size(476, 420)
        Me.varListPanel.TabIndex = 3
        '
        'lblFormDescription2
        '
        Me.lblFormDescription2.AutoSize = True
        Me.lblFormDescription2.Location = New System.Drawing.Point(5, 28)
        Me.lblFormDescription2.Name = "lblFormDescription2"
        Me.lblFormDescription2.Size = New System.Drawing.Size(235, 12)
        Me.lblFormDescription2.TabIndex = 6
        Me.lblFormDescription2.Text = "※有効のチェックを外すと設定は利用されません。"
        '
        'frmCommand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 515)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmCommand"
        Me.Text = "frmCommand"
        Me.topPanel.ResumeLayout(False)
        Me.topPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents varListPanel As System.Windows.Forms.Panel
    Friend WithEvents lblFormDescription As System.Windows.Forms.Label
    Friend WithEvents lblFormDescription2 As System.Windows.Forms.Label
End Class
