<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIcon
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIcon))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIconID = New System.Windows.Forms.TextBox
        Me.chkBreak = New System.Windows.Forms.CheckBox
        Me.lblIconName = New System.Windows.Forms.Label
        Me.TopPanel = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnCache = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnParam = New System.Windows.Forms.Button
        Me.btnResult = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TopPanel.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(71, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "アイコン名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(82, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "識別名"
        '
        'txtIconID
        '
        Me.txtIconID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIconID.Location = New System.Drawing.Point(137, 43)
        Me.txtIconID.Name = "txtIconID"
        Me.txtIconID.Size = New System.Drawing.Size(270, 19)
        Me.txtIconID.TabIndex = 0
        '
        'chkBreak
        '
        Me.chkBreak.AutoSize = True
        Me.chkBreak.Location = New System.Drawing.Point(137, 68)
        Me.chkBreak.Name = "chkBreak"
        Me.chkBreak.Size = New System.Drawing.Size(148, 16)
        Me.chkBreak.TabIndex = 1
        Me.chkBreak.Text = "実行直前に一時停止する"
        Me.chkBreak.UseVisualStyleBackColor = True
        '
        'lblIconName
        '
        Me.lblIconName.AutoSize = True
        Me.lblIconName.Location = New System.Drawing.Point(135, 22)
        Me.lblIconName.Name = "lblIconName"
        Me.lblIconName.Size = New System.Drawing.Size(52, 12)
        Me.lblIconName.TabIndex = 5
        Me.lblIconName.Text = "アイコン名"
        '
        'TopPanel
        '
        Me.TopPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TopPanel.Controls.Add(Me.TableLayoutPanel1)
        Me.TopPanel.Controls.Add(Me.txtIconID)
        Me.TopPanel.Controls.Add(Me.lblIconName)
        Me.TopPanel.Controls.Add(Me.chkBreak)
        Me.TopPanel.Controls.Add(Me.Label1)
        Me.TopPanel.Controls.Add(Me.Label2)
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(484, 473)
        Me.TopPanel.TabIndex = 7
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCache, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnImport, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnParam, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnResult, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnExport, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 135)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(469, 204)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'btnCache
        '
        Me.btnCache.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCache.BackgroundImage = My.Resources.Resources.cache_48
        Me.btnCache.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnCache.Location = New System.Drawing.Point(168, 105)
        Me.btnCache.Name = "btnCache"
        Me.btnCache.Size = New System.Drawing.Size(131, 78)
        Me.btnCache.TabIndex = 6
        Me.btnCache.Text = "キャッシュ"
        Me.btnCache.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCache.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnImport.BackgroundImage = CType(resources.GetObject("btnImport.BackgroundImage"), System.Drawing.Image)
        Me.btnImport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnImport.Location = New System.Drawing.Point(168, 3)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(131, 78)
        Me.btnImport.TabIndex = 3
        Me.btnImport.Text = "データ入力"
        Me.btnImport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnParam
        '
        Me.btnParam.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnParam.BackgroundImage = CType(resources.GetObject("btnParam.BackgroundImage"), System.Drawing.Image)
        Me.btnParam.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnParam.Location = New System.Drawing.Point(12, 105)
        Me.btnParam.Name = "btnParam"
        Me.btnParam.Size = New System.Drawing.Size(131, 78)
        Me.btnParam.TabIndex = 5
        Me.btnParam.Text = "パラメータ"
        Me.btnParam.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnParam.UseVisualStyleBackColor = True
        '
        'btnResult
        '
        Me.btnResult.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnResult.BackgroundImage = My.Resources.Resources.bar_chart_48
        Me.btnResult.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnResult.Location = New System.Drawing.Point(12, 3)
        Me.btnResult.Name = "btnResult"
        Me.btnResult.Size = New System.Drawing.Size(131, 78)
        Me.btnResult.TabIndex = 2
        Me.btnResult.Text = "結果表示"
        Me.btnResult.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnResult.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnExport.BackgroundImage = CType(resources.GetObject("btnExport.BackgroundImage"), System.Drawing.Image)
        Me.btnExport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnExport.Location = New System.Drawing.Point(325, 3)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(131, 78)
        Me.btnExport.TabIndex = 4
        Me.btnExport.Text = "データ出力"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'errProvider
        '
        Me.errProvider.ContainerControl = Me
        '
        'frmIcon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 484)
        Me.Controls.Add(Me.TopPanel)
        Me.Name = "frmIcon"
        Me.Text = "frmIcon"
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtIconID As System.Windows.Forms.TextBox
    Friend WithEvents chkBreak As System.Windows.Forms.CheckBox
    Friend WithEvents lblIconName As System.Windows.Forms.Label
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents btnResult As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnParam As System.Windows.Forms.Button
    Friend WithEvents btnCache As System.Windows.Forms.Button
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
