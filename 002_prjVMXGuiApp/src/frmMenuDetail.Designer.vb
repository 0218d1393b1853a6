<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuDetail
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabTitle = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdoShowHelpInline = New System.Windows.Forms.RadioButton()
        Me.rdoShowHelpPopup = New System.Windows.Forms.RadioButton()
        Me.chkHelpDisable = New System.Windows.Forms.CheckBox()
        Me.txtHelp = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMenuComment = New System.Windows.Forms.TextBox()
        Me.tabLayout = New System.Windows.Forms.TabPage()
        Me.rdoIndexLayout = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAddIndex = New System.Windows.Forms.CheckBox()
        Me.grdOrder = New System.Windows.Forms.DataGridView()
        Me.chkNewlineAfterEachItem = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtGridSize = New System.Windows.Forms.TextBox()
        Me.cmbGridDirection = New System.Windows.Forms.ComboBox()
        Me.rdoGridLayout = New System.Windows.Forms.RadioButton()
        Me.rdoPulldownLayout = New System.Windows.Forms.RadioButton()
        Me.tabPause = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdoShowParaWindowManual = New System.Windows.Forms.RadioButton()
        Me.rdoShowParaWindowIfNecessity = New System.Windows.Forms.RadioButton()
        Me.rdoShowParaWindowAlways = New System.Windows.Forms.RadioButton()
        Me.txtPauseMessage = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rdoShowParaWindow = New System.Windows.Forms.RadioButton()
        Me.rdoShowParaInline = New System.Windows.Forms.RadioButton()
        Me.topPanel.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabTitle.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabLayout.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.grdOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.tabPause.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.topPanel.Controls.Add(Me.TabControl1)
        Me.topPanel.Controls.Add(Me.btnCancel)
        Me.topPanel.Location = New System.Drawing.Point(1, 2)
        Me.topPanel.Name = "topPanel"
        Me.topPanel.Size = New System.Drawing.Size(484, 473)
        Me.topPanel.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabTitle)
        Me.TabControl1.Controls.Add(Me.tabLayout)
        Me.TabControl1.Controls.Add(Me.tabPause)
        Me.TabControl1.Location = New System.Drawing.Point(3, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(478, 441)
        Me.TabControl1.TabIndex = 13
        '
        'tabTitle
        '
        Me.tabTitle.Controls.Add(Me.GroupBox3)
        Me.tabTitle.Controls.Add(Me.Label5)
        Me.tabTitle.Controls.Add(Me.txtMenuComment)
        Me.tabTitle.Location = New System.Drawing.Point(4, 22)
        Me.tabTitle.Name = "tabTitle"
        Me.tabTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTitle.Size = New System.Drawing.Size(470, 415)
        Me.tabTitle.TabIndex = 1
        Me.tabTitle.Text = "タイトル・説明"
        Me.tabTitle.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.rdoShowHelpInline)
        Me.GroupBox3.Controls.Add(Me.rdoShowHelpPopup)
        Me.GroupBox3.Controls.Add(Me.chkHelpDisable)
        Me.GroupBox3.Controls.Add(Me.txtHelp)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(458, 378)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "分析の説明"
        '
        'rdoShowHelpInline
        '
        Me.rdoShowHelpInline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowHelpInline.AutoSize = True
        Me.rdoShowHelpInline.Location = New System.Drawing.Point(6, 338)
        Me.rdoShowHelpInline.Name = "rdoShowHelpInline"
        Me.rdoShowHelpInline.Size = New System.Drawing.Size(134, 16)
        Me.rdoShowHelpInline.TabIndex = 14
        Me.rdoShowHelpInline.TabStop = True
        Me.rdoShowHelpInline.Text = "説明をインラインで表示"
        Me.rdoShowHelpInline.UseVisualStyleBackColor = True
        '
        'rdoShowHelpPopup
        '
        Me.rdoShowHelpPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowHelpPopup.AutoSize = True
        Me.rdoShowHelpPopup.Location = New System.Drawing.Point(6, 316)
        Me.rdoShowHelpPopup.Name = "rdoShowHelpPopup"
        Me.rdoShowHelpPopup.Size = New System.Drawing.Size(195, 16)
        Me.rdoShowHelpPopup.TabIndex = 25
        Me.rdoShowHelpPopup.TabStop = True
        Me.rdoShowHelpPopup.Text = "説明をツールチップでポップアップ表示"
        Me.rdoShowHelpPopup.UseVisualStyleBackColor = True
        '
        'chkHelpDisable
        '
        Me.chkHelpDisable.AutoSize = True
        Me.chkHelpDisable.Location = New System.Drawing.Point(6, 18)
        Me.chkHelpDisable.Name = "chkHelpDisable"
        Me.chkHelpDisable.Size = New System.Drawing.Size(110, 16)
        Me.chkHelpDisable.TabIndex = 23
        Me.chkHelpDisable.Text = "説明を表示しない"
        Me.chkHelpDisable.UseVisualStyleBackColor = True
        '
        'txtHelp
        '
        Me.txtHelp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHelp.Location = New System.Drawing.Point(6, 40)
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.Size = New System.Drawing.Size(446, 270)
        Me.txtHelp.TabIndex = 24
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 12)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "分析タイトル"
        '
        'txtMenuComment
        '
        Me.txtMenuComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMenuComment.Location = New System.Drawing.Point(74, 7)
        Me.txtMenuComment.Name = "txtMenuComment"
        Me.txtMenuComment.Size = New System.Drawing.Size(392, 19)
        Me.txtMenuComment.TabIndex = 29
        '
        'tabLayout
        '
        Me.tabLayout.Controls.Add(Me.GroupBox5)
        Me.tabLayout.Controls.Add(Me.rdoIndexLayout)
        Me.tabLayout.Controls.Add(Me.GroupBox2)
        Me.tabLayout.Controls.Add(Me.GroupBox1)
        Me.tabLayout.Controls.Add(Me.rdoGridLayout)
        Me.tabLayout.Controls.Add(Me.rdoPulldownLayout)
        Me.tabLayout.Location = New System.Drawing.Point(4, 22)
        Me.tabLayout.Name = "tabLayout"
        Me.tabLayout.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLayout.Size = New System.Drawing.Size(470, 415)
        Me.tabLayout.TabIndex = 2
        Me.tabLayout.Text = "結果表示時の設定"
        Me.tabLayout.UseVisualStyleBackColor = True
        '
        'rdoIndexLayout
        '
        Me.rdoIndexLayout.AutoSize = True
        Me.rdoIndexLayout.Location = New System.Drawing.Point(4, 50)
        Me.rdoIndexLayout.Name = "rdoIndexLayout"
        Me.rdoIndexLayout.Size = New System.Drawing.Size(231, 16)
        Me.rdoIndexLayout.TabIndex = 4
        Me.rdoIndexLayout.TabStop = True
        Me.rdoIndexLayout.Text = "結果をリストで一覧表示し、目次を追加する"
        Me.rdoIndexLayout.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkAddIndex)
        Me.GroupBox2.Controls.Add(Me.grdOrder)
        Me.GroupBox2.Controls.Add(Me.chkNewlineAfterEachItem)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 138)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(458, 213)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "結果レイアウト順序"
        '
        'chkAddIndex
        '
        Me.chkAddIndex.AutoSize = True
        Me.chkAddIndex.Location = New System.Drawing.Point(7, 18)
        Me.chkAddIndex.Name = "chkAddIndex"
        Me.chkAddIndex.Size = New System.Drawing.Size(211, 16)
        Me.chkAddIndex.TabIndex = 5
        Me.chkAddIndex.Text = "各結果のタイトルに通し番号を追加する"
        Me.chkAddIndex.UseVisualStyleBackColor = True
        '
        'grdOrder
        '
        Me.grdOrder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdOrder.Location = New System.Drawing.Point(7, 40)
        Me.grdOrder.Name = "grdOrder"
        Me.grdOrder.RowTemplate.Height = 21
        Me.grdOrder.Size = New System.Drawing.Size(445, 167)
        Me.grdOrder.TabIndex = 1
        '
        'chkNewlineAfterEachItem
        '
        Me.chkNewlineAfterEachItem.AutoSize = True
        Me.chkNewlineAfterEachItem.Location = New System.Drawing.Point(262, 18)
        Me.chkNewlineAfterEachItem.Name = "chkNewlineAfterEachItem"
        Me.chkNewlineAfterEachItem.Size = New System.Drawing.Size(180, 16)
        Me.chkNewlineAfterEachItem.TabIndex = 0
        Me.chkNewlineAfterEachItem.Text = "各項目の表示後に必ず改行する"
        Me.chkNewlineAfterEachItem.UseVisualStyleBackColor = True
        Me.chkNewlineAfterEachItem.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtGridSize)
        Me.GroupBox1.Controls.Add(Me.cmbGridDirection)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(458, 60)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "各結果項目の表組み設定"
        '
        'txtGridSize
        '
        Me.txtGridSize.Location = New System.Drawing.Point(63, 18)
        Me.txtGridSize.Name = "txtGridSize"
        Me.txtGridSize.Size = New System.Drawing.Size(36, 19)
        Me.txtGridSize.TabIndex = 1
        Me.txtGridSize.Text = "2"
        '
        'cmbGridDirection
        '
        Me.cmbGridDirection.FormattingEnabled = True
        Me.cmbGridDirection.Location = New System.Drawing.Point(6, 18)
        Me.cmbGridDirection.Name = "cmbGridDirection"
        Me.cmbGridDirection.Size = New System.Drawing.Size(50, 20)
        Me.cmbGridDirection.TabIndex = 0
        '
        'rdoGridLayout
        '
        Me.rdoGridLayout.AutoSize = True
        Me.rdoGridLayout.Location = New System.Drawing.Point(4, 28)
        Me.rdoGridLayout.Name = "rdoGridLayout"
        Me.rdoGridLayout.Size = New System.Drawing.Size(157, 16)
        Me.rdoGridLayout.TabIndex = 1
        Me.rdoGridLayout.TabStop = True
        Me.rdoGridLayout.Text = "結果をリストで一覧表示する"
        Me.rdoGridLayout.UseVisualStyleBackColor = True
        '
        'rdoPulldownLayout
        '
        Me.rdoPulldownLayout.AutoSize = True
        Me.rdoPulldownLayout.Location = New System.Drawing.Point(4, 6)
        Me.rdoPulldownLayout.Name = "rdoPulldownLayout"
        Me.rdoPulldownLayout.Size = New System.Drawing.Size(231, 16)
        Me.rdoPulldownLayout.TabIndex = 0
        Me.rdoPulldownLayout.TabStop = True
        Me.rdoPulldownLayout.Text = "結果をプルダウンメニューで切り替え表示する"
        Me.rdoPulldownLayout.UseVisualStyleBackColor = True
        '
        'tabPause
        '
        Me.tabPause.Controls.Add(Me.GroupBox4)
        Me.tabPause.Controls.Add(Me.txtPauseMessage)
        Me.tabPause.Controls.Add(Me.Label1)
        Me.tabPause.Location = New System.Drawing.Point(4, 22)
        Me.tabPause.Name = "tabPause"
        Me.tabPause.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPause.Size = New System.Drawing.Size(470, 415)
        Me.tabPause.TabIndex = 3
        Me.tabPause.Text = "一時停止時の設定"
        Me.tabPause.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.rdoShowParaWindowAlways)
        Me.GroupBox4.Controls.Add(Me.rdoShowParaWindowManual)
        Me.GroupBox4.Controls.Add(Me.rdoShowParaWindowIfNecessity)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 321)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(456, 88)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "パラメータ指定ウィンドウの自動表示"
        '
        'rdoShowParaWindowManual
        '
        Me.rdoShowParaWindowManual.AutoSize = True
        Me.rdoShowParaWindowManual.Location = New System.Drawing.Point(6, 18)
        Me.rdoShowParaWindowManual.Name = "rdoShowParaWindowManual"
        Me.rdoShowParaWindowManual.Size = New System.Drawing.Size(217, 16)
        Me.rdoShowParaWindowManual.TabIndex = 4
        Me.rdoShowParaWindowManual.TabStop = True
        Me.rdoShowParaWindowManual.Text = "パラメータウィンドウを自動的に表示しない"
        Me.rdoShowParaWindowManual.UseVisualStyleBackColor = True
        '
        'rdoShowParaWindowIfNecessity
        '
        Me.rdoShowParaWindowIfNecessity.AutoSize = True
        Me.rdoShowParaWindowIfNecessity.Location = New System.Drawing.Point(6, 40)
        Me.rdoShowParaWindowIfNecessity.Name = "rdoShowParaWindowIfNecessity"
        Me.rdoShowParaWindowIfNecessity.Size = New System.Drawing.Size(353, 16)
        Me.rdoShowParaWindowIfNecessity.TabIndex = 3
        Me.rdoShowParaWindowIfNecessity.TabStop = True
        Me.rdoShowParaWindowIfNecessity.Text = "パラメータ指定が必須な場合はパラメータウィンドウを自動的に表示する"
        Me.rdoShowParaWindowIfNecessity.UseVisualStyleBackColor = True
        '
        'rdoShowParaWindowAlways
        '
        Me.rdoShowParaWindowAlways.AutoSize = True
        Me.rdoShowParaWindowAlways.Location = New System.Drawing.Point(6, 62)
        Me.rdoShowParaWindowAlways.Name = "rdoShowParaWindowAlways"
        Me.rdoShowParaWindowAlways.Size = New System.Drawing.Size(228, 16)
        Me.rdoShowParaWindowAlways.TabIndex = 2
        Me.rdoShowParaWindowAlways.TabStop = True
        Me.rdoShowParaWindowAlways.Text = "常にパラメータウィンドウを自動的に表示する"
        Me.rdoShowParaWindowAlways.UseVisualStyleBackColor = True
        '
        'txtPauseMessage
        '
        Me.txtPauseMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPauseMessage.Location = New System.Drawing.Point(6, 34)
        Me.txtPauseMessage.Multiline = True
        Me.txtPauseMessage.Name = "txtPauseMessage"
        Me.txtPauseMessage.Size = New System.Drawing.Size(458, 281)
        Me.txtPauseMessage.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(162, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "一時停止時に表示するメッセージ"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(381, 447)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "適用せずに戻る"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(13, 84)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(211, 46)
        Me.Panel1.TabIndex = 7
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.rdoShowParaInline)
        Me.GroupBox5.Controls.Add(Me.rdoShowParaWindow)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 357)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(458, 52)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "指定済みパラメータの表示方法"
        '
        'rdoShowParaWindow
        '
        Me.rdoShowParaWindow.AutoSize = True
        Me.rdoShowParaWindow.Location = New System.Drawing.Point(6, 30)
        Me.rdoShowParaWindow.Name = "rdoShowParaWindow"
        Me.rdoShowParaWindow.Size = New System.Drawing.Size(151, 16)
        Me.rdoShowParaWindow.TabIndex = 0
        Me.rdoShowParaWindow.TabStop = True
        Me.rdoShowParaWindow.Text = "ポップアップウィンドウで表示"
        Me.rdoShowParaWindow.UseVisualStyleBackColor = True
        '
        'rdoShowParaInline
        '
        Me.rdoShowParaInline.AutoSize = True
        Me.rdoShowParaInline.Location = New System.Drawing.Point(163, 30)
        Me.rdoShowParaInline.Name = "rdoShowParaInline"
        Me.rdoShowParaInline.Size = New System.Drawing.Size(101, 16)
        Me.rdoShowParaInline.TabIndex = 1
        Me.rdoShowParaInline.TabStop = True
        Me.rdoShowParaInline.Text = "インラインで表示"
        Me.rdoShowParaInline.UseVisualStyleBackColor = True
        '
        'frmMenuDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 500)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmMenuDetail"
        Me.Text = "frmMenuDetail"
        Me.topPanel.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabTitle.ResumeLayout(False)
        Me.tabTitle.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabLayout.ResumeLayout(False)
        Me.tabLayout.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.grdOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabPause.ResumeLayout(False)
        Me.tabPause.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tabTitle As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox  '説明
    Friend WithEvents chkHelpDisable As System.Windows.Forms.CheckBox '説明
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox '説明
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMenuComment As System.Windows.Forms.TextBox
    Friend WithEvents tabLayout As System.Windows.Forms.TabPage
    Friend WithEvents rdoGridLayout As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPulldownLayout As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbGridDirection As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNewlineAfterEachItem As System.Windows.Forms.CheckBox
    Friend WithEvents txtGridSize As System.Windows.Forms.TextBox
    Friend WithEvents grdOrder As System.Windows.Forms.DataGridView
    Friend WithEvents rdoIndexLayout As System.Windows.Forms.RadioButton
    Friend WithEvents chkAddIndex As System.Windows.Forms.CheckBox
    Friend WithEvents tabPause As System.Windows.Forms.TabPage
    Friend WithEvents rdoShowHelpPopup As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowHelpInline As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowParaWindowAlways As System.Windows.Forms.RadioButton
    Friend WithEvents txtPauseMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdoShowParaWindowIfNecessity As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowParaWindowManual As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoShowParaWindow As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowParaInline As System.Windows.Forms.RadioButton
End Class
