Partial Class frmParam
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParam))
        Me.topPanel = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tbParam = New System.Windows.Forms.TabControl
        Me.tbGeneral = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.txtSelectFilePattern = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.btnFileSelectOpenFolderDialog = New System.Windows.Forms.Button
        Me.txtSelectTargetFolder = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.cmbSelectTargetFolder = New System.Windows.Forms.ComboBox
        Me.chkSelectFile = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkMin = New System.Windows.Forms.CheckBox
        Me.chkMax = New System.Windows.Forms.CheckBox
        Me.cmbDataType = New System.Windows.Forms.ComboBox
        Me.txtMax = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMin = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbControl = New System.Windows.Forms.ComboBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbDefault = New System.Windows.Forms.TabPage
        Me.btnDefaultInputColname = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.cmbDefaultInputVarname = New System.Windows.Forms.ComboBox
        Me.cmbDefaultStatic = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmbDefaultColname = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDefaultRows = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.rdoDefaultEnd = New System.Windows.Forms.RadioButton
        Me.rdoDefaultBegin = New System.Windows.Forms.RadioButton
        Me.btnDefaultOpenFileDialog = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDefaultServerFilePath = New System.Windows.Forms.TextBox
        Me.cmbDefaultVarName = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdoDefaultThisIcon = New System.Windows.Forms.RadioButton
        Me.rdoDefaultOtherIcon = New System.Windows.Forms.RadioButton
        Me.btnDefaultOpenFolderDialog = New System.Windows.Forms.Button
        Me.rdoDefaultServerFile = New System.Windows.Forms.RadioButton
        Me.cmbDefaultIconName = New System.Windows.Forms.ComboBox
        Me.txtDefaultProjectPath = New System.Windows.Forms.TextBox
        Me.rdoDefaultIcon = New System.Windows.Forms.RadioButton
        Me.rdoDefaultStatic = New System.Windows.Forms.RadioButton
        Me.tbChoice = New System.Windows.Forms.TabPage
        Me.btnChoiceInputColname = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.cmbChoiceInputVarname = New System.Windows.Forms.ComboBox
        Me.grdChoice = New System.Windows.Forms.DataGridView
        Me.ChoiceItem = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rdoChoiceAll = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.cmbChoiceColname = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtChoiceRows = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.rdoChoiceEnd = New System.Windows.Forms.RadioButton
        Me.rdoChoiceBegin = New System.Windows.Forms.RadioButton
        Me.btnChoiceOpenFileDialog = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtChoiceServerFilePath = New System.Windows.Forms.TextBox
        Me.cmbChoiceVarname = New System.Windows.Forms.ComboBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rdoChoiceThisIcon = New System.Windows.Forms.RadioButton
        Me.rdoChoiceOtherIcon = New System.Windows.Forms.RadioButton
        Me.btnChoiceOpenFolderDialog = New System.Windows.Forms.Button
        Me.cmbChoiceIconName = New System.Windows.Forms.ComboBox
        Me.rdoChoiceServerFile = New System.Windows.Forms.RadioButton
        Me.txtChoiceProjectPath = New System.Windows.Forms.TextBox
        Me.rdoChoiceIcon = New System.Windows.Forms.RadioButton
        Me.rdoChoiceStatic = New System.Windows.Forms.RadioButton
        Me.tbHelp = New System.Windows.Forms.TabPage
        Me.rdoShowHelpInline = New System.Windows.Forms.RadioButton
        Me.rdoShowHelpPopup = New System.Windows.Forms.RadioButton
        Me.txtHelp = New System.Windows.Forms.TextBox
        Me.chkHelpDisable = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.Button3 = New System.Windows.Forms.Button
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.RadioButton10 = New System.Windows.Forms.RadioButton
        Me.dlgFolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.warnProvider = New prjVMXGuiApp.clsWarnProvider
        Me.topPanel.SuspendLayout()
        Me.tbParam.SuspendLayout()
        Me.tbGeneral.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tbDefault.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tbChoice.SuspendLayout()
        CType(Me.grdChoice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tbHelp.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.warnProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.topPanel.Controls.Add(Me.btnCancel)
        Me.topPanel.Controls.Add(Me.tbParam)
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
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "適用せずに戻る"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tbParam
        '
        Me.tbParam.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbParam.Controls.Add(Me.tbGeneral)
        Me.tbParam.Controls.Add(Me.tbDefault)
        Me.tbParam.Controls.Add(Me.tbChoice)
        Me.tbParam.Controls.Add(Me.tbHelp)
        Me.tbParam.Location = New System.Drawing.Point(3, 3)
        Me.tbParam.Name = "tbParam"
        Me.tbParam.SelectedIndex = 0
        Me.tbParam.Size = New System.Drawing.Size(481, 441)
        Me.tbParam.TabIndex = 0
        '
        'tbGeneral
        '
        Me.tbGeneral.Controls.Add(Me.GroupBox5)
        Me.tbGeneral.Controls.Add(Me.GroupBox1)
        Me.tbGeneral.Controls.Add(Me.Label2)
        Me.tbGeneral.Controls.Add(Me.cmbControl)
        Me.tbGeneral.Controls.Add(Me.txtLabel)
        Me.tbGeneral.Controls.Add(Me.Label1)
        Me.tbGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tbGeneral.Name = "tbGeneral"
        Me.tbGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGeneral.Size = New System.Drawing.Size(473, 415)
        Me.tbGeneral.TabIndex = 0
        Me.tbGeneral.Text = "一般"
        Me.tbGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.txtSelectFilePattern)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.btnFileSelectOpenFolderDialog)
        Me.GroupBox5.Controls.Add(Me.txtSelectTargetFolder)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.cmbSelectTargetFolder)
        Me.GroupBox5.Controls.Add(Me.chkSelectFile)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 192)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(460, 147)
        Me.GroupBox5.TabIndex = 102
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "ファイル・フォルダ選択"
        '
        'txtSelectFilePattern
        '
        Me.txtSelectFilePattern.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectFilePattern.Location = New System.Drawing.Point(60, 98)
        Me.txtSelectFilePattern.Name = "txtSelectFilePattern"
        Me.txtSelectFilePattern.Size = New System.Drawing.Size(107, 19)
        Me.txtSelectFilePattern.TabIndex = 107
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 101)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(48, 12)
        Me.Label25.TabIndex = 106
        Me.Label25.Text = "フィルター"
        '
        'btnFileSelectOpenFolderDialog
        '
        Me.btnFileSelectOpenFolderDialog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileSelectOpenFolderDialog.Location = New System.Drawing.Point(388, 64)
        Me.btnFileSelectOpenFolderDialog.Name = "btnFileSelectOpenFolderDialog"
        Me.btnFileSelectOpenFolderDialog.Size = New System.Drawing.Size(66, 23)
        Me.btnFileSelectOpenFolderDialog.TabIndex = 105
        Me.btnFileSelectOpenFolderDialog.Text = "参照"
        Me.btnFileSelectOpenFolderDialog.UseVisualStyleBackColor = True
        '
        'txtSelectTargetFolder
        '
        Me.txtSelectTargetFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectTargetFolder.Location = New System.Drawing.Point(60, 66)
        Me.txtSelectTargetFolder.Name = "txtSelectTargetFolder"
        Me.txtSelectTargetFolder.Size = New System.Drawing.Size(322, 19)
        Me.txtSelectTargetFolder.TabIndex = 104
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(5, 43)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(29, 12)
        Me.Label24.TabIndex = 103
        Me.Label24.Text = "対象"
        '
        'cmbSelectTargetFolder
        '
        Me.cmbSelectTargetFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSelectTargetFolder.FormattingEnabled = True
        Me.cmbSelectTargetFolder.Location = New System.Drawing.Point(60, 40)
        Me.cmbSelectTargetFolder.Name = "cmbSelectTargetFolder"
        Me.cmbSelectTargetFolder.Size = New System.Drawing.Size(128, 20)
        Me.cmbSelectTargetFolder.TabIndex = 102
        '
        'chkSelectFile
        '
        Me.chkSelectFile.AutoSize = True
        Me.chkSelectFile.Location = New System.Drawing.Point(7, 18)
        Me.chkSelectFile.Name = "chkSelectFile"
        Me.chkSelectFile.Size = New System.Drawing.Size(232, 16)
        Me.chkSelectFile.TabIndex = 101
        Me.chkSelectFile.Text = "指定フォルダ内のファイル・フォルダを選択する"
        Me.chkSelectFile.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkMin)
        Me.GroupBox1.Controls.Add(Me.chkMax)
        Me.GroupBox1.Controls.Add(Me.cmbDataType)
        Me.GroupBox1.Controls.Add(Me.txtMax)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtMin)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 79)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(461, 107)
        Me.GroupBox1.TabIndex = 100
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "バリデーション"
        '
        'chkMin
        '
        Me.chkMin.AutoSize = True
        Me.chkMin.Location = New System.Drawing.Point(8, 69)
        Me.chkMin.Name = "chkMin"
        Me.chkMin.Size = New System.Drawing.Size(84, 16)
        Me.chkMin.TabIndex = 102
        Me.chkMin.Text = "選択数最小"
        Me.chkMin.UseVisualStyleBackColor = True
        '
        'chkMax
        '
        Me.chkMax.AutoSize = True
        Me.chkMax.Location = New System.Drawing.Point(8, 47)
        Me.chkMax.Name = "chkMax"
        Me.chkMax.Size = New System.Drawing.Size(84, 16)
        Me.chkMax.TabIndex = 101
        Me.chkMax.Text = "選択数最大"
        Me.chkMax.UseVisualStyleBackColor = True
        '
        'cmbDataType
        '
        Me.cmbDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataType.FormattingEnabled = True
        Me.cmbDataType.Location = New System.Drawing.Point(96, 18)
        Me.cmbDataType.Name = "cmbDataType"
        Me.cmbDataType.Size = New System.Drawing.Size(133, 20)
        Me.cmbDataType.TabIndex = 2
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(96, 44)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(133, 19)
        Me.txtMax.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 12)
        Me.Label3.TabIndex = 100
        Me.Label3.Text = "データの型"
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(96, 69)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(133, 19)
        Me.txtMin.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 100
        Me.Label2.Text = "コントロール"
        '
        'cmbControl
        '
        Me.cmbControl.FormattingEnabled = True
        Me.cmbControl.Location = New System.Drawing.Point(101, 53)
        Me.cmbControl.Name = "cmbControl"
        Me.cmbControl.Size = New System.Drawing.Size(133, 20)
        Me.cmbControl.TabIndex = 1
        '
        'txtLabel
        '
        Me.txtLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLabel.Location = New System.Drawing.Point(101, 28)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(140, 19)
        Me.txtLabel.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 12)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "ラベル"
        '
        'tbDefault
        '
        Me.tbDefault.Controls.Add(Me.btnDefaultInputColname)
        Me.tbDefault.Controls.Add(Me.Label23)
        Me.tbDefault.Controls.Add(Me.cmbDefaultInputVarname)
        Me.tbDefault.Controls.Add(Me.cmbDefaultStatic)
        Me.tbDefault.Controls.Add(Me.GroupBox2)
        Me.tbDefault.Controls.Add(Me.btnDefaultOpenFileDialog)
        Me.tbDefault.Controls.Add(Me.Label6)
        Me.tbDefault.Controls.Add(Me.Label5)
        Me.tbDefault.Controls.Add(Me.Label4)
        Me.tbDefault.Controls.Add(Me.txtDefaultServerFilePath)
        Me.tbDefault.Controls.Add(Me.cmbDefaultVarName)
        Me.tbDefault.Controls.Add(Me.Panel1)
        Me.tbDefault.Controls.Add(Me.btnDefaultOpenFolderDialog)
        Me.tbDefault.Controls.Add(Me.rdoDefaultServerFile)
        Me.tbDefault.Controls.Add(Me.cmbDefaultIconName)
        Me.tbDefault.Controls.Add(Me.txtDefaultProjectPath)
        Me.tbDefault.Controls.Add(Me.rdoDefaultIcon)
        Me.tbDefault.Controls.Add(Me.rdoDefaultStatic)
        Me.tbDefault.Location = New System.Drawing.Point(4, 22)
        Me.tbDefault.Name = "tbDefault"
        Me.tbDefault.Padding = New System.Windows.Forms.Padding(3)
        Me.tbDefault.Size = New System.Drawing.Size(473, 415)
        Me.tbDefault.TabIndex = 1
        Me.tbDefault.Text = "デフォルト値設定"
        Me.tbDefault.UseVisualStyleBackColor = True
        '
        'btnDefaultInputColname
        '
        Me.btnDefaultInputColname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDefaultInputColname.Location = New System.Drawing.Point(261, 53)
        Me.btnDefaultInputColname.Name = "btnDefaultInputColname"
        Me.btnDefaultInputColname.Size = New System.Drawing.Size(172, 23)
        Me.btnDefaultInputColname.TabIndex = 39
        Me.btnDefaultInputColname.Text = "入力変数の列名を読み込む"
        Me.btnDefaultInputColname.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(190, 30)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(65, 12)
        Me.Label23.TabIndex = 38
        Me.Label23.Text = "入力変数名"
        '
        'cmbDefaultInputVarname
        '
        Me.cmbDefaultInputVarname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDefaultInputVarname.FormattingEnabled = True
        Me.cmbDefaultInputVarname.Location = New System.Drawing.Point(261, 27)
        Me.cmbDefaultInputVarname.Name = "cmbDefaultInputVarname"
        Me.cmbDefaultInputVarname.Size = New System.Drawing.Size(199, 20)
        Me.cmbDefaultInputVarname.TabIndex = 37
        '
        'cmbDefaultStatic
        '
        Me.cmbDefaultStatic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDefaultStatic.FormattingEnabled = True
        Me.cmbDefaultStatic.Location = New System.Drawing.Point(21, 42)
        Me.cmbDefaultStatic.Name = "cmbDefaultStatic"
        Me.cmbDefaultStatic.Size = New System.Drawing.Size(128, 20)
        Me.cmbDefaultStatic.TabIndex = 18
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.cmbDefaultColname)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtDefaultRows)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.rdoDefaultEnd)
        Me.GroupBox2.Controls.Add(Me.rdoDefaultBegin)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 285)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(451, 87)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "値の取得方法"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "対象列"
        '
        'cmbDefaultColname
        '
        Me.cmbDefaultColname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDefaultColname.FormattingEnabled = True
        Me.cmbDefaultColname.Location = New System.Drawing.Point(65, 27)
        Me.cmbDefaultColname.Name = "cmbDefaultColname"
        Me.cmbDefaultColname.Size = New System.Drawing.Size(132, 20)
        Me.cmbDefaultColname.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(394, 33)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "行目"
        '
        'txtDefaultRows
        '
        Me.txtDefaultRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultRows.Location = New System.Drawing.Point(334, 30)
        Me.txtDefaultRows.Name = "txtDefaultRows"
        Me.txtDefaultRows.Size = New System.Drawing.Size(54, 19)
        Me.txtDefaultRows.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(305, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 12)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "から"
        '
        'rdoDefaultEnd
        '
        Me.rdoDefaultEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoDefaultEnd.AutoSize = True
        Me.rdoDefaultEnd.Location = New System.Drawing.Point(252, 43)
        Me.rdoDefaultEnd.Name = "rdoDefaultEnd"
        Me.rdoDefaultEnd.Size = New System.Drawing.Size(47, 16)
        Me.rdoDefaultEnd.TabIndex = 1
        Me.rdoDefaultEnd.TabStop = True
        Me.rdoDefaultEnd.Text = "末尾"
        Me.rdoDefaultEnd.UseVisualStyleBackColor = True
        '
        'rdoDefaultBegin
        '
        Me.rdoDefaultBegin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoDefaultBegin.AutoSize = True
        Me.rdoDefaultBegin.Location = New System.Drawing.Point(252, 20)
        Me.rdoDefaultBegin.Name = "rdoDefaultBegin"
        Me.rdoDefaultBegin.Size = New System.Drawing.Size(47, 16)
        Me.rdoDefaultBegin.TabIndex = 0
        Me.rdoDefaultBegin.TabStop = True
        Me.rdoDefaultBegin.Text = "先頭"
        Me.rdoDefaultBegin.UseVisualStyleBackColor = True
        '
        'btnDefaultOpenFileDialog
        '
        Me.btnDefaultOpenFileDialog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDefaultOpenFileDialog.Location = New System.Drawing.Point(394, 256)
        Me.btnDefaultOpenFileDialog.Name = "btnDefaultOpenFileDialog"
        Me.btnDefaultOpenFileDialog.Size = New System.Drawing.Size(66, 23)
        Me.btnDefaultOpenFileDialog.TabIndex = 16
        Me.btnDefaultOpenFileDialog.Text = "参照"
        Me.btnDefaultOpenFileDialog.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 213)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "変数名"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 187)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 12)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "アイコン"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 12)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "プロジェクト"
        '
        'txtDefaultServerFilePath
        '
        Me.txtDefaultServerFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultServerFilePath.Location = New System.Drawing.Point(18, 258)
        Me.txtDefaultServerFilePath.Name = "txtDefaultServerFilePath"
        Me.txtDefaultServerFilePath.Size = New System.Drawing.Size(370, 19)
        Me.txtDefaultServerFilePath.TabIndex = 12
        '
        'cmbDefaultVarName
        '
        Me.cmbDefaultVarName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDefaultVarName.FormattingEnabled = True
        Me.cmbDefaultVarName.Location = New System.Drawing.Point(79, 210)
        Me.cmbDefaultVarName.Name = "cmbDefaultVarName"
        Me.cmbDefaultVarName.Size = New System.Drawing.Size(121, 20)
        Me.cmbDefaultVarName.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.rdoDefaultThisIcon)
        Me.Panel1.Controls.Add(Me.rdoDefaultOtherIcon)
        Me.Panel1.Location = New System.Drawing.Point(16, 111)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(433, 36)
        Me.Panel1.TabIndex = 10
        '
        'rdoDefaultThisIcon
        '
        Me.rdoDefaultThisIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoDefaultThisIcon.AutoSize = True
        Me.rdoDefaultThisIcon.Checked = True
        Me.rdoDefaultThisIcon.Location = New System.Drawing.Point(234, 10)
        Me.rdoDefaultThisIcon.Name = "rdoDefaultThisIcon"
        Me.rdoDefaultThisIcon.Size = New System.Drawing.Size(120, 16)
        Me.rdoDefaultThisIcon.TabIndex = 2
        Me.rdoDefaultThisIcon.TabStop = True
        Me.rdoDefaultThisIcon.Text = "アイコンの入力データ"
        Me.rdoDefaultThisIcon.UseVisualStyleBackColor = True
        '
        'rdoDefaultOtherIcon
        '
        Me.rdoDefaultOtherIcon.AutoSize = True
        Me.rdoDefaultOtherIcon.Location = New System.Drawing.Point(20, 10)
        Me.rdoDefaultOtherIcon.Name = "rdoDefaultOtherIcon"
        Me.rdoDefaultOtherIcon.Size = New System.Drawing.Size(142, 16)
        Me.rdoDefaultOtherIcon.TabIndex = 1
        Me.rdoDefaultOtherIcon.TabStop = True
        Me.rdoDefaultOtherIcon.Text = "他のアイコンの出力データ"
        Me.rdoDefaultOtherIcon.UseVisualStyleBackColor = True
        '
        'btnDefaultOpenFolderDialog
        '
        Me.btnDefaultOpenFolderDialog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDefaultOpenFolderDialog.Location = New System.Drawing.Point(394, 155)
        Me.btnDefaultOpenFolderDialog.Name = "btnDefaultOpenFolderDialog"
        Me.btnDefaultOpenFolderDialog.Size = New System.Drawing.Size(66, 23)
        Me.btnDefaultOpenFolderDialog.TabIndex = 9
        Me.btnDefaultOpenFolderDialog.Text = "参照"
        Me.btnDefaultOpenFolderDialog.UseVisualStyleBackColor = True
        '
        'rdoDefaultServerFile
        '
        Me.rdoDefaultServerFile.AutoSize = True
        Me.rdoDefaultServerFile.Location = New System.Drawing.Point(5, 236)
        Me.rdoDefaultServerFile.Name = "rdoDefaultServerFile"
        Me.rdoDefaultServerFile.Size = New System.Drawing.Size(245, 16)
        Me.rdoDefaultServerFile.TabIndex = 5
        Me.rdoDefaultServerFile.Text = "サーバー上のファイルからデフォルト値を指定する"
        Me.rdoDefaultServerFile.UseVisualStyleBackColor = True
        '
        'cmbDefaultIconName
        '
        Me.cmbDefaultIconName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDefaultIconName.FormattingEnabled = True
        Me.cmbDefaultIconName.Location = New System.Drawing.Point(79, 184)
        Me.cmbDefaultIconName.Name = "cmbDefaultIconName"
        Me.cmbDefaultIconName.Size = New System.Drawing.Size(121, 20)
        Me.cmbDefaultIconName.TabIndex = 4
        '
        'txtDefaultProjectPath
        '
        Me.txtDefaultProjectPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultProjectPath.Location = New System.Drawing.Point(79, 157)
        Me.txtDefaultProjectPath.Name = "txtDefaultProjectPath"
        Me.txtDefaultProjectPath.Size = New System.Drawing.Size(309, 19)
        Me.txtDefaultProjectPath.TabIndex = 3
        '
        'rdoDefaultIcon
        '
        Me.rdoDefaultIcon.AutoSize = True
        Me.rdoDefaultIcon.Location = New System.Drawing.Point(6, 89)
        Me.rdoDefaultIcon.Name = "rdoDefaultIcon"
        Me.rdoDefaultIcon.Size = New System.Drawing.Size(282, 16)
        Me.rdoDefaultIcon.TabIndex = 1
        Me.rdoDefaultIcon.Text = "アイコンの入力／出力データからデフォルト値を指定する"
        Me.rdoDefaultIcon.UseVisualStyleBackColor = True
        '
        'rdoDefaultStatic
        '
        Me.rdoDefaultStatic.AutoSize = True
        Me.rdoDefaultStatic.Checked = True
        Me.rdoDefaultStatic.Location = New System.Drawing.Point(6, 6)
        Me.rdoDefaultStatic.Name = "rdoDefaultStatic"
        Me.rdoDefaultStatic.Size = New System.Drawing.Size(203, 16)
        Me.rdoDefaultStatic.TabIndex = 0
        Me.rdoDefaultStatic.TabStop = True
        Me.rdoDefaultStatic.Text = "固定の値をデフォルト値として指定する"
        Me.rdoDefaultStatic.UseVisualStyleBackColor = True
        '
        'tbChoice
        '
        Me.tbChoice.Controls.Add(Me.btnChoiceInputColname)
        Me.tbChoice.Controls.Add(Me.Label22)
        Me.tbChoice.Controls.Add(Me.cmbChoiceInputVarname)
        Me.tbChoice.Controls.Add(Me.grdChoice)
        Me.tbChoice.Controls.Add(Me.GroupBox4)
        Me.tbChoice.Controls.Add(Me.btnChoiceOpenFileDialog)
        Me.tbChoice.Controls.Add(Me.Label19)
        Me.tbChoice.Controls.Add(Me.Label20)
        Me.tbChoice.Controls.Add(Me.Label21)
        Me.tbChoice.Controls.Add(Me.txtChoiceServerFilePath)
        Me.tbChoice.Controls.Add(Me.cmbChoiceVarname)
        Me.tbChoice.Controls.Add(Me.Panel3)
        Me.tbChoice.Controls.Add(Me.btnChoiceOpenFolderDialog)
        Me.tbChoice.Controls.Add(Me.cmbChoiceIconName)
        Me.tbChoice.Controls.Add(Me.rdoChoiceServerFile)
        Me.tbChoice.Controls.Add(Me.txtChoiceProjectPath)
        Me.tbChoice.Controls.Add(Me.rdoChoiceIcon)
        Me.tbChoice.Controls.Add(Me.rdoChoiceStatic)
        Me.tbChoice.Location = New System.Drawing.Point(4, 22)
        Me.tbChoice.Name = "tbChoice"
        Me.tbChoice.Size = New System.Drawing.Size(473, 415)
        Me.tbChoice.TabIndex = 2
        Me.tbChoice.Text = "選択肢設定"
        Me.tbChoice.UseVisualStyleBackColor = True
        '
        'btnChoiceInputColname
        '
        Me.btnChoiceInputColname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChoiceInputColname.Location = New System.Drawing.Point(252, 62)
        Me.btnChoiceInputColname.Name = "btnChoiceInputColname"
        Me.btnChoiceInputColname.Size = New System.Drawing.Size(197, 23)
        Me.btnChoiceInputColname.TabIndex = 36
        Me.btnChoiceInputColname.Text = "入力変数の列名を読み込む"
        Me.btnChoiceInputColname.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(258, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(65, 12)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "入力変数名"
        '
        'cmbChoiceInputVarname
        '
        Me.cmbChoiceInputVarname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbChoiceInputVarname.FormattingEnabled = True
        Me.cmbChoiceInputVarname.Location = New System.Drawing.Point(326, 36)
        Me.cmbChoiceInputVarname.Name = "cmbChoiceInputVarname"
        Me.cmbChoiceInputVarname.Size = New System.Drawing.Size(123, 20)
        Me.cmbChoiceInputVarname.TabIndex = 34
        '
        'grdChoice
        '
        Me.grdChoice.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdChoice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdChoice.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ChoiceItem})
        Me.grdChoice.Location = New System.Drawing.Point(21, 25)
        Me.grdChoice.Name = "grdChoice"
        Me.grdChoice.RowTemplate.Height = 21
        Me.grdChoice.Size = New System.Drawing.Size(223, 107)
        Me.grdChoice.TabIndex = 33
        '
        'ChoiceItem
        '
        Me.ChoiceItem.HeaderText = "選択項目"
        Me.ChoiceItem.Name = "ChoiceItem"
        Me.ChoiceItem.Width = 160
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.rdoChoiceAll)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.cmbChoiceColname)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.txtChoiceRows)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.rdoChoiceEnd)
        Me.GroupBox4.Controls.Add(Me.rdoChoiceBegin)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 347)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(440, 63)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "値の取得方法"
        '
        'rdoChoiceAll
        '
        Me.rdoChoiceAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoChoiceAll.AutoSize = True
        Me.rdoChoiceAll.Location = New System.Drawing.Point(241, 42)
        Me.rdoChoiceAll.Name = "rdoChoiceAll"
        Me.rdoChoiceAll.Size = New System.Drawing.Size(47, 16)
        Me.rdoChoiceAll.TabIndex = 7
        Me.rdoChoiceAll.TabStop = True
        Me.rdoChoiceAll.Text = "全行"
        Me.rdoChoiceAll.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 12)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "対象列"
        '
        'cmbChoiceColname
        '
        Me.cmbChoiceColname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbChoiceColname.FormattingEnabled = True
        Me.cmbChoiceColname.Location = New System.Drawing.Point(65, 23)
        Me.cmbChoiceColname.Name = "cmbChoiceColname"
        Me.cmbChoiceColname.Size = New System.Drawing.Size(121, 20)
        Me.cmbChoiceColname.TabIndex = 5
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(384, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(17, 12)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "行"
        '
        'txtChoiceRows
        '
        Me.txtChoiceRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChoiceRows.Location = New System.Drawing.Point(323, 17)
        Me.txtChoiceRows.Name = "txtChoiceRows"
        Me.txtChoiceRows.Size = New System.Drawing.Size(54, 19)
        Me.txtChoiceRows.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(294, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(23, 12)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "から"
        '
        'rdoChoiceEnd
        '
        Me.rdoChoiceEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoChoiceEnd.AutoSize = True
        Me.rdoChoiceEnd.Location = New System.Drawing.Point(241, 25)
        Me.rdoChoiceEnd.Name = "rdoChoiceEnd"
        Me.rdoChoiceEnd.Size = New System.Drawing.Size(47, 16)
        Me.rdoChoiceEnd.TabIndex = 1
        Me.rdoChoiceEnd.TabStop = True
        Me.rdoChoiceEnd.Text = "末尾"
        Me.rdoChoiceEnd.UseVisualStyleBackColor = True
        '
        'rdoChoiceBegin
        '
        Me.rdoChoiceBegin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoChoiceBegin.AutoSize = True
        Me.rdoChoiceBegin.Location = New System.Drawing.Point(241, 9)
        Me.rdoChoiceBegin.Name = "rdoChoiceBegin"
        Me.rdoChoiceBegin.Size = New System.Drawing.Size(47, 16)
        Me.rdoChoiceBegin.TabIndex = 0
        Me.rdoChoiceBegin.TabStop = True
        Me.rdoChoiceBegin.Text = "先頭"
        Me.rdoChoiceBegin.UseVisualStyleBackColor = True
        '
        'btnChoiceOpenFileDialog
        '
        Me.btnChoiceOpenFileDialog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChoiceOpenFileDialog.Location = New System.Drawing.Point(394, 320)
        Me.btnChoiceOpenFileDialog.Name = "btnChoiceOpenFileDialog"
        Me.btnChoiceOpenFileDialog.Size = New System.Drawing.Size(66, 23)
        Me.btnChoiceOpenFileDialog.TabIndex = 31
        Me.btnChoiceOpenFileDialog.Text = "参照"
        Me.btnChoiceOpenFileDialog.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 275)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 12)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "変数名"
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(16, 249)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 12)
        Me.Label20.TabIndex = 29
        Me.Label20.Text = "アイコン"
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 224)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 12)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "プロジェクト"
        '
        'txtChoiceServerFilePath
        '
        Me.txtChoiceServerFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChoiceServerFilePath.Location = New System.Drawing.Point(18, 322)
        Me.txtChoiceServerFilePath.Name = "txtChoiceServerFilePath"
        Me.txtChoiceServerFilePath.Size = New System.Drawing.Size(370, 19)
        Me.txtChoiceServerFilePath.TabIndex = 27
        '
        'cmbChoiceVarname
        '
        Me.cmbChoiceVarname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbChoiceVarname.FormattingEnabled = True
        Me.cmbChoiceVarname.Location = New System.Drawing.Point(93, 272)
        Me.cmbChoiceVarname.Name = "cmbChoiceVarname"
        Me.cmbChoiceVarname.Size = New System.Drawing.Size(192, 20)
        Me.cmbChoiceVarname.TabIndex = 26
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.rdoChoiceThisIcon)
        Me.Panel3.Controls.Add(Me.rdoChoiceOtherIcon)
        Me.Panel3.Location = New System.Drawing.Point(16, 171)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(433, 36)
        Me.Panel3.TabIndex = 25
        '
        'rdoChoiceThisIcon
        '
        Me.rdoChoiceThisIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoChoiceThisIcon.AutoSize = True
        Me.rdoChoiceThisIcon.Checked = True
        Me.rdoChoiceThisIcon.Location = New System.Drawing.Point(234, 10)
        Me.rdoChoiceThisIcon.Name = "rdoChoiceThisIcon"
        Me.rdoChoiceThisIcon.Size = New System.Drawing.Size(120, 16)
        Me.rdoChoiceThisIcon.TabIndex = 2
        Me.rdoChoiceThisIcon.TabStop = True
        Me.rdoChoiceThisIcon.Text = "アイコンの入力データ"
        Me.rdoChoiceThisIcon.UseVisualStyleBackColor = True
        '
        'rdoChoiceOtherIcon
        '
        Me.rdoChoiceOtherIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoChoiceOtherIcon.AutoSize = True
        Me.rdoChoiceOtherIcon.Location = New System.Drawing.Point(20, 10)
        Me.rdoChoiceOtherIcon.Name = "rdoChoiceOtherIcon"
        Me.rdoChoiceOtherIcon.Size = New System.Drawing.Size(142, 16)
        Me.rdoChoiceOtherIcon.TabIndex = 1
        Me.rdoChoiceOtherIcon.TabStop = True
        Me.rdoChoiceOtherIcon.Text = "他のアイコンの出力データ"
        Me.rdoChoiceOtherIcon.UseVisualStyleBackColor = True
        '
        'btnChoiceOpenFolderDialog
        '
        Me.btnChoiceOpenFolderDialog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChoiceOpenFolderDialog.Location = New System.Drawing.Point(394, 219)
        Me.btnChoiceOpenFolderDialog.Name = "btnChoiceOpenFolderDialog"
        Me.btnChoiceOpenFolderDialog.Size = New System.Drawing.Size(66, 23)
        Me.btnChoiceOpenFolderDialog.TabIndex = 24
        Me.btnChoiceOpenFolderDialog.Text = "参照"
        Me.btnChoiceOpenFolderDialog.UseVisualStyleBackColor = True
        '
        'cmbChoiceIconName
        '
        Me.cmbChoiceIconName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbChoiceIconName.FormattingEnabled = True
        Me.cmbChoiceIconName.Location = New System.Drawing.Point(93, 246)
        Me.cmbChoiceIconName.Name = "cmbChoiceIconName"
        Me.cmbChoiceIconName.Size = New System.Drawing.Size(192, 20)
        Me.cmbChoiceIconName.TabIndex = 22
        '
        'rdoChoiceServerFile
        '
        Me.rdoChoiceServerFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoChoiceServerFile.AutoSize = True
        Me.rdoChoiceServerFile.Location = New System.Drawing.Point(3, 300)
        Me.rdoChoiceServerFile.Name = "rdoChoiceServerFile"
        Me.rdoChoiceServerFile.Size = New System.Drawing.Size(225, 16)
        Me.rdoChoiceServerFile.TabIndex = 23
        Me.rdoChoiceServerFile.Text = "サーバー上のファイルから選択肢を指定する"
        Me.rdoChoiceServerFile.UseVisualStyleBackColor = True
        '
        'txtChoiceProjectPath
        '
        Me.txtChoiceProjectPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChoiceProjectPath.Location = New System.Drawing.Point(91, 221)
        Me.txtChoiceProjectPath.Name = "txtChoiceProjectPath"
        Me.txtChoiceProjectPath.Size = New System.Drawing.Size(295, 19)
        Me.txtChoiceProjectPath.TabIndex = 21
        '
        'rdoChoiceIcon
        '
        Me.rdoChoiceIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoChoiceIcon.AutoSize = True
        Me.rdoChoiceIcon.Location = New System.Drawing.Point(6, 149)
        Me.rdoChoiceIcon.Name = "rdoChoiceIcon"
        Me.rdoChoiceIcon.Size = New System.Drawing.Size(262, 16)
        Me.rdoChoiceIcon.TabIndex = 19
        Me.rdoChoiceIcon.Text = "アイコンの入力／出力データから選択肢を指定する"
        Me.rdoChoiceIcon.UseVisualStyleBackColor = True
        '
        'rdoChoiceStatic
        '
        Me.rdoChoiceStatic.AutoSize = True
        Me.rdoChoiceStatic.Checked = True
        Me.rdoChoiceStatic.Location = New System.Drawing.Point(6, 6)
        Me.rdoChoiceStatic.Name = "rdoChoiceStatic"
        Me.rdoChoiceStatic.Size = New System.Drawing.Size(183, 16)
        Me.rdoChoiceStatic.TabIndex = 18
        Me.rdoChoiceStatic.TabStop = True
        Me.rdoChoiceStatic.Text = "固定の値を選択肢として指定する"
        Me.rdoChoiceStatic.UseVisualStyleBackColor = True
        '
        'tbHelp
        '
        Me.tbHelp.Controls.Add(Me.rdoShowHelpInline)
        Me.tbHelp.Controls.Add(Me.rdoShowHelpPopup)
        Me.tbHelp.Controls.Add(Me.txtHelp)
        Me.tbHelp.Controls.Add(Me.chkHelpDisable)
        Me.tbHelp.Location = New System.Drawing.Point(4, 22)
        Me.tbHelp.Name = "tbHelp"
        Me.tbHelp.Padding = New System.Windows.Forms.Padding(3)
        Me.tbHelp.Size = New System.Drawing.Size(473, 415)
        Me.tbHelp.TabIndex = 3
        Me.tbHelp.Text = "説明"
        Me.tbHelp.UseVisualStyleBackColor = True
        '
        'rdoShowHelpInline
        '
        Me.rdoShowHelpInline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowHelpInline.AutoSize = True
        Me.rdoShowHelpInline.Location = New System.Drawing.Point(6, 372)
        Me.rdoShowHelpInline.Name = "rdoShowHelpInline"
        Me.rdoShowHelpInline.Size = New System.Drawing.Size(134, 16)
        Me.rdoShowHelpInline.TabIndex = 3
        Me.rdoShowHelpInline.TabStop = True
        Me.rdoShowHelpInline.Text = "説明をインラインで表示"
        Me.rdoShowHelpInline.UseVisualStyleBackColor = True
        '
        'rdoShowHelpPopup
        '
        Me.rdoShowHelpPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoShowHelpPopup.AutoSize = True
        Me.rdoShowHelpPopup.Location = New System.Drawing.Point(6, 350)
        Me.rdoShowHelpPopup.Name = "rdoShowHelpPopup"
        Me.rdoShowHelpPopup.Size = New System.Drawing.Size(195, 16)
        Me.rdoShowHelpPopup.TabIndex = 2
        Me.rdoShowHelpPopup.TabStop = True
        Me.rdoShowHelpPopup.Text = "説明をツールチップでポップアップ表示"
        Me.rdoShowHelpPopup.UseVisualStyleBackColor = True
        '
        'txtHelp
        '
        Me.txtHelp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHelp.Location = New System.Drawing.Point(6, 28)
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.Size = New System.Drawing.Size(454, 316)
        Me.txtHelp.TabIndex = 1
        '
        'chkHelpDisable
        '
        Me.chkHelpDisable.AutoSize = True
        Me.chkHelpDisable.Location = New System.Drawing.Point(6, 6)
        Me.chkHelpDisable.Name = "chkHelpDisable"
        Me.chkHelpDisable.Size = New System.Drawing.Size(110, 16)
        Me.chkHelpDisable.TabIndex = 0
        Me.chkHelpDisable.Text = "説明を表示しない"
        Me.chkHelpDisable.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 30)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 12)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "対象列："
        '
        'Button2
        '
        Me.Button2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(394, 220)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(66, 23)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "参照"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 177)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 12)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "変数名："
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.ComboBox4)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.TextBox5)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.RadioButton4)
        Me.GroupBox3.Controls.Add(Me.RadioButton5)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 249)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 87)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "値の取得方法"
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(65, 27)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox4.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(383, 33)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "行目"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(323, 30)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(54, 19)
        Me.TextBox5.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(294, 33)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 12)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "から"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(241, 43)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton4.TabIndex = 1
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "末尾"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(241, 20)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton5.TabIndex = 0
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "先頭"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 151)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(46, 12)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "アイコン："
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(14, 124)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 12)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "プロジェクト："
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(18, 222)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(370, 19)
        Me.TextBox6.TabIndex = 12
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(93, 174)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox5.TabIndex = 11
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadioButton6)
        Me.Panel2.Controls.Add(Me.RadioButton7)
        Me.Panel2.Location = New System.Drawing.Point(16, 75)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(433, 36)
        Me.Panel2.TabIndex = 10
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(234, 10)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(120, 16)
        Me.RadioButton6.TabIndex = 2
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "アイコンの入力データ"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(20, 10)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(142, 16)
        Me.RadioButton7.TabIndex = 1
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.Text = "他のアイコンの出力データ"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(394, 119)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(66, 23)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "参照"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(5, 200)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(245, 16)
        Me.RadioButton8.TabIndex = 5
        Me.RadioButton8.Text = "サーバー上のファイルからデフォルト値を指定する"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(93, 148)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox6.TabIndex = 4
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(93, 121)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(295, 19)
        Me.TextBox7.TabIndex = 3
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(18, 28)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(100, 19)
        Me.TextBox8.TabIndex = 2
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(6, 53)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(282, 16)
        Me.RadioButton9.TabIndex = 1
        Me.RadioButton9.Text = "アイコンの入力／出力データからデフォルト値を指定する"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Checked = True
        Me.RadioButton10.Location = New System.Drawing.Point(6, 6)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(203, 16)
        Me.RadioButton10.TabIndex = 0
        Me.RadioButton10.TabStop = True
        Me.RadioButton10.Text = "固定の値をデフォルト値として指定する"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'dlgOpenFile
        '
        Me.dlgOpenFile.FileName = "OpenFileDialog1"
        Me.dlgOpenFile.RestoreDirectory = True
        '
        'errProvider
        '
        Me.errProvider.ContainerControl = Me
        '
        'warnProvider
        '
        Me.warnProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.warnProvider.ContainerControl = Me
        Me.warnProvider.Icon = CType(resources.GetObject("warnProvider.Icon"), System.Drawing.Icon)
        '
        'frmParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 480)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmParam"
        Me.Text = "frmParam"
        Me.topPanel.ResumeLayout(False)
        Me.tbParam.ResumeLayout(False)
        Me.tbGeneral.ResumeLayout(False)
        Me.tbGeneral.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tbDefault.ResumeLayout(False)
        Me.tbDefault.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tbChoice.ResumeLayout(False)
        Me.tbChoice.PerformLayout()
        CType(Me.grdChoice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tbHelp.ResumeLayout(False)
        Me.tbHelp.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.warnProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
