<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCache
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtExpirationUserSpecify = New System.Windows.Forms.TextBox()
        Me.radioExpirationUserSpecify = New System.Windows.Forms.RadioButton()
        Me.radioExpirationNone = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnReference = New System.Windows.Forms.Button()
        Me.txtCacheFilePath = New System.Windows.Forms.TextBox()
        Me.radioCachePathUserSpecify = New System.Windows.Forms.RadioButton()
        Me.radioCachePathAuto = New System.Windows.Forms.RadioButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.topPanel.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'topPanel
        '
        Me.topPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.topPanel.Controls.Add(Me.btnCancel)
        Me.topPanel.Controls.Add(Me.Label1)
        Me.topPanel.Controls.Add(Me.GroupBox2)
        Me.topPanel.Controls.Add(Me.GroupBox1)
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
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "適用せずに戻る"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(362, 36)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "キャッシュのパス、期限を設定します。有効なキャッシュファイルがある場合、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "キャッシュを指定したアイコンは実行されずに、" & _
            "キャッシュデータが次のアイコンの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力デー" & _
            "タとして利用されます。"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtExpirationUserSpecify)
        Me.GroupBox2.Controls.Add(Me.radioExpirationUserSpecify)
        Me.GroupBox2.Controls.Add(Me.radioExpirationNone)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 171)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(478, 73)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "有効期限"
        '
        'txtExpirationUserSpecify
        '
        Me.txtExpirationUserSpecify.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExpirationUserSpecify.Enabled = False
        Me.txtExpirationUserSpecify.Location = New System.Drawing.Point(90, 40)
        Me.txtExpirationUserSpecify.Name = "txtExpirationUserSpecify"
        Me.txtExpirationUserSpecify.Size = New System.Drawing.Size(41, 19)
        Me.txtExpirationUserSpecify.TabIndex = 6
        Me.txtExpirationUserSpecify.Text = "86400"
        '
        'radioExpirationUserSpecify
        '
        Me.radioExpirationUserSpecify.AutoSize = True
        Me.radioExpirationUserSpecify.Location = New System.Drawing.Point(7, 41)
        Me.radioExpirationUserSpecify.Name = "radioExpirationUserSpecify"
        Me.radioExpirationUserSpecify.Size = New System.Drawing.Size(77, 16)
        Me.radioExpirationUserSpecify.TabIndex = 5
        Me.radioExpirationUserSpecify.Text = "ユーザ指定"
        Me.radioExpirationUserSpecify.UseVisualStyleBackColor = True
        '
        'radioExpirationNone
        '
        Me.radioExpirationNone.AutoSize = True
        Me.radioExpirationNone.Checked = True
        Me.radioExpirationNone.Location = New System.Drawing.Point(7, 19)
        Me.radioExpirationNone.Name = "radioExpirationNone"
        Me.radioExpirationNone.Size = New System.Drawing.Size(42, 16)
        Me.radioExpirationNone.TabIndex = 4
        Me.radioExpirationNone.TabStop = True
        Me.radioExpirationNone.Text = "なし"
        Me.radioExpirationNone.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnReference)
        Me.GroupBox1.Controls.Add(Me.txtCacheFilePath)
        Me.GroupBox1.Controls.Add(Me.radioCachePathUserSpecify)
        Me.GroupBox1.Controls.Add(Me.radioCachePathAuto)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(478, 74)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "キャッシュファイルパス"
        '
        'btnReference
        '
        Me.btnReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference.Enabled = False
        Me.btnReference.Location = New System.Drawing.Point(420, 37)
        Me.btnReference.Name = "btnReference"
        Me.btnReference.Size = New System.Drawing.Size(52, 23)
        Me.btnReference.TabIndex = 3
        Me.btnReference.Text = "参照"
        Me.btnReference.UseVisualStyleBackColor = True
        '
        'txtCacheFilePath
        '
        Me.txtCacheFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCacheFilePath.Enabled = False
        Me.txtCacheFilePath.Location = New System.Drawing.Point(90, 39)
        Me.txtCacheFilePath.Name = "txtCacheFilePath"
        Me.txtCacheFilePath.Size = New System.Drawing.Size(324, 19)
        Me.txtCacheFilePath.TabIndex = 2
        '
        'radioCachePathUserSpecify
        '
        Me.radioCachePathUserSpecify.AutoSize = True
        Me.radioCachePathUserSpecify.Location = New System.Drawing.Point(7, 40)
        Me.radioCachePathUserSpecify.Name = "radioCachePathUserSpecify"
        Me.radioCachePathUserSpecify.Size = New System.Drawing.Size(77, 16)
        Me.radioCachePathUserSpecify.TabIndex = 1
        Me.radioCachePathUserSpecify.TabStop = True
        Me.radioCachePathUserSpecify.Text = "ユーザ指定"
        Me.radioCachePathUserSpecify.UseVisualStyleBackColor = True
        '
        'radioCachePathAuto
        '
        Me.radioCachePathAuto.AutoSize = True
        Me.radioCachePathAuto.Checked = True
        Me.radioCachePathAuto.Location = New System.Drawing.Point(7, 18)
        Me.radioCachePathAuto.Name = "radioCachePathAuto"
        Me.radioCachePathAuto.Size = New System.Drawing.Size(47, 16)
        Me.radioCachePathAuto.TabIndex = 0
        Me.radioCachePathAuto.TabStop = True
        Me.radioCachePathAuto.Text = "自動"
        Me.radioCachePathAuto.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.RestoreDirectory = True
        '
        'frmCache
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 506)
        Me.Controls.Add(Me.topPanel)
        Me.Name = "frmCache"
        Me.Text = "frmCache"
        Me.topPanel.ResumeLayout(False)
        Me.topPanel.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents topPanel As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radioCachePathUserSpecify As System.Windows.Forms.RadioButton
    Friend WithEvents radioCachePathAuto As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnReference As System.Windows.Forms.Button
    Friend WithEvents txtCacheFilePath As System.Windows.Forms.TextBox
    Friend WithEvents radioExpirationUserSpecify As System.Windows.Forms.RadioButton
    Friend WithEvents radioExpirationNone As System.Windows.Forms.RadioButton
    Friend WithEvents txtExpirationUserSpecify As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
