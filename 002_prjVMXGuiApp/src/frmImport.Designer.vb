<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtUploadLabel = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbVarName = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbIconName = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.radioThisPrj = New System.Windows.Forms.RadioButton
        Me.radioAnotherPrj = New System.Windows.Forms.RadioButton
        Me.btnOpenFolderDialogButton = New System.Windows.Forms.Button
        Me.txtServerPrjFolderPath = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.radioUpload = New System.Windows.Forms.RadioButton
        Me.btnOpenFileDialogButton = New System.Windows.Forms.Button
        Me.txtServerFilePath = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.radioAnotherIcon = New System.Windows.Forms.RadioButton
        Me.radioFileOnServer = New System.Windows.Forms.RadioButton
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.topPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.topPanel.Controls.Add(Me.btnCancel)
        Me.topPanel.Controls.Add(Me.txtUploadLabel)
        Me.topPanel.Controls.Add(Me.Label6)
        Me.topPanel.Controls.Add(Me.cmbVarName)
        Me.topPanel.Controls.Add(Me.Label5)
        Me.topPanel.Controls.Add(Me.Label4)
        Me.topPanel.Controls.Add(Me.cmbIconName)
        Me.topPanel.Controls.Add(Me.Label3)
        Me.topPanel.Controls.Add(Me.Panel1)
        Me.topPanel.Controls.Add(Me.btnOpenFolderDialogButton)
        Me.topPanel.Controls.Add(Me.txtServerPrjFolderPath)
        Me.topPanel.Controls.Add(Me.Label1)
        Me.topPanel.Controls.Add(Me.radioUpload)
        Me.topPanel.Controls.Add(Me.btnOpenFileDialogButton)
        Me.topPanel.Controls.Add(Me.txtServerFilePath)
        Me.topPanel.Controls.Add(Me.Label2)
        Me.topPanel.Controls.Add(Me.radioAnotherIcon)
        Me.topPanel.Controls.Add(Me.radioFileOnServer)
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
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "適用せずに戻る"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtUploadLabel
        '
        Me.txtUploadLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUploadLabel.Location = New System.Drawing.Point(95, 373)
        Me.txtUploadLabel.Name = "txtUploadLabel"
        Me.txtUploadLabel.Size = New System.Drawing.Size(310, 19)
        Me.txtUploadLabel.TabIndex = 18
        Me.txtUploadLabel.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(53, 376)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 12)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "ラベル"
        Me.Label6.Visible = False
        '
        'cmbVarName
        '
        Me.cmbVarName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbVarName.FormattingEnabled = True
        Me.cmbVarName.Location = New System.Drawing.Point(126, 287)
        Me.cmbVarName.Name = "cmbVarName"
        Me.cmbVarName.Size = New System.Drawing.Size(196, 20)
        Me.cmbVarName.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(53, 287)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "出力結果名"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(53, 259)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 12)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "アイコン名"
        '
        'cmbIconName
        '
        Me.cmbIconName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbIconName.FormattingEnabled = True
        Me.cmbIconName.Location = New System.Drawing.Point(126, 256)
        Me.cmbIconName.Name = "cmbIconName"
        Me.cmbIconName.Size = New System.Drawing.Size(196, 20)
        Me.cmbIconName.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(264, 24)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "プロジェクトボード上で指定された入力変数の代わりに、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "他のアイコン" & _
            "の実行結果を利用します。"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.radioThisPrj)
        Me.Panel1.Controls.Add(Me.radioAnotherPrj)
        Me.Panel1.Location = New System.Drawing.Point(52, 175)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(285, 45)
        Me.Panel1.TabIndex = 12
        '
        'radioThisPrj
        '
        Me.radioThisPrj.AutoSize = True
        Me.radioThisPrj.Location = New System.Drawing.Point(3, 3)
        Me.radioThisPrj.Name = "radioThisPrj"
        Me.radioThisPrj.Size = New System.Drawing.Size(235, 16)
        Me.radioThisPrj.TabIndex = 5
        Me.radioThisPrj.TabStop = True
        Me.radioThisPrj.Text = "このプロジェクト内のアイコンの結果を利用する"
        Me.radioThisPrj.UseVisualStyleBackColor = True
        '
        'radioAnotherPrj
        '
        Me.radioAnotherPrj.AutoSize = True
        Me.radioAnotherPrj.Location = New System.Drawing.Point(3, 25)
        Me.radioAnotherPrj.Name = "radioAnotherPrj"
        Me.radioAnotherPrj.Size = New System.Drawing.Size(227, 16)
        Me.radioAnotherPrj.TabIndex = 6
        Me.radioAnotherPrj.TabStop = True
        Me.radioAnotherPrj.Text = "他のプロジェクトのアイコンの結果を利用する"
        Me.radioAnotherPrj.UseVisualStyleBackColor = True
        '
        'btnOpenFolderDialogButton
        '
        Me.btnOpenFolderDialogButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFolderDialogButton.Location = New System.Drawing.Point(411, 224)
        Me.btnOpenFolderDialogButton.Name = "btnOpenFolderDialogButton"
        Me.btnOpenFolderDialogButton.Size = New System.Drawing.Size(66, 23)
        Me.btnOpenFolderDialogButton.TabIndex = 8
        Me.btnOpenFolderDialogButton.Text = "参照"
        Me.btnOpenFolderDialogButton.UseVisualStyleBackColor = True
        '
        'txtServerPrjFolderPath
        '
        Me.txtServerPrjFolderPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServerPrjFolderPath.Location = New System.Drawing.Point(52, 226)
        Me.txtServerPrjFolderPath.Name = "txtServerPrjFolderPath"
        Me.txtServerPrjFolderPath.Size = New System.Drawing.Size(353, 19)
        Me.txtServerPrjFolderPath.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 341)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(299, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "プロジェクトボード上で指定された入力変数の代わりに、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "エンドユーザがアップロードし" & _
            "たファイルを利用できるようにします。"
        Me.Label1.Visible = False
        '
        'radioUpload
        '
        Me.radioUpload.AutoSize = True
        Me.radioUpload.Checked = True
        Me.radioUpload.Location = New System.Drawing.Point(3, 322)
        Me.radioUpload.Name = "radioUpload"
        Me.radioUpload.Size = New System.Drawing.Size(76, 16)
        Me.radioUpload.TabIndex = 0
        Me.radioUpload.TabStop = True
        Me.radioUpload.Text = "アップロード"
        Me.radioUpload.UseVisualStyleBackColor = True
        Me.radioUpload.Visible = False
        '
        'btnOpenFileDialogButton
        '
        Me.btnOpenFileDialogButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFileDialogButton.Location = New System.Drawing.Point(411, 72)
        Me.btnOpenFileDialogButton.Name = "btnOpenFileDialogButton"
        Me.btnOpenFileDialogButton.Size = New System.Drawing.Size(66, 23)
        Me.btnOpenFileDialogButton.TabIndex = 3
        Me.btnOpenFileDialogButton.Text = "参照"
        Me.btnOpenFileDialogButton.UseVisualStyleBackColor = True
        '
        'txtServerFilePath
        '
        Me.txtServerFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServerFilePath.Location = New System.Drawing.Point(52, 74)
        Me.txtServerFilePath.Name = "txtServerFilePath"
        Me.txtServerFilePath.Size = New System.Drawing.Size(353, 19)
        Me.txtServerFilePath.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(272, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "プロジェクトボード上で指定された入力変数の代わりに、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "サーバー上に置いてあるファ" & _
            "イルを利用できるようにします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'radioAnotherIcon
        '
        Me.radioAnotherIcon.AutoSize = True
        Me.radioAnotherIcon.Location = New System.Drawing.Point(3, 120)
        Me.radioAnotherIcon.Name = "radioAnotherIcon"
        Me.radioAnotherIcon.Size = New System.Drawing.Size(138, 16)
        Me.radioAnotherIcon.TabIndex = 4
        Me.radioAnotherIcon.Text = "他のアイコンの実行結果"
        Me.radioAnotherIcon.UseVisualStyleBackColor = True
        '
        'radioFileOnServer
        '
        Me.radioFileOnServer.AutoSize = True
        Me.radioFileOnServer.Location = New System.Drawing.Point(5, 16)
        Me.radioFileOnServer.Name = "radioFileOnServer"
        Me.radioFileOnServer.Size = New System.Drawing.Size(109, 16)
        Me.radioFileOnServer.TabIndex = 1
        Me.radioFileOnServer.Text = "サーバ上のファイル"
        Me.radioFileOnServer.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'frmImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 500)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmImport"
        Me.Text = "frmImport"
        Me.topPanel.ResumeLayout(False)
        Me.topPanel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents radioAnotherIcon As System.Windows.Forms.RadioButton
    Friend WithEvents radioFileOnServer As System.Windows.Forms.RadioButton
    Friend WithEvents radioUpload As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOpenFileDialogButton As System.Windows.Forms.Button
    Friend WithEvents txtServerFilePath As System.Windows.Forms.TextBox
    Friend WithEvents radioAnotherPrj As System.Windows.Forms.RadioButton
    Friend WithEvents radioThisPrj As System.Windows.Forms.RadioButton
    Friend WithEvents btnOpenFolderDialogButton As System.Windows.Forms.Button
    Friend WithEvents txtServerPrjFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmbVarName As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbIconName As System.Windows.Forms.ComboBox
    Friend WithEvents txtUploadLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
