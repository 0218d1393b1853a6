''' <summary>
''' Settings page for cache behaviour: where the cache file goes (automatic or a user path) and when
''' it expires (never or a user-given value). As an originator it copies its controls into a
''' clsCache memento in GetMement and back out in SetMement, and it keeps the tree position it was
''' loaded for as backslash-separated name and key segments. SetMement enables the cancel button and
''' GetMement disables it, so cancel is offered only between loading and capturing. Cancel asks
''' attached observers, through the shared clsObservable, to restore the parent tree entry. Radio
''' changes set two flags that decide which inputs are enabled.
''' </summary>
Public Class frmCache
    Implements IObservable, IOriginator, IForm
    Public controllist() As Control
    Private mIsActive As Boolean
    Private mLastKeys() As String
    Private mLastNames() As String

    '自身に登録されたObserverへの通知を行う
    Private mObservable As clsObservable

    '内部処理用フラグ
    Private mFlgCachePathUserSpecify As Boolean
    Private mFlgExpirationUserSpecify As Boolean

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' ReDim to Count gives Count+1 slots, so after CopyTo the final element stays Nothing;
        ' readers of controllist should expect that trailing empty slot.
        ReDim controllist(Me.Controls("TopPanel").Controls.Count)
        Me.Controls("TopPanel").Controls.CopyTo(controllist, 0)
        mIsActive = False

        '内部変数の初期化
        mObservable = New clsObservable(Me)
        mObservable.isNotifyMode = True
        mFlgCachePathUserSpecify = False
        mFlgExpirationUserSpecify = False

        'イベントハンドラの追加
        AddHandler radioCachePathAuto.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler radioCachePathUserSpecify.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler radioExpirationNone.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler radioExpirationUserSpecify.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler btnCancel.Click, AddressOf cancelButton_Click

    End Sub

    '#############################################################################################################
    '# IOriginator Methods
    '#############################################################################################################
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
        ' A caller-supplied memento is reused when given, otherwise a new clsCache is made; either
        ' way only the settings fields are overwritten, not TreeName or TreeKey.
        Dim myMement As clsCache = mement

        If myMement Is Nothing Then
            myMement = New clsCache()
        End If

        myMement.IsCachePathAuto = radioCachePathAuto.Checked
        myMement.CacheFilePath = txtCacheFilePath.Text
        myMement.IsExpirationNone = radioExpirationNone.Checked
        myMement.ExpirationSecs = txtExpirationUserSpecify.Text
        ' Capture marks the memento configured and valid without examining the path or expiration
        ' text.
        myMement.IsConfigured = True
        myMement.IsValidConfigure = True

        ' Cancel stays disabled from here until the next SetMement turns it back on.
        btnCancel.Enabled = False

        GetMement = myMement
    End Function

    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement
        Dim myMement As clsCache = mement
        ' A Nothing memento leaves every control and the stored tree path as they were.
        If myMement Is Nothing Then
            Exit Sub
        End If

        ' Kept as split segments so cancelButton_Click can drop the last one to reach the parent
        ' entry.
        TreeName = myMement.TreeName
        TreeKey = myMement.TreeKey

        ' Checking a radio raises Radio_CheckedChanged, which sets the flag and the enabled state;
        ' the partner set to False is ignored by that handler.
        radioCachePathAuto.Checked = myMement.IsCachePathAuto
        radioCachePathUserSpecify.Checked = Not myMement.IsCachePathAuto 'CheckBoxならばradioCheckChanged()なので、暗黙的に処理される。
        txtCacheFilePath.Text = myMement.CacheFilePath


        radioExpirationNone.Checked = myMement.IsExpirationNone
        radioExpirationUserSpecify.Checked = Not myMement.IsExpirationNone
        txtExpirationUserSpecify.Text = myMement.ExpirationSecs

        btnCancel.Enabled = True
    End Sub


    '#############################################################################################################
    '# IKey Methods
    '#############################################################################################################
    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            ' Split and Join use the same separator, so "A\B\C" becomes three segments and joins
            ' back unchanged.
            TreeKey = Join(mLastKeys, "\")
        End Get
        Set(ByVal Value As String)
            mLastKeys = Split(Value, "\")
        End Set
    End Property

    Public Property TreeName() As String Implements IForm.TreeName
        Get
            TreeName = Join(mLastNames, "\")
        End Get
        Set(ByVal Value As String)
            mLastNames = Split(Value, "\")
        End Set
    End Property

    Private Sub FileReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
        ' The chosen file is only copied into the text box, so the overwrite warning is turned
        ' off.
        SaveFileDialog1.OverwritePrompt = False
        SaveFileDialog1.Title = "キャッシュデータの出力先を選択してください"
        Dim ret As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog()
        If ret = DialogResult.OK Then
            txtCacheFilePath.Text = SaveFileDialog1.FileName
        End If
    End Sub

    '#############################################################################################################
    '# Event Handler
    '#############################################################################################################
    '適用せずに戻るボタン
    Private Sub cancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Keeps all but the last segment: for "Root\Cache\Item" UBound is 2, so a two-slot array
        ' receives "Root" and "Cache" and joins to "Root\Cache"; a single segment gives an empty
        ' array that joins to an empty string.
        Dim lastNames(UBound(mLastNames) - 1) As String
        Dim lastKeys(UBound(mLastKeys) - 1) As String

        Array.Copy(mLastNames, lastNames, UBound(mLastNames))
        Array.Copy(mLastKeys, lastKeys, UBound(mLastKeys))

        ' Observers receive the parent name and key to return to, plus this page's full key.
        mObservable.Notify(NotifyCmd.RESTORE_TO_COMMAND, Join(lastNames, "\"), Join(lastKeys, "\"), TreeKey)

    End Sub

    Private Sub Radio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim radio As System.Windows.Forms.RadioButton = sender
        ' Only the radio that became checked acts, so each switch updates its flag once.
        If Not radio.Checked Then
            Exit Sub
        End If

        Select Case radio.Name
            Case Me.radioCachePathAuto.Name
                mFlgCachePathUserSpecify = False

            Case Me.radioCachePathUserSpecify.Name
                mFlgCachePathUserSpecify = True

            Case Me.radioExpirationNone.Name
                mFlgExpirationUserSpecify = False

            Case Me.radioExpirationUserSpecify.Name
                mFlgExpirationUserSpecify = True
        End Select

        toggleControlEnable()
    End Sub

    '#############################################################################################################
    '# Private Methods
    '#############################################################################################################
    Private Sub toggleControlEnable()
        ' The path text and its browse button follow one flag together; expiration has only its
        ' text box.
        Me.txtCacheFilePath.Enabled = mFlgCachePathUserSpecify
        Me.btnReference.Enabled = mFlgCachePathUserSpecify

        Me.txtExpirationUserSpecify.Enabled = mFlgExpirationUserSpecify
    End Sub

    '#############################################################################################################
    '# IObservable Method
    '#############################################################################################################
    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        mObservable.Attach(observer)
    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        mObservable.Detach(observer)
    End Sub
End Class
