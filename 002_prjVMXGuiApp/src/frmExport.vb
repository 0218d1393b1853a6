''' <summary>
''' Edits an export file path and exchanges it with a clsExport memento. GetMement writes the path
''' and whether it is valid, and SetMement restores the path along with the selected tree node's
''' name and key. The name and key are stored as arrays split on backslashes behind TreeName and
''' TreeKey. Cancel is enabled only by SetMement, and it sends attached observers a
''' RESTORE_TO_COMMAND holding the parent node's path.
''' </summary>
Public Class frmExport
    Implements IObservable, IOriginator, IForm


    '定数
    Public controllist() As Control    '操作画面でEnable/Disabled を切り替えるコントロール

    '変数
    Private observable As clsObservable
    '最後の適用項目を保持する（キャンセルした時に戻るための目印）
    Private mLastNames() As String
    Private mLastKeys() As String

    Public Sub New()
        'デザイナを初期化
        InitializeComponent()

        'オブジェクト作成
        ReDim controllist(Controls("TopPanel").Controls.Count - 1)  'コントロール一覧を取得
        Controls("TopPanel").Controls.CopyTo(controllist, 0)        '　　　　〃
        '変数初期化
        observable = New clsObservable(Me)
        observable.isNotifyMode = True

        'イベントハンドラを追加
        AddHandler btnCancel.Click, AddressOf cancelButton_Click

    End Sub

    '画面情報をクラスに格納する
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
        Dim export As clsExport

        If mement Is Nothing Then
            export = New clsExport
        Else
            export = DirectCast(mement, clsExport)
        End If
        With export
            .ExportPath = txtServerFilePath.Text
            .IsConfigured = True                'データのやり取りは必須（値を持っていれば必ず設定済みとなる）
            ' An empty or Nothing path gives False, so "" is configured but not valid.
            .IsValidConfigure = (.ExportPath IsNot Nothing AndAlso .ExportPath <> "")   '値を持っていれば有効
        End With
        ' The cancel button stays disabled until the next SetMement enables it again.
        btnCancel.Enabled = False 'キャンセルボタンを無効にする

        Return export
    End Function

    '格納した情報を画面に復元する
    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement
        Dim export As clsExport

        export = DirectCast(mement, clsExport)
        ' A Nothing memento returns here and leaves the screen unchanged.
        If export Is Nothing Then Exit Sub

        Me.TreeName = export.TreeName
        Me.TreeKey = export.TreeKey

        txtServerFilePath.Text = export.ExportPath
        btnCancel.Enabled = True 'キャンセルボタンを有効にする
    End Sub

    'キャンセルボタン押下時の処理（戻る）
    Private Sub cancelButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Each new array is one element shorter, which drops the last path segment. For example,
        ' keys "A\B\C" give {"A","B"}, and these are joined back to "A\B". This relies on TreeName
        ' and TreeKey having been set earlier.
        Dim mLastNames2(mLastNames.Length - 2) As String
        Dim mLastKeys2(mLastKeys.Length - 2) As String
        Array.Copy(mLastNames, mLastNames2, mLastNames.Length - 1)
        Array.Copy(mLastKeys, mLastKeys2, mLastKeys.Length - 1)

        ' The last argument is the full current key, so the command carries both the parent path
        ' and the current node.
        observable.Notify(NotifyCmd.RESTORE_TO_COMMAND, Join(mLastNames2, "\"), Join(mLastKeys2, "\"), Me.TreeKey)
    End Sub

    '　　　　〃　参照ボタン押下時の処理
    Private Sub SaveFileDialogButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtServerFilePath.Text = SaveFileDialog1.FileName
        End If

    End Sub

    '監視インターフェイス
    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        observable.Attach(observer)
    End Sub
    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        observable.Detach(observer)
    End Sub

    '選択ノードキー
    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            TreeKey = Join(mLastKeys, "\")
        End Get
        Set(ByVal value As String)
            ' Splitting "A\B" gives {"A","B"}, and the getter joins it back to the same string.
            mLastKeys = Split(value, "\")
        End Set
    End Property
    '選択ノード名称
    Public Property TreeName() As String Implements IForm.TreeName
        Get
            TreeName = Join(mLastNames, "\")
        End Get
        Set(ByVal value As String)
            mLastNames = Split(value, "\")
        End Set
    End Property

End Class
