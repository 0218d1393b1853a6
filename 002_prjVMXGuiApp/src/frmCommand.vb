' Shows the variables of one command as a two-column table, a name label and an enable checkbox,
' and turns user actions into NotifyCmd messages for attached observers. SetMement loads a
' clsCommandProxy, stores its tree path and fills the rows. Row clicks, double clicks, the delete
' and OK handlers and the checkboxes then read the selected row and notify using that path with
' the variable name appended. UpdateStatus is the observer side: it only relabels the form, and
' only while IsActive is True. GetMement copies the checkbox states back into the memento.
Imports System.Windows.Forms

Public Class frmCommand
    Implements IObserver, IObservable, IOriginator, IForm

    ''' <summary>
    ''' Holds a copy of TopPanel's child controls taken once in the constructor, so controls added
    ''' to TopPanel later are not in it.
    ''' </summary>
    Public controllist As Control()
    Private nameLabel As Label
    Private mPanel As clsTableLayoutPanel
    ''' <summary>
    ''' TreeKey split on backslashes, with the command as its last element; for example "A\B\RESULT"
    ''' gives {"A","B","RESULT"}, and UpdateStatus reads "RESULT" from it.
    ''' </summary>
    Private mLastKeys As String()
    ''' <summary>
    ''' TreeName split the same way; it is kept parallel to mLastKeys so okButton_Click can trim
    ''' both by one level.
    ''' </summary>
    Private mLastNames As String()
    ''' <summary>
    ''' Memento from the last SetMement; notifyCheckedChanged compares checkbox states against its
    ''' IConfigured entries. It is Nothing until SetMement receives a proxy.
    ''' </summary>
    Private mLastMement As clsCommandProxy
    ''' <summary>
    ''' One of "RESULT", "IMPORT", "EXPORT", "PARAM" or "CACHE"; it chooses the NotifyCmd codes in
    ''' openChildForm and btnDelete_Click.
    ''' </summary>
    Private mCmd As String
    Private observable As clsObservable
    Private mIsActive As Boolean
    ''' <summary>
    ''' Table row of the highlighted name label, or -1 for none. Only body rows have click handlers,
    ''' so a selection is always 1 or more.
    ''' </summary>
    Private mSelectedRow As Integer

    Private Const COLUMN_COUNT As Integer = 2
    ''' <summary>
    ''' Serves as both the column of the name label and the row index of the header in
    ''' mPanel_CellPaint.
    ''' </summary>
    Private Const LABEL_INDEX As Integer = 0


    Public Property IsActive() As Boolean Implements IObserver.IsActive
        Get
            Return mIsActive
        End Get
        Set(ByVal value As Boolean)
            mIsActive = value
        End Set
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ReDim controllist(Me.Controls("TopPanel").Controls.Count - 1)
        Me.Controls("TopPanel").Controls.CopyTo(controllist, 0)

        mPanel = New clsTableLayoutPanel()
        mPanel.ColumnCount = COLUMN_COUNT
        mPanel.RowCount = 1
        mPanel.BorderStyle = BorderStyle.FixedSingle
        mPanel.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        ' AddRows lets controls be placed in rows beyond the current RowCount.
        mPanel.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        mPanel.AutoScroll = True
        mPanel.Width = varListPanel.Width
        mPanel.Height = varListPanel.Height
        mPanel.Dock = DockStyle.Fill

        mLastMement = Nothing
        mSelectedRow = -1

        AddHandler mPanel.CellPaint, AddressOf Me.mPanel_CellPaint

        ' The header must take row 0 before any variable row exists, because AddVariableRow places
        ' each row at RowCount - 1.
        AddHeaderRow(mPanel)
        varListPanel.Controls.Add(mPanel)

        observable = New clsObservable(Me)
        observable.isNotifyMode = True
        ' Starts inactive, so UpdateStatus ignores notifications until a caller sets IsActive.
        Me.IsActive = False
    End Sub

    ''' <summary>
    ''' Keeps the first header label in nameLabel so UpdateStatus can rename it. The columns are 60
    ''' percent for names and 60 pixels for the checkbox. RowCount starts at 1 and ends at 2, so the
    ''' first variable goes into row 1.
    ''' </summary>
    Private Sub AddHeaderRow(ByVal panel As TableLayoutPanel)
        Dim nLabel As Label

        nameLabel = New Label
        nameLabel.Text = "変数名"
        nameLabel.TextAlign = ContentAlignment.MiddleLeft
        nLabel = New Label
        nLabel.Text = "有効"
        nLabel.TextAlign = ContentAlignment.MiddleLeft
        With panel.Controls
            .Add(nameLabel, 0, 0)
            .Add(nLabel, 1, 0)
        End With

        panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 60))
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60))

        panel.RowCount += 1
    End Sub

    Private Sub ClearVariableRow()
        mPanel.ClearTableBody()
        ' The selected row went with the rows.
        mSelectedRow = -1
    End Sub

    ''' <summary>
    ''' Puts the label and checkbox into the free row at RowCount - 1, then raises RowCount; for
    ''' example, with RowCount 2 the row goes to 1 and RowCount becomes 3.
    ''' </summary>
    Private Sub AddVariableRow(ByVal name As String)
        Dim vName As Label
        Dim vChk As CheckBox
        Dim row As Integer = mPanel.RowCount - 1

        vName = New Label
        vName.Text = name
        vName.BackColor = Color.White
        vName.TextAlign = ContentAlignment.MiddleLeft
        vName.Width = vName.PreferredWidth
        AddHandler vName.Click, AddressOf SelectRow
        AddHandler vName.DoubleClick, AddressOf dclickRow

        vChk = New CheckBox
        vChk.Text = ""
        vChk.Checked = False
        vChk.BackColor = Color.White
        AddHandler vChk.CheckedChanged, AddressOf enableCheckedChanged
        With mPanel.Controls
            .Add(vName, 0, row)
            .Add(vChk, 1, row)
        End With

        mPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))
        mPanel.RowCount += 1
    End Sub

    ''' <summary>
    ''' Acts only on SET_ARG and always returns Nothing. It takes the command from the last tree key
    ''' element and sets the description and header text for it. An unknown command leaves both
    ''' unchanged.
    ''' </summary>
    Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus
        Dim cmdCode As Integer
        Dim result As Object = Nothing

        If Not IsActive Then
            Exit Function
        End If

        ' Notify mode is off while the notification is handled and turned back on before
        ' returning.
        observable.isNotifyMode = False
        cmdCode = args(0)
        Select Case cmdCode
            Case NotifyCmd.SET_ARG
                mCmd = mLastKeys(mLastKeys.Length - 1)
                Dim sTitle As String = Nothing
                Dim sVar As String = Nothing
                Select Case mCmd
                    Case "RESULT"
                        sTitle = "出力結果設定"
                        sVar = "出力結果名"
                    Case "IMPORT"
                        sTitle = "データ入力設定"
                        sVar = "入力データ名"
                    Case "EXPORT"
                        sTitle = "データ出力設定"
                        sVar = "出力結果名"
                    Case "PARAM"
                        sTitle = "パラメータ設定"
                        sVar = "パラメータ"
                    Case "CACHE"
                        sTitle = "キャッシュ設定"
                        sVar = "出力結果名"
                End Select
                If sTitle IsNot Nothing AndAlso sVar IsNot Nothing Then
                    lblFormDescription.Text = sVar & "をダブルクリックして、" & sTitle & "を行ってください。"
                    nameLabel.Text = sVar
                End If
        End Select
        observable.isNotifyMode = True
        Return result
    End Function

    ''' <summary>
    ''' Paints body cells white; the header row keeps the panel's default background.
    ''' </summary>
    Private Sub mPanel_CellPaint(ByVal sender As Object, ByVal e As TableLayoutCellPaintEventArgs)
        If e.Row = LABEL_INDEX Then
            Exit Sub
        End If
        e.Graphics.FillRectangle(Brushes.White, e.CellBounds)
    End Sub

    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        observable.Attach(observer)
    End Sub
    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        observable.Detach(observer)
    End Sub

    ''' <summary>
    ''' Restores the old row's colours before highlighting the new one, so at most one label is
    ''' highlighted at a time.
    ''' </summary>
    Private Sub SelectRow(ByVal sender As Object, ByVal e As EventArgs)
        Dim pos As TableLayoutPanelCellPosition = mPanel.GetPositionFromControl(CType(sender, Control))
        Dim label As Label

        If (mSelectedRow > -1) Then
            label = mPanel.GetControlFromPosition(LABEL_INDEX, mSelectedRow)
            If label IsNot Nothing Then
                label.ForeColor = Color.Black
                label.BackColor = Color.White
            End If
        End If
        mSelectedRow = pos.Row
        label = mPanel.GetControlFromPosition(LABEL_INDEX, mSelectedRow)
        If label IsNot Nothing Then
            label.ForeColor = Color.White
            label.BackColor = Color.MidnightBlue
        End If
    End Sub

    ''' <summary>
    ''' Appends the variable name to both paths; for example TreeName "M\RESULT" and name "out1"
    ''' give "M\RESULT\out1". It sends the display command with the parent key, then
    ''' CHECK_CONFIGURED with the row's current checkbox state.
    ''' </summary>
    Private Sub openChildForm()
        If (mSelectedRow > -1) Then
            Dim label As Label = mPanel.GetControlFromPosition(LABEL_INDEX, mSelectedRow)
            Dim name As String = label.Text
            Dim fCmd As Integer
            Select Case mCmd
                Case "RESULT"
                    fCmd = NotifyCmd.DISP_RESULT
                Case "IMPORT"
                    fCmd = NotifyCmd.DISP_IMPORT
                Case "EXPORT"
                    fCmd = NotifyCmd.DISP_EXPORT
                Case "PARAM"
                    fCmd = NotifyCmd.DISP_PARAM
                Case "CACHE"
                    fCmd = NotifyCmd.DISP_CACHE
            End Select
            Dim fName As String = Me.TreeName & "\" & name
            Dim fKey As String = Me.TreeKey & "\" & name
            observable.Notify(fCmd, fName, fKey, Me.TreeKey)
            observable.Notify(NotifyCmd.CHECK_CONFIGURED, fName, fKey, isChecked(name))
        End If
    End Sub

    Private Sub dclickRow(ByVal sender As Object, ByVal e As EventArgs)
        openChildForm()
    End Sub

    Private Sub settingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        openChildForm()
    End Sub

    ''' <summary>
    ''' After the user confirms, sends the uninstall code for the current command with the command's
    ''' path and the variable name. It then unchecks the row. The row stays in the table.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim ret As Integer
        If (mSelectedRow > -1) Then
            ret = MsgBox("削除してもよろしいですか？", vbOKCancel, "Web分析メニュー設定")
            If (ret = vbOK) Then
                Dim label As Label = mPanel.GetControlFromPosition(LABEL_INDEX, mSelectedRow)
                Dim name As String = label.Text
                Select Case mCmd
                    Case "RESULT"
                        observable.Notify(NotifyCmd.UNINSTALL_RESULT, TreeName, TreeKey, name)
                    Case "IMPORT"
                        observable.Notify(NotifyCmd.UNINSTALL_IMPORT, TreeName, TreeKey, name)
                    Case "EXPORT"
                        observable.Notify(NotifyCmd.UNINSTALL_EXPORT, TreeName, TreeKey, name)
                    Case "PARAM"
                        observable.Notify(NotifyCmd.UNINSTALL_PARAM, TreeName, TreeKey, name)
                    Case "CACHE"
                        observable.Notify(NotifyCmd.UNINSTALL_CACHE, TreeName, TreeKey, name)
                End Select
                ' Unchecking raises CheckedChanged only if the box was checked; that reaches
                ' notifyCheckedChanged, which sends CHECK_CONFIGURED False when the memento still
                ' marks the variable configured.
                toggleCheck(name, False)
            End If
        End If
    End Sub

    Private Function isEnabled(ByVal name As String) As Boolean
        ' A row of 0 or less counts as not found, which also keeps the header row from being read
        ' as a checkbox row.
        Dim row As Integer = mPanel.FindRowByLabelText(LABEL_INDEX, name)
        If (row > 0) Then
            Dim chk As CheckBox = CType(mPanel.GetControlFromPosition(1, row), CheckBox)
            Return chk.Enabled
        Else
            Return False
        End If
    End Function

    Private Function isChecked(ByVal name As String) As Boolean
        Dim row As Integer = mPanel.FindRowByLabelText(LABEL_INDEX, name)
        If (row > 0) Then
            Dim chk As CheckBox = CType(mPanel.GetControlFromPosition(1, row), CheckBox)
            Return chk.Checked
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Setting Checked raises CheckedChanged only when the value actually changes, so this call can
    ''' trigger notifyCheckedChanged.
    ''' </summary>
    Private Sub toggleCheck(ByVal name As String, ByVal status As Boolean)
        Dim row As Integer = mPanel.FindRowByLabelText(LABEL_INDEX, name)
        If (row > 0) Then
            Dim chk As CheckBox = CType(mPanel.GetControlFromPosition(1, row), CheckBox)
            chk.Checked = status
        End If
    End Sub

    Private Sub toggleCheckEnable(ByVal name As String, ByVal status As Boolean)
        Dim row As Integer = mPanel.FindRowByLabelText(LABEL_INDEX, name)
        If (row > 0) Then
            Dim chk As CheckBox = CType(mPanel.GetControlFromPosition(1, row), CheckBox)
            chk.Enabled = status
        End If
    End Sub

    Private Sub okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' An array of length n - 1 drops the last path element to go one level up; keys
        ' "A\B\RESULT" become "A\B".
        Dim names As String() = New String(mLastNames.Length - 2) {}
        Dim keys As String() = New String(mLastKeys.Length - 2) {}
        Array.Copy(mLastNames, names, mLastNames.Length - 1)
        Array.Copy(mLastKeys, keys, mLastKeys.Length - 1)
        observable.Notify( _
            NotifyCmd.OPEN_ICON_FORM, Join(names, "\"), Join(keys, "\"), TreeKey)

    End Sub

    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            ' Join and Split on backslash round-trip, so the getter returns the string that was
            ' set.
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
    ''' Finds the name label in the same row as the clicked checkbox and passes its text on.
    ''' </summary>
    Private Sub enableCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim chk As CheckBox
        Dim lab As Label
        chk = TryCast(sender, CheckBox)
        If chk Is Nothing Then
            Exit Sub
        End If
        Dim pos As TableLayoutPanelCellPosition = mPanel.GetPositionFromControl(chk)
        lab = TryCast(mPanel.GetControlFromPosition(LABEL_INDEX, pos.Row), Label)
        If (lab Is Nothing) Then
            GoTo RET
        End If
        notifyCheckedChanged(lab.Text)
RET:
    End Sub

    ''' <summary>
    ''' Notifies only when the checkbox state differs from the memento's IsConfigured, and updates
    ''' the memento first, so a repeated event with the same state sends nothing. With no memento, a
    ''' new empty proxy is used, so nothing is sent.
    ''' </summary>
    Private Sub notifyCheckedChanged(ByVal key As String)
        Dim cmdTmp As clsCommandProxy
        Dim configured As IConfigured
        Dim status As Boolean

        cmdTmp = mLastMement
        If cmdTmp Is Nothing Then
            cmdTmp = New clsCommandProxy()
        End If
        For Each item As String In cmdTmp.ContentNameList
            If key <> item Then
                Continue For
            End If
            configured = cmdTmp.ContentTable.Item(item)
            status = isChecked(item)
            If configured.IsConfigured <> status Then
                configured.IsConfigured = status
                observable.Notify(NotifyCmd.CHECK_CONFIGURED, Me.TreeName & "\" & item, Me.TreeKey & "\" & item, status)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes each checkbox state into the given memento's entries and returns that same object. A
    ''' name with no table row gets False from isChecked.
    ''' </summary>
    Public Function GetMement( _
            Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement

        Dim cmd As clsCommandProxy
        Dim configured As IConfigured
        Dim status As Boolean

        cmd = mement

        For Each pair As DictionaryEntry In cmd.ContentTable
            status = isChecked(pair.Key)
            configured = pair.Value
            configured.IsConfigured = status
        Next

        GetMement = cmd

    End Function

    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement

        Dim cmd As clsCommandProxy
        Dim configured As IConfigured

        ' Clears the table first, so passing Nothing leaves an empty table and no selection.
        ClearVariableRow()
        cmd = mement
        If cmd Is Nothing Then
            Exit Sub
        End If

        ' The path and mLastMement are set before any row is added, because the notifications and
        ' the checkbox events in the loop depend on them.
        TreeName = cmd.TreeName
        TreeKey = cmd.TreeKey
        mCmd = cmd.Name
        mLastMement = cmd

        For Each item As String In cmd.ContentNameList
            AddVariableRow(item)
            ' The tree gets the variable under this command, so it can be opened from there too.
            observable.Notify(NotifyCmd.REGIST_VARIABLE, TreeName & "\" & item, TreeKey & "\" & item)
            configured = cmd.ContentTable.Item(item)
            If configured IsNot Nothing Then
                ' An invalid entry is unchecked and disabled. A valid one is enabled and checked
                ' to match IsConfigured. Because mLastMement is already this memento, the
                ' resulting CheckedChanged events find matching states and send nothing.
                If configured.IsValidConfigure Then
                    toggleCheckEnable(item, True)
                    If configured.IsConfigured Then
                        toggleCheck(item, True)
                    Else
                        toggleCheck(item, False)
                    End If
                Else
                    toggleCheck(item, False)
                    toggleCheckEnable(item, False)
                End If
            End If
        Next
        ' The tree selects this command again, not the last variable it registered.
        observable.Notify(NotifyCmd.SELECT_CURRENT_MENUGROUP_NODE, TreeName, TreeKey)
    End Sub

End Class
