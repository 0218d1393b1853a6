<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResult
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResult))
        Me.topPanel = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.chkFromPath = New System.Windows.Forms.CheckBox
        Me.tabTable = New System.Windows.Forms.TabPage
        Me.btnLoadColnames = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtTableGraphbarTitle = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTableGraphbarWidth = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkTableGraphBar = New System.Windows.Forms.CheckBox
        Me.cmbTableGraphbarColumn = New System.Windows.Forms.ComboBox
        Me.lblTableColumn = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblPagerItemDefault = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkTablePager = New System.Windows.Forms.CheckBox
        Me.grdTablePagerRows = New System.Windows.Forms.DataGridView
        Me.ItemSize = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.txtTableRows = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.grdTableColumns = New System.Windows.Forms.DataGridView
        Me.Enable = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Colname = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Type = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Format = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Alignment = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.ColWidth = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Renamed = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTableTitle = New System.Windows.Forms.TextBox
        Me.chkTableView = New System.Windows.Forms.CheckBox
        Me.tabGraph = New System.Windows.Forms.TabPage
        Me.lblGraphSize = New System.Windows.Forms.Label
        Me.grdGraphSize = New System.Windows.Forms.DataGridView
        Me.btnGV2 = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmbGraphType = New System.Windows.Forms.ComboBox
        Me.txtGraphTitle = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkGraphView = New System.Windows.Forms.CheckBox
        Me.tabDescription = New System.Windows.Forms.TabPage
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.txtTableHelp = New System.Windows.Forms.TextBox
        Me.txtGraphHelp = New System.Windows.Forms.TextBox
        Me.rdoUseSameHelp = New System.Windows.Forms.RadioButton
        Me.rdoUseIndivisualHelp = New System.Windows.Forms.RadioButton
        Me.rdoHelpDisable = New System.Windows.Forms.RadioButton
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grpTableHelp = New System.Windows.Forms.GroupBox
        Me.grpGraphHelp = New System.Windows.Forms.GroupBox
        Me.rdoShowTableHelpPopup = New System.Windows.Forms.RadioButton
        Me.rdoShowTableHelpInline = New System.Windows.Forms.RadioButton
        Me.rdoShowGraphHelpPopup = New System.Windows.Forms.RadioButton
        Me.rdoShowGraphHelpInline = New System.Windows.Forms.RadioButton
        Me.warnProvider = New prjVMXGuiApp.clsWarnProvider
        Me.topPanel.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabTable.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdTablePagerRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTableColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGraph.SuspendLayout()
        CType(Me.grdGraphSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDescription.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTableHelp.SuspendLayout()
        Me.grpGraphHelp.SuspendLayout()
        CType(Me.warnProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.topPanel.Controls.Add(Me.btnCancel)
        Me.topPanel.Controls.Add(Me.TabControl1)
        Me.topPanel.Location = New System.Drawing.Point(0, 0)
        Me.topPanel.Name = "topPanel"
        Me.topPanel.Size = New System.Drawing.Size(484, 473)
        Me.topPanel.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(381, 447)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "適用せずに戻る"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Controls.Add(Me.tabTable)
        Me.TabControl1.Controls.Add(Me.tabGraph)
        Me.TabControl1.Controls.Add(Me.tabDescription)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(481, 441)
        Me.TabControl1.TabIndex = 6
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.chkFromPath)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(473, 415)
        Me.tabGeneral.TabIndex = 3
        Me.tabGeneral.Text = "一般"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'chkFromPath
        '
        Me.chkFromPath.AutoSize = True
        Me.chkFromPath.Location = New System.Drawing.Point(6, 15)
        Me.chkFromPath.Name = "chkFromPath"
        Me.chkFromPath.Size = New System.Drawing.Size(254, 16)
        Me.chkFromPath.TabIndex = 0
        Me.chkFromPath.Text = "結果データを表示対象の表・グラフのパスとみなす"
        Me.chkFromPath.UseVisualStyleBackColor = True
        '
        'tabTable
        '
        Me.tabTable.Controls.Add(Me.btnLoadColnames)
        Me.tabTable.Controls.Add(Me.GroupBox2)
        Me.tabTable.Controls.Add(Me.lblTableColumn)
        Me.tabTable.Controls.Add(Me.GroupBox1)
        Me.tabTable.Controls.Add(Me.grdTableColumns)
        Me.tabTable.Controls.Add(Me.Label1)
        Me.tabTable.Controls.Add(Me.txtTableTitle)
        Me.tabTable.Controls.Add(Me.chkTableView)
        Me.tabTable.Location = New System.Drawing.Point(4, 22)
        Me.tabTable.Name = "tabTable"
        Me.tabTable.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTable.Size = New System.Drawing.Size(473, 415)
        Me.tabTable.TabIndex = 0
        Me.tabTable.Text = "表設定"
        Me.tabTable.UseVisualStyleBackColor = True
        '
        'btnLoadColnames
        '
        Me.btnLoadColnames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadColnames.Location = New System.Drawing.Point(268, 48)
        Me.btnLoadColnames.Name = "btnLoadColnames"
        Me.btnLoadColnames.Size = New System.Drawing.Size(196, 23)
        Me.btnLoadColnames.TabIndex = 13
        Me.btnLoadColnames.Text = "結果データから列情報を読み込む"
        Me.btnLoadColnames.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtTableGraphbarTitle)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtTableGraphbarWidth)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.chkTableGraphBar)
        Me.GroupBox2.Controls.Add(Me.cmbTableGraphbarColumn)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 206)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 172)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "データバー"
        '
        'txtTableGraphbarTitle
        '
        Me.txtTableGraphbarTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTableGraphbarTitle.Location = New System.Drawing.Point(53, 42)
        Me.txtTableGraphbarTitle.Name = "txtTableGraphbarTitle"
        Me.txtTableGraphbarTitle.Size = New System.Drawing.Size(141, 19)
        Me.txtTableGraphbarTitle.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 12)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "タイトル"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "最大長"
        '
        'txtTableGraphbarWidth
        '
        Me.txtTableGraphbarWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTableGraphbarWidth.Location = New System.Drawing.Point(53, 104)
        Me.txtTableGraphbarWidth.Name = "txtTableGraphbarWidth"
        Me.txtTableGraphbarWidth.Size = New System.Drawing.Size(58, 19)
        Me.txtTableGraphbarWidth.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "対象列"
        '
        'chkTableGraphBar
        '
        Me.chkTableGraphBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkTableGraphBar.AutoSize = True
        Me.chkTableGraphBar.Location = New System.Drawing.Point(6, 18)
        Me.chkTableGraphBar.Name = "chkTableGraphBar"
        Me.chkTableGraphBar.Size = New System.Drawing.Size(124, 16)
        Me.chkTableGraphBar.TabIndex = 3
        Me.chkTableGraphBar.Text = "データバーを表示する"
        Me.chkTableGraphBar.UseVisualStyleBackColor = True
        '
        'cmbTableGraphbarColumn
        '
        Me.cmbTableGraphbarColumn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTableGraphbarColumn.FormattingEnabled = True
        Me.cmbTableGraphbarColumn.Location = New System.Drawing.Point(53, 72)
        Me.cmbTableGraphbarColumn.Name = "cmbTableGraphbarColumn"
        Me.cmbTableGraphbarColumn.Size = New System.Drawing.Size(141, 20)
        Me.cmbTableGraphbarColumn.TabIndex = 5
        '
        'lblTableColumn
        '
        Me.lblTableColumn.BackColor = System.Drawing.Color.Transparent
        Me.lblTableColumn.Location = New System.Drawing.Point(6, 62)
        Me.lblTableColumn.Name = "lblTableColumn"
        Me.lblTableColumn.Size = New System.Drawing.Size(80, 12)
        Me.lblTableColumn.TabIndex = 10
        Me.lblTableColumn.Text = "列設定"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblPagerItemDefault)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.chkTablePager)
        Me.GroupBox1.Controls.Add(Me.grdTablePagerRows)
        Me.GroupBox1.Controls.Add(Me.txtTableRows)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(214, 206)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 172)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "行設定"
        '
        'lblPagerItemDefault
        '
        Me.lblPagerItemDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPagerItemDefault.AutoSize = True
        Me.lblPagerItemDefault.Location = New System.Drawing.Point(139, 28)
        Me.lblPagerItemDefault.Name = "lblPagerItemDefault"
        Me.lblPagerItemDefault.Size = New System.Drawing.Size(55, 12)
        Me.lblPagerItemDefault.TabIndex = 9
        Me.lblPagerItemDefault.Text = "デフォルト="
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 24)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "ページあたりの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "表示行数選択肢"
        '
        'chkTablePager
        '
        Me.chkTablePager.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTablePager.AutoSize = True
        Me.chkTablePager.Location = New System.Drawing.Point(6, 18)
        Me.chkTablePager.Name = "chkTablePager"
        Me.chkTablePager.Size = New System.Drawing.Size(114, 16)
        Me.chkTablePager.TabIndex = 7
        Me.chkTablePager.Text = "ページャを利用する"
        Me.chkTablePager.UseVisualStyleBackColor = True
        '
        'grdTablePagerRows
        '
        Me.grdTablePagerRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTablePagerRows.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTablePagerRows.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ItemSize})
        Me.grdTablePagerRows.Location = New System.Drawing.Point(101, 45)
        Me.grdTablePagerRows.MultiSelect = False
        Me.grdTablePagerRows.Name = "grdTablePagerRows"
        Me.grdTablePagerRows.RowTemplate.Height = 21
        Me.grdTablePagerRows.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdTablePagerRows.Size = New System.Drawing.Size(149, 88)
        Me.grdTablePagerRows.TabIndex = 8
        '
        'ItemSize
        '
        Me.ItemSize.HeaderText = "行数"
        Me.ItemSize.Name = "ItemSize"
        Me.ItemSize.Width = 80
        '
        'txtTableRows
        '
        Me.txtTableRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTableRows.Location = New System.Drawing.Point(101, 142)
        Me.txtTableRows.Name = "txtTableRows"
        Me.txtTableRows.Size = New System.Drawing.Size(149, 19)
        Me.txtTableRows.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 145)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "最大出力行数"
        '
        'grdTableColumns
        '
        Me.grdTableColumns.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTableColumns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTableColumns.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Enable, Me.Colname, Me.Type, Me.Format, Me.Alignment, Me.ColWidth, Me.Renamed})
        Me.grdTableColumns.Location = New System.Drawing.Point(6, 77)
        Me.grdTableColumns.Name = "grdTableColumns"
        Me.grdTableColumns.RowTemplate.Height = 21
        Me.grdTableColumns.Size = New System.Drawing.Size(458, 123)
        Me.grdTableColumns.TabIndex = 2
        '
        'Enable
        '
        Me.Enable.HeaderText = "表示"
        Me.Enable.Name = "Enable"
        Me.Enable.Width = 40
        '
        'Colname
        '
        Me.Colname.HeaderText = "列名"
        Me.Colname.Name = "Colname"
        Me.Colname.Width = 80
        '
        'Type
        '
        Me.Type.HeaderText = "型"
        Me.Type.Name = "Type"
        Me.Type.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Type.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Type.Width = 60
        '
        'Format
        '
        Me.Format.HeaderText = "書式"
        Me.Format.Name = "Format"
        Me.Format.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Format.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Format.Width = 80
        '
        'Alignment
        '
        Me.Alignment.HeaderText = "文字揃え"
        Me.Alignment.Name = "Alignment"
        Me.Alignment.Width = 80
        '
        'ColWidth
        '
        Me.ColWidth.HeaderText = "幅"
        Me.ColWidth.Name = "ColWidth"
        Me.ColWidth.Width = 40
        '
        'Renamed
        '
        Me.Renamed.HeaderText = "表示名"
        Me.Renamed.Name = "Renamed"
        Me.Renamed.Width = 80
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "タイトル"
        '
        'txtTableTitle
        '
        Me.txtTableTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTableTitle.Location = New System.Drawing.Point(51, 28)
        Me.txtTableTitle.Name = "txtTableTitle"
        Me.txtTableTitle.Size = New System.Drawing.Size(197, 19)
        Me.txtTableTitle.TabIndex = 1
        '
        'chkTableView
        '
        Me.chkTableView.AutoSize = True
        Me.chkTableView.Location = New System.Drawing.Point(6, 6)
        Me.chkTableView.Name = "chkTableView"
        Me.chkTableView.Size = New System.Drawing.Size(114, 16)
        Me.chkTableView.TabIndex = 0
        Me.chkTableView.Text = "テーブルを表示する"
        Me.chkTableView.UseVisualStyleBackColor = True
        '
        'tabGraph
        '
        Me.tabGraph.Controls.Add(Me.lblGraphSize)
        Me.tabGraph.Controls.Add(Me.grdGraphSize)
        Me.tabGraph.Controls.Add(Me.btnGV2)
        Me.tabGraph.Controls.Add(Me.Label9)
        Me.tabGraph.Controls.Add(Me.cmbGraphType)
        Me.tabGraph.Controls.Add(Me.txtGraphTitle)
        Me.tabGraph.Controls.Add(Me.Label8)
        Me.tabGraph.Controls.Add(Me.chkGraphView)
        Me.tabGraph.Location = New System.Drawing.Point(4, 22)
        Me.tabGraph.Name = "tabGraph"
        Me.tabGraph.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGraph.Size = New System.Drawing.Size(473, 415)
        Me.tabGraph.TabIndex = 1
        Me.tabGraph.Text = "グラフ設定"
        Me.tabGraph.UseVisualStyleBackColor = True
        '
        'lblGraphSize
        '
        Me.lblGraphSize.BackColor = System.Drawing.Color.Transparent
        Me.lblGraphSize.Location = New System.Drawing.Point(6, 72)
        Me.lblGraphSize.Name = "lblGraphSize"
        Me.lblGraphSize.Size = New System.Drawing.Size(70, 12)
        Me.lblGraphSize.TabIndex = 13
        Me.lblGraphSize.Text = "グラフサイズ"
        '
        'grdGraphSize
        '
        Me.grdGraphSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdGraphSize.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGraphSize.Location = New System.Drawing.Point(6, 87)
        Me.grdGraphSize.Name = "grdGraphSize"
        Me.grdGraphSize.RowTemplate.Height = 21
        Me.grdGraphSize.Size = New System.Drawing.Size(447, 150)
        Me.grdGraphSize.TabIndex = 12
        '
        'btnGV2
        '
        Me.btnGV2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGV2.Location = New System.Drawing.Point(6, 28)
        Me.btnGV2.Name = "btnGV2"
        Me.btnGV2.Size = New System.Drawing.Size(447, 23)
        Me.btnGV2.TabIndex = 11
        Me.btnGV2.Text = "グラフ設定ツールを起動する"
        Me.btnGV2.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 385)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "グラフ種別"
        Me.Label9.Visible = False
        '
        'cmbGraphType
        '
        Me.cmbGraphType.FormattingEnabled = True
        Me.cmbGraphType.Location = New System.Drawing.Point(64, 382)
        Me.cmbGraphType.Name = "cmbGraphType"
        Me.cmbGraphType.Size = New System.Drawing.Size(121, 20)
        Me.cmbGraphType.TabIndex = 2
        Me.cmbGraphType.Visible = False
        '
        'txtGraphTitle
        '
        Me.txtGraphTitle.Location = New System.Drawing.Point(64, 344)
        Me.txtGraphTitle.Name = "txtGraphTitle"
        Me.txtGraphTitle.Size = New System.Drawing.Size(198, 19)
        Me.txtGraphTitle.TabIndex = 1
        Me.txtGraphTitle.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 347)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 12)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "タイトル"
        Me.Label8.Visible = False
        '
        'chkGraphView
        '
        Me.chkGraphView.AutoSize = True
        Me.chkGraphView.Location = New System.Drawing.Point(6, 6)
        Me.chkGraphView.Name = "chkGraphView"
        Me.chkGraphView.Size = New System.Drawing.Size(101, 16)
        Me.chkGraphView.TabIndex = 0
        Me.chkGraphView.Text = "グラフを表示する"
        Me.chkGraphView.UseVisualStyleBackColor = True
        '
        'tabDescription
        '
        Me.tabDescription.Controls.Add(Me.SplitContainer1)
        Me.tabDescription.Controls.Add(Me.rdoUseSameHelp)
        Me.tabDescription.Controls.Add(Me.rdoUseIndivisualHelp)
        Me.tabDescription.Controls.Add(Me.rdoHelpDisable)
        Me.tabDescription.Location = New System.Drawing.Point(4, 22)
        Me.tabDescription.Name = "tabDescription"
        Me.tabDescription.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDescription.Size = New System.Drawing.Size(473, 415)
        Me.tabDescription.TabIndex = 2
        Me.tabDescription.Text = "説明"
        Me.tabDescription.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 72)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpTableHelp)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpGraphHelp)
        Me.SplitContainer1.Size = New System.Drawing.Size(458, 306)
        Me.SplitContainer1.SplitterDistance = 152
        Me.SplitContainer1.TabIndex = 7
        '
        'txtTableHelp
        '
        Me.txtTableHelp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTableHelp.Location = New System.Drawing.Point(63, 11)
        Me.txtTableHelp.Multiline = True
        Me.txtTableHelp.Name = "txtTableHelp"
        Me.txtTableHelp.Size = New System.Drawing.Size(395, 113)
        Me.txtTableHelp.TabIndex = 0
        '
        'txtGraphHelp
        '
        Me.txtGraphHelp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGraphHelp.Location = New System.Drawing.Point(59, 10)
        Me.txtGraphHelp.Multiline = True
        Me.txtGraphHelp.Name = "txtGraphHelp"
        Me.txtGraphHelp.Size = New System.Drawing.Size(393, 112)
        Me.txtGraphHelp.TabIndex = 6
        '
        'rdoUseSameHelp
        '
        Me.rdoUseSameHelp.AutoSize = True
        Me.rdoUseSameHelp.Location = New System.Drawing.Point(6, 28)
        Me.rdoUseSameHelp.Name = "rdoUseSameHelp"
        Me.rdoUseSameHelp.Size = New System.Drawing.Size(114, 16)
        Me.rdoUseSameHelp.TabIndex = 3
        Me.rdoUseSameHelp.Text = "共通の説明を表示"
        Me.rdoUseSameHelp.UseVisualStyleBackColor = True
        '
        'rdoUseIndivisualHelp
        '
        Me.rdoUseIndivisualHelp.AutoSize = True
        Me.rdoUseIndivisualHelp.Location = New System.Drawing.Point(6, 50)
        Me.rdoUseIndivisualHelp.Name = "rdoUseIndivisualHelp"
        Me.rdoUseIndivisualHelp.Size = New System.Drawing.Size(114, 16)
        Me.rdoUseIndivisualHelp.TabIndex = 2
        Me.rdoUseIndivisualHelp.Text = "個別の説明を表示"
        Me.rdoUseIndivisualHelp.UseVisualStyleBackColor = True
        '
        'rdoHelpDisable
        '
        Me.rdoHelpDisable.AutoSize = True
        Me.rdoHelpDisable.Checked = True
        Me.rdoHelpDisable.Location = New System.Drawing.Point(6, 6)
        Me.rdoHelpDisable.Name = "rdoHelpDisable"
        Me.rdoHelpDisable.Size = New System.Drawing.Size(109, 16)
        Me.rdoHelpDisable.TabIndex = 1
        Me.rdoHelpDisable.TabStop = True
        Me.rdoHelpDisable.Text = "説明を表示しない"
        Me.rdoHelpDisable.UseVisualStyleBackColor = True
        '
        'errProvider
        '
        Me.errProvider.ContainerControl = Me
        '
        'grpTableHelp
        '
        Me.grpTableHelp.Controls.Add(Me.rdoShowTableHelpInline)
        Me.grpTableHelp.Controls.Add(Me.rdoShowTableHelpPopup)
        Me.grpTableHelp.Controls.Add(Me.txtTableHelp)
        Me.grpTableHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpTableHelp.Location = New System.Drawing.Point(0, 0)
        Me.grpTableHelp.Name = "grpTableHelp"
        Me.grpTableHelp.Size = New System.Drawing.Size(458, 152)
        Me.grpTableHelp.TabIndex = 0
        Me.grpTableHelp.TabStop = False
        Me.grpTableHelp.Text = "表の説明"
        '
        'grpGraphHelp
        '
        Me.grpGraphHelp.Controls.Add(Me.rdoShowGraphHelpInline)
        Me.grpGraphHelp.Controls.Add(Me.rdoShowGraphHelpPopup)
        Me.grpGraphHelp.Controls.Add(Me.txtGraphHelp)
        Me.grpGraphHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGraphHelp.Location = New System.Drawing.Point(0, 0)
        Me.grpGraphHelp.Name = "grpGraphHelp"
        Me.grpGraphHelp.Size = New System.Drawing.Size(458, 150)
        Me.grpGraphHelp.TabIndex = 0
        Me.grpGraphHelp.TabStop = False
        Me.grpGraphHelp.Text = "グラフの説明"
        '
        'rdoShowTableHelpPopup
        '
        Me.rdoShowTableHelpPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowTableHelpPopup.AutoSize = True
        Me.rdoShowTableHelpPopup.Location = New System.Drawing.Point(63, 130)
        Me.rdoShowTableHelpPopup.Name = "rdoShowTableHelpPopup"
        Me.rdoShowTableHelpPopup.Size = New System.Drawing.Size(162, 16)
        Me.rdoShowTableHelpPopup.TabIndex = 1
        Me.rdoShowTableHelpPopup.TabStop = True
        Me.rdoShowTableHelpPopup.Text = "ツールチップでポップアップ表示"
        Me.rdoShowTableHelpPopup.UseVisualStyleBackColor = True
        '
        'rdoShowTableHelpInline
        '
        Me.rdoShowTableHelpInline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowTableHelpInline.AutoSize = True
        Me.rdoShowTableHelpInline.Location = New System.Drawing.Point(231, 130)
        Me.rdoShowTableHelpInline.Name = "rdoShowTableHelpInline"
        Me.rdoShowTableHelpInline.Size = New System.Drawing.Size(101, 16)
        Me.rdoShowTableHelpInline.TabIndex = 2
        Me.rdoShowTableHelpInline.TabStop = True
        Me.rdoShowTableHelpInline.Text = "インラインで表示"
        Me.rdoShowTableHelpInline.UseVisualStyleBackColor = True
        '
        'rdoShowGraphHelpPopup
        '
        Me.rdoShowGraphHelpPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowGraphHelpPopup.AutoSize = True
        Me.rdoShowGraphHelpPopup.Location = New System.Drawing.Point(59, 128)
        Me.rdoShowGraphHelpPopup.Name = "rdoShowGraphHelpPopup"
        Me.rdoShowGraphHelpPopup.Size = New System.Drawing.Size(162, 16)
        Me.rdoShowGraphHelpPopup.TabIndex = 8
        Me.rdoShowGraphHelpPopup.TabStop = True
        Me.rdoShowGraphHelpPopup.Text = "ツールチップでポップアップ表示"
        Me.rdoShowGraphHelpPopup.UseVisualStyleBackColor = True
        '
        'rdoShowGraphHelpInline
        '
        Me.rdoShowGraphHelpInline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowGraphHelpInline.AutoSize = True
        Me.rdoShowGraphHelpInline.Location = New System.Drawing.Point(231, 128)
        Me.rdoShowGraphHelpInline.Name = "rdoShowGraphHelpInline"
        Me.rdoShowGraphHelpInline.Size = New System.Drawing.Size(101, 16)
        Me.rdoShowGraphHelpInline.TabIndex = 9
        Me.rdoShowGraphHelpInline.TabStop = True
        Me.rdoShowGraphHelpInline.Text = "インラインで表示"
        Me.rdoShowGraphHelpInline.UseVisualStyleBackColor = True
        '
        'warnProvider
        '
        Me.warnProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.warnProvider.ContainerControl = Me
        Me.warnProvider.Icon = CType(resources.GetObject("warnProvider.Icon"), System.Drawing.Icon)
        '
        'frmResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 480)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmResult"
        Me.Text = "frmResult"
        Me.topPanel.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.tabTable.ResumeLayout(False)
        Me.tabTable.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.grdTablePagerRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTableColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGraph.ResumeLayout(False)
        Me.tabGraph.PerformLayout()
        CType(Me.grdGraphSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDescription.ResumeLayout(False)
        Me.tabDescription.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTableHelp.ResumeLayout(False)
        Me.grpTableHelp.PerformLayout()
        Me.grpGraphHelp.ResumeLayout(False)
        Me.grpGraphHelp.PerformLayout()
        CType(Me.warnProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabTable As System.Windows.Forms.TabPage
    Friend WithEvents tabGraph As System.Windows.Forms.TabPage
    Friend WithEvents chkTableView As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTableTitle As System.Windows.Forms.TextBox
    Friend WithEvents chkTableGraphBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkTablePager As System.Windows.Forms.CheckBox
    Friend WithEvents txtTableRows As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grdTablePagerRows As System.Windows.Forms.DataGridView
    Friend WithEvents grdTableColumns As System.Windows.Forms.DataGridView
    Friend WithEvents cmbTableGraphbarColumn As System.Windows.Forms.ComboBox
    Friend WithEvents lblTableColumn As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTableGraphbarTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTableGraphbarWidth As System.Windows.Forms.TextBox
    Friend WithEvents lblPagerItemDefault As System.Windows.Forms.Label
    Friend WithEvents ItemSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkGraphView As System.Windows.Forms.CheckBox
    Friend WithEvents Enable As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Colname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Format As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Alignment As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColWidth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Renamed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtGraphTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbGraphType As System.Windows.Forms.ComboBox
    Friend WithEvents tabDescription As System.Windows.Forms.TabPage
    Friend WithEvents rdoHelpDisable As System.Windows.Forms.RadioButton
    Friend WithEvents txtTableHelp As System.Windows.Forms.TextBox
    Friend WithEvents rdoUseSameHelp As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUseIndivisualHelp As System.Windows.Forms.RadioButton
    Friend WithEvents txtGraphHelp As System.Windows.Forms.TextBox
    Friend WithEvents btnGV2 As System.Windows.Forms.Button
    Friend WithEvents lblGraphSize As System.Windows.Forms.Label
    Friend WithEvents grdGraphSize As System.Windows.Forms.DataGridView
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnLoadColnames As System.Windows.Forms.Button
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkFromPath As System.Windows.Forms.CheckBox
    Friend WithEvents warnProvider As prjVMXGuiApp.clsWarnProvider
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpTableHelp As System.Windows.Forms.GroupBox
    Friend WithEvents grpGraphHelp As System.Windows.Forms.GroupBox
    Friend WithEvents rdoShowTableHelpInline As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowTableHelpPopup As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowGraphHelpInline As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowGraphHelpPopup As System.Windows.Forms.RadioButton
End Class
