<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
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
        Me.result = New System.Windows.Forms.TextBox()
        Me.funcname = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.arg1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.arg2 = New System.Windows.Forms.TextBox()
        Me.run = New System.Windows.Forms.Button()
        Me.filePath = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.readFile = New System.Windows.Forms.Button()
        Me.log = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'result
        '
        Me.result.Location = New System.Drawing.Point(12, 100)
        Me.result.Multiline = True
        Me.result.Name = "result"
        Me.result.Size = New System.Drawing.Size(527, 292)
        Me.result.TabIndex = 0
        '
        'funcname
        '
        Me.funcname.FormattingEnabled = True
        Me.funcname.Location = New System.Drawing.Point(57, 18)
        Me.funcname.Name = "funcname"
        Me.funcname.Size = New System.Drawing.Size(223, 20)
        Me.funcname.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "関数名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(306, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "引数1"
        '
        'arg1
        '
        Me.arg1.Location = New System.Drawing.Point(347, 20)
        Me.arg1.Name = "arg1"
        Me.arg1.Size = New System.Drawing.Size(67, 19)
        Me.arg1.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(435, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "引数2"
        '
        'arg2
        '
        Me.arg2.Location = New System.Drawing.Point(476, 20)
        Me.arg2.Name = "arg2"
        Me.arg2.Size = New System.Drawing.Size(63, 19)
        Me.arg2.TabIndex = 6
        '
        'run
        '
        Me.run.Location = New System.Drawing.Point(476, 45)
        Me.run.Name = "run"
        Me.run.Size = New System.Drawing.Size(63, 23)
        Me.run.TabIndex = 7
        Me.run.Text = "実行"
        Me.run.UseVisualStyleBackColor = True
        '
        'filePath
        '
        Me.filePath.Location = New System.Drawing.Point(43, 75)
        Me.filePath.Name = "filePath"
        Me.filePath.Size = New System.Drawing.Size(427, 19)
        Me.filePath.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "パス"
        '
        'readFile
        '
        Me.readFile.Location = New System.Drawing.Point(476, 75)
        Me.readFile.Name = "readFile"
        Me.readFile.Size = New System.Drawing.Size(63, 23)
        Me.readFile.TabIndex = 10
        Me.readFile.Text = "読込"
        Me.readFile.UseVisualStyleBackColor = True
        '
        'log
        '
        Me.log.Location = New System.Drawing.Point(15, 411)
        Me.log.Multiline = True
        Me.log.Name = "log"
        Me.log.Size = New System.Drawing.Size(524, 124)
        Me.log.TabIndex = 11
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 547)
        Me.Controls.Add(Me.log)
        Me.Controls.Add(Me.readFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.filePath)
        Me.Controls.Add(Me.run)
        Me.Controls.Add(Me.arg2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.arg1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.funcname)
        Me.Controls.Add(Me.result)
        Me.Name = "frmTest"
        Me.Text = "frmTest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents result As System.Windows.Forms.TextBox
    Friend WithEvents funcname As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents arg1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents arg2 As System.Windows.Forms.TextBox
    Friend WithEvents run As System.Windows.Forms.Button
    Friend WithEvents filePath As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents readFile As System.Windows.Forms.Button
    Friend WithEvents log As System.Windows.Forms.TextBox
End Class
