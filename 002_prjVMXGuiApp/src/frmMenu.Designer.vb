<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Me.topPanel = New System.Windows.Forms.Panel()
        Me.btnDetail = New System.Windows.Forms.Button()
        Me.iconListPanel = New System.Windows.Forms.Panel()
        Me.cmbMenuName = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.topPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Controls.Add(Me.btnDetail)
        Me.topPanel.Controls.Add(Me.iconListPanel)
        Me.topPanel.Controls.Add(Me.cmbMenuName)
        Me.topPanel.Controls.Add(Me.Label1)
        Me.topPanel.Location = New System.Drawing.Point(0, 0)
        Me.topPanel.Name = "topPanel"
        Me.topPanel.Size = New System.Drawing.Size(484, 473)
        Me.topPanel.TabIndex = 0
        '
        'btnDetail
        '
        Me.btnDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetail.Location = New System.Drawing.Point(406, 46)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.Size = New System.Drawing.Size(75, 23)
        Me.btnDetail.TabIndex = 3
        Me.btnDetail.Text = "詳細設定"
        Me.btnDetail.UseVisualStyleBackColor = True
        '
        'iconListPanel
        '
        Me.iconListPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.iconListPanel.Location = New System.Drawing.Point(5, 79)
        Me.iconListPanel.Name = "iconListPanel"
        Me.iconListPanel.Size = New System.Drawing.Size(476, 391)
        Me.iconListPanel.TabIndex = 0
        '
        'cmbMenuName
        '
        Me.cmbMenuName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMenuName.FormattingEnabled = True
        Me.cmbMenuName.Location = New System.Drawing.Point(115, 20)
        Me.cmbMenuName.Name = "cmbMenuName"
        Me.cmbMenuName.Size = New System.Drawing.Size(366, 20)
        Me.cmbMenuName.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "分析実行メニュー名"
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 588)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmMenu"
        Me.Text = "frmMenu"
        Me.topPanel.ResumeLayout(False)
        Me.topPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents iconListPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbMenuName As System.Windows.Forms.ComboBox
    Friend WithEvents btnDetail As System.Windows.Forms.Button
End Class
