Imports System.ComponentModel
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.TreeIconImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.leftPainPanel = New System.Windows.Forms.Panel
        Me.rightPainPanel = New System.Windows.Forms.Panel
        Me.topPanel = New System.Windows.Forms.Panel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.saveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.exportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.clearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.quitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.rightPainPanel.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeIconImageList
        '
        Me.TreeIconImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.TreeIconImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.TreeIconImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 26)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.leftPainPanel)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.rightPainPanel)
        Me.SplitContainer1.Size = New System.Drawing.Size(692, 468)
        Me.SplitContainer1.SplitterDistance = 204
        Me.SplitContainer1.TabIndex = 1
        '
        'leftPainPanel
        '
        Me.leftPainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.leftPainPanel.Location = New System.Drawing.Point(0, 0)
        Me.leftPainPanel.Name = "leftPainPanel"
        Me.leftPainPanel.Size = New System.Drawing.Size(204, 468)
        Me.leftPainPanel.TabIndex = 0
        '
        'rightPainPanel
        '
        Me.rightPainPanel.Controls.Add(Me.topPanel)
        Me.rightPainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rightPainPanel.Location = New System.Drawing.Point(0, 0)
        Me.rightPainPanel.Name = "rightPainPanel"
        Me.rightPainPanel.Size = New System.Drawing.Size(484, 468)
        Me.rightPainPanel.TabIndex = 0
        '
        'topPanel
        '
        Me.topPanel.Location = New System.Drawing.Point(3, 3)
        Me.topPanel.Name = "topPanel"
        Me.topPanel.Size = New System.Drawing.Size(478, 467)
        Me.topPanel.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(692, 26)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.saveToolStripMenuItem, Me.exportToolStripMenuItem, Me.clearToolStripMenuItem, Me.quitToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(85, 22)
        Me.ToolStripMenuItem1.Text = "ファイル(&F)"
        '
        'saveToolStripMenuItem
        '
        Me.saveToolStripMenuItem.Name = "saveToolStripMenuItem"
        Me.saveToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.saveToolStripMenuItem.Text = "保存"
        '
        'exportToolStripMenuItem
        '
        Me.exportToolStripMenuItem.Name = "exportToolStripMenuItem"
        Me.exportToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.exportToolStripMenuItem.Text = "エクスポート"
        '
        'clearToolStripMenuItem
        '
        Me.clearToolStripMenuItem.Name = "clearToolStripMenuItem"
        Me.clearToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.clearToolStripMenuItem.Text = "初期化"
        '
        'quitToolStripMenuItem
        '
        Me.quitToolStripMenuItem.Name = "quitToolStripMenuItem"
        Me.quitToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.quitToolStripMenuItem.Text = "終了"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(692, 494)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "Web分析メニュー設定"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.rightPainPanel.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeIconImageList As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents leftPainPanel As System.Windows.Forms.Panel
    Friend WithEvents rightPainPanel As System.Windows.Forms.Panel
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents saveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents quitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
