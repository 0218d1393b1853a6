' Edits one icon's alias and break flag and sends navigation requests to attached observers:
' command buttons open a command form under the current tree path, and okButton_Click goes up to
' the parent menu. The tree position is held as parallel name and key segment arrays, set through
' TreeName and TreeKey. SetMement loads a clsIconProxy and GetMement writes the edits back,
' announcing alias changes. The alias is checked in Validating against the signature and the last
' accepted alias.
Imports System.ComponentModel

Public Class frmIcon
    Implements IObservable, IOriginator, IForm

    ''' <summary>
    ''' Snapshot of TopPanel's child controls taken once in the constructor; later changes to the
    ''' panel are not reflected.
    ''' </summary>
    Public controllist As Control()
    Private mPanel As clsTableLayoutPanel
    ''' <summary>
    ''' Parallel to mLastNames: each holds the backslash-separated segments of the tree path.
    ''' </summary>
    Private mLastKeys As String()
    Private mLastNames As String()
    Private mIconSignature As String
    ''' <summary>
    ''' The alias last loaded or accepted, passed to CheckIconID alongside the candidate.
    ''' </summary>
    Private mOldIconID As String
    Private observable As clsObservable

    Private btnNameToCmd As Hashtable
    Private btnNameToLabel As Hashtable
    Private mIsActive As Boolean

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ReDim controllist(Me.Controls("TopPanel").Controls.Count - 1)
        Me.Controls("TopPanel").Controls.CopyTo(controllist, 0)

        AddHandler btnResult.Click, AddressOf cmdButton_Click
        AddHandler btnImport.Click, AddressOf cmdButton_Click
        AddHandler btnExport.Click, AddressOf cmdButton_Click
        AddHandler btnParam.Click, AddressOf cmdButton_Click
        AddHandler btnCache.Click, AddressOf cmdButton_Click

        observable = New clsObservable(Me)
        observable.isNotifyMode = True
        ' Save, export and quit-with-save are refused while the alias is in error.
        attachError(errProvider, txtIconID)

        ' Both stay Nothing until SetMement, so Validating cancels every non-empty entry before a
        ' memento is loaded.
        mIconSignature = Nothing
        mOldIconID = Nothing

        btnNameToCmd = New Hashtable
        btnNameToCmd.Add(btnResult.Name, "RESULT")
        btnNameToCmd.Add(btnImport.Name, "IMPORT")
        btnNameToCmd.Add(btnExport.Name, "EXPORT")
        btnNameToCmd.Add(btnParam.Name, "PARAM")
        btnNameToCmd.Add(btnCache.Name, "CACHE")

        btnNameToLabel = New Hashtable
        btnNameToLabel.Add(btnResult.Name, "結果表示")
        btnNameToLabel.Add(btnImport.Name, "データ入力")
        btnNameToLabel.Add(btnExport.Name, "データ出力")
        btnNameToLabel.Add(btnParam.Name, "パラメータ")
        btnNameToLabel.Add(btnCache.Name, "キャッシュ")
    End Sub

    ''' <summary>
    ''' Example: TreeName "A\B", TreeKey "k1\k2" and btnImport give label "A\B\データ入力" and key
    ''' "k1\k2\IMPORT".
    ''' </summary>
    Private Sub cmdButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim btn As Button = sender
        Dim cmd As String

        cmd = btnNameToCmd(btn.Name)
        Dim label As String = btnNameToLabel(btn.Name)
        label = Join(mLastNames, "\") + "\" + label
        Dim key As String = Join(mLastKeys, "\") + "\" + cmd

        observable.Notify(NotifyCmd.OPEN_COMMAND_FORM, label, key, Me.TreeKey)
    End Sub

    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        observable.Attach(observer)
    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        observable.Detach(observer)
    End Sub

    ''' <summary>
    ''' Drops the last segment of both paths: keys "k1\k2\k3" become "k1\k2", and a single segment
    ''' yields empty strings.
    ''' </summary>
    Private Sub okButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim upNames As String()
        Dim upKeys As String()

        ReDim upNames(mLastNames.Length - 1 - 1)
        ReDim upKeys(mLastKeys.Length - 1 - 1)
        Array.Copy(mLastNames, upNames, mLastNames.Length - 1)
        Array.Copy(mLastKeys, upKeys, mLastKeys.Length - 1)

        observable.Notify(NotifyCmd.OPEN_MENU_FORM, Join(upNames, "\"), Join(upKeys, "\"), Me.TreeKey)
    End Sub

    ''' <summary>
    ''' Reuses the given memento or creates a proxy seeded with the form's signature. Afterwards the
    ''' form adopts the memento's signature, so a passed memento's signature replaces the form's.
    ''' </summary>
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement

        Dim m As clsIconProxy = mement

        If m Is Nothing Then
            m = New clsIconProxy
            m.Signature = mIconSignature
        End If
        m.Break = Me.chkBreak.Checked
        ' Observers hear CHANGE_ALIAS_NAME only when the alias differs from the memento's, with
        ' the old tree name and key.
        If m.AliasName <> txtIconID.Text Then
            m.AliasName = txtIconID.Text
            observable.Notify(NotifyCmd.CHANGE_ALIAS_NAME, TreeName, TreeKey, txtIconID.Text)
        End If
        mIconSignature = m.Signature

        Return m

    End Function

    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement

        Dim m As clsIconProxy = mement

        ' A Nothing memento leaves every field unchanged.
        If m Is Nothing Then
            Exit Sub
        End If

        ' Setters split these strings into segment arrays; a path without "\" becomes one segment.
        TreeName = m.TreeName
        TreeKey = m.TreeKey
        txtIconID.Text = m.AliasName
        mOldIconID = m.AliasName
        lblIconName.Text = m.Name
        chkBreak.Checked = m.Break
        mIconSignature = m.Signature

    End Sub

    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            Return Join(mLastKeys, "\")
        End Get
        Set(ByVal value As String)
            mLastKeys = Split(value, "\")
        End Set
    End Property

    Public Property TreeName() As String Implements IForm.TreeName
        Get
            Return Join(mLastNames, "\")
        End Get
        Set(ByVal value As String)
            mLastNames = Split(value, "\")
        End Set
    End Property

    ''' <summary>
    ''' Empty aliases get their own message. Every other cancel, including a missing signature or
    ''' old alias, shows the "already in use" message.
    ''' </summary>
    Private Sub txtIconID_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIconID.Validating
        If txtIconID.Text.Length = 0 Then
            errProvider.SetError(txtIconID, "識別名は空にできません")
            e.Cancel = True
        Else
            If mIconSignature IsNot Nothing AndAlso mOldIconID IsNot Nothing Then
                If Not IconIDValidator.CheckIconID(txtIconID.Text, mIconSignature, mOldIconID) Then
                    e.Cancel = True
                End If
            Else
                e.Cancel = True
            End If
            If e.Cancel Then
                errProvider.SetError(txtIconID, txtIconID.Text & "はすでに使用されています。他の名前を利用してください。")
            End If
        End If
    End Sub

    Private Sub txtIconID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIconID.Validated
        ' Clears the error set in Validating once the value is accepted; the accepted alias is the
        ' one the next change releases.
        errProvider.SetError(txtIconID, "")
        mOldIconID = txtIconID.Text
    End Sub

End Class
