<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuGroup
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
        Me.topPanel = New System.Windows.Forms.Panel()
        Me.btnAddMenu = New System.Windows.Forms.Button()
        Me.btnDeleteMenu = New System.Windows.Forms.Button()
        Me.cmbMenuGroup = New System.Windows.Forms.ComboBox()
        Me.menuListPanel = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.topPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.topPanel.Controls.Add(Me.btnAddMenu)
        Me.topPanel.Controls.Add(Me.btnDeleteMenu)
        Me.topPanel.Controls.Add(Me.cmbMenuGroup)
        Me.topPanel.Controls.Add(Me.menuListPanel)
        Me.topPanel.Controls.Add(Me.Label1)
        Me.topPanel.Location = New System.Drawing.Point(-1, 0)
        Me.topPanel.Name = "topPanel"
        Me.topPanel.Size = New System.Drawing.Size(484, 473)
        Me.topPanel.TabIndex = 1
        '
        'btnAddMenu
        '
        Me.btnAddMenu.BackgroundImage = My.Resources.Resources.add_24
        Me.btnAddMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAddMenu.Location = New System.Drawing.Point(3, 52)
        Me.btnAddMenu.Name = "btnAddMenu"
        Me.btnAddMenu.Size = New System.Drawing.Size(32, 26)
        Me.btnAddMenu.TabIndex = 2
        Me.btnAddMenu.UseVisualStyleBackColor = True
        '
        'btnDeleteMenu
        '
        Me.btnDeleteMenu.BackgroundImage = My.Resources.Resources.delete_24
        Me.btnDeleteMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDeleteMenu.Enabled = False
        Me.btnDeleteMenu.Location = New System.Drawing.Point(41, 52)
        Me.btnDeleteMenu.Name = "btnDeleteMenu"
        Me.btnDeleteMenu.Size = New System.Drawing.Size(30, 26)
        Me.btnDeleteMenu.TabIndex = 10
        Me.btnDeleteMenu.UseVisualStyleBackColor = True
        '
        'cmbMenuGroup
        '
        Me.cmbMenuGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMenuGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMenuGroup.FormattingEnabled = True
        Me.cmbMenuGroup.Location = New System.Drawing.Point(218, 20)
        Me.cmbMenuGroup.Name = "cmbMenuGroup"
        Me.cmbMenuGroup.Size = New System.Drawing.Size(263, 20)
        Me.cmbMenuGroup.TabIndex = 8
        '
        'menuListPanel
        '
        Me.menuListPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.menuListPanel.Location = New System.Drawing.Point(3, 84)
        Me.menuListPanel.Name = "menuListPanel"
        Me.menuListPanel.Size = New System.Drawing.Size(478, 386)
        Me.menuListPanel.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "分析実行メニューの設定を行う終端アイコン"
        '
        'frmMenuGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 511)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmMenuGroup"
        Me.Text = "frmMenuGroup"
        Me.topPanel.ResumeLayout(False)
        Me.topPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents menuListPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbMenuGroup As System.Windows.Forms.ComboBox
    Friend WithEvents btnDeleteMenu As System.Windows.Forms.Button
    Friend WithEvents btnAddMenu As System.Windows.Forms.Button

End Class
