' Shows one menu of an icon tree as a table of icon rows, each with its name, its alias and five
' check cells for RESULT, IMPORT, EXPORT, PARAM and CACHE, plus a combo box of the menu names that
' sit beside it. SetMement rebuilds everything from a clsMenuProxy: it sets the tree path, adds a
' row per icon, ticks the configured checks and fills the combo from GET_SIBLING_MENU answers.
' User actions leave through the clsObservable as commands such as SELECT_ICON, OPEN_ICON_FORM,
' OPEN_MENU_FORM and SET_MENU_TITLE. UpdateStatus handles notices from others only while IsActive
' is True. Paths are kept as "\"-split segment arrays behind TreeName and TreeKey, whose last
' segment is this menu, and mMenuNameToSignature must stay in step with the combo items.
Imports System.ComponentModel

Public Class frmMenu
    Inherits System.Windows.Forms.Form
    Implements IObservable, IObserver, IOriginator, IForm
    ''' <summary>
    ''' Filled once in the constructor with the children TopPanel has at that moment; controls added
    ''' to TopPanel later do not appear in this array.
    ''' </summary>
    Public controllist() As System.Windows.Forms.Control
    Private observable As clsObservable
    Private mParent As Control
    Private mPanel As clsTableLayoutPanel
    Private mPanelRowCount As Integer
    ''' <summary>
    ''' Name and key of the icon picked last in selectRow; openChildForm sends nothing while either
    ''' is empty, as after construction or SetMement.
    ''' </summary>
    Private mCurrentIcon, mCurrentIconKey As String
    ''' <summary>
    ''' Path segments from splitting TreeName and TreeKey on "\"; the two arrays are read as
    ''' parallel, index for index, and their last element names this menu.
    ''' </summary>
    Private mLastKeys(), mLastNames() As String
    ''' <summary>
    ''' Index of the combo item selected last; it keeps its value when the selection becomes -1, so
    ''' renames made while nothing is selected go to this item.
    ''' </summary>
    Private mLastIndex As Integer
    ''' <summary>
    ''' Set by every TextChanged of the combo, including text set in code, and cleared in Validating
    ''' before the rename is handled.
    ''' </summary>
    Private mMenuLabelChanged As Boolean
    ''' <summary>
    ''' Menu label to signature; Hashtable.Add throws on a label already present, so each label may
    ''' appear once.
    ''' </summary>
    Private mMenuNameToSignature As Hashtable
    ''' <summary>
    ''' Icons by alias (the text of the ID column) for selectRow, and by signature for the duplicate
    ''' check in SetMement; AddIconRow adds to both, so an alias repeated under a new signature
    ''' makes Hashtable.Add throw.
    ''' </summary>
    Private mAliasNameToIcon As Hashtable
    Private mSignatureToIcon As Hashtable
    Private mIsActive As Boolean
    ''' <summary>
    ''' Table row of the highlighted icon, or -1 for none; row 0 is the header, so only values above
    ''' 0 are ever un-highlighted.
    ''' </summary>
    Private mSelectedRow As Integer
    ''' <summary>
    ''' Header texts, used for the column count and, through COLUMNS2, to decide whether a "設定"
    ''' combo column is laid out; since "設定" is not in this list, columns are 0 name, 1 alias, 2
    ''' RESULT, 3 IMPORT, 4 EXPORT, 5 PARAM and 6 CACHE.
    ''' </summary>
    Private ReadOnly COLUMNS() As String = {"アイコン名", "識別名", "RESULT", "IMPORT", "EXPORT", "PARAM", "CACHE"}
    Private ReadOnly COLUMNS2 As New ArrayList(COLUMNS)
    Private ReadOnly COLUMN_COUNT As Integer = COLUMNS.Length
    Private Const NAME_LABEL_INDEX As Integer = 0
    Private Const ID_LABEL_INDEX As Integer = 1

    ''' <summary>
    ''' While False, UpdateStatus returns Nothing without reading its arguments; the constructor
    ''' leaves it False.
    ''' </summary>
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
        controllist = New Control(Me.Controls("TopPanel").Controls.Count - 1) {}
        Me.Controls("TopPanel").Controls.CopyTo(controllist, 0)

        ' Notify mode starts on; later code switches it off around its own combo changes and back
        ' on afterwards.
        observable = New clsObservable(Me)
        observable.isNotifyMode = True

        mCurrentIcon = ""
        mCurrentIconKey = ""

        ' The table grows by rows: the header goes into row 0 and each icon row is appended below
        ' it.
        mPanel = New clsTableLayoutPanel
        mPanel.Dock = DockStyle.Fill
        mPanel.BorderStyle = BorderStyle.FixedSingle
        mPanel.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        mPanel.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        mPanel.AutoScroll = True
        mPanel.ColumnCount = COLUMN_COUNT
        mPanel.RowCount = 1

        mMenuLabelChanged = False

        mMenuNameToSignature = New Hashtable
        mSignatureToIcon = New Hashtable
        mAliasNameToIcon = New Hashtable

        ' -1 means no row is highlighted yet.
        mSelectedRow = -1

        ' Body cells are painted white; the header row keeps the panel's own background.
        AddHandler mPanel.CellPaint, AddressOf cellPaint
        AddHeaderRow(mPanel)

        iconListPanel.Controls.Add(mPanel)

        ' Notices from others are ignored until IsActive is set to True.
        IsActive = False
    End Sub

    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        observable.Attach(observer)
    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        observable.Detach(observer)
    End Sub

    ''' <summary>
    ''' args(0) is the NotifyCmd string and the remaining args depend on it. Notify mode is off for
    ''' the whole handling, so the combo changes made here are not sent back out.
    ''' </summary>
    Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus
        Dim result As Object = Nothing
        If Not IsActive Then
            Return result
        End If
        observable.isNotifyMode = False
        Dim cmd As String = CStr(args(0))
        Select Case cmd
            Case NotifyCmd.SET_MENU_TITLE
                ' For SET_MENU_TITLE, args(3) is the new title and args(4) the signature of the
                ' renamed menu.
                Dim title As String = CStr(args(3))
                Dim signature As String = CStr(args(4))
                Dim key As String = Nothing
                ' Only the item at mLastIndex is renamed, and only when that index still exists
                ' and its text differs from the title.
                If (cmbMenuName.Items.Count > mLastIndex) Then
                    If (cmbMenuName.Items(mLastIndex) <> title) Then
                        ' The label mapped to the signature is found by scanning values; if
                        ' several match, the last one enumerated wins, and if none matches the map
                        ' is left as it is while the combo item still changes.
                        Dim enumrator As IDictionaryEnumerator = mMenuNameToSignature.GetEnumerator()
                        Dim entry As DictionaryEntry
                        While (enumrator.MoveNext())
                            entry = enumrator.Current
                            If (entry.Value = signature) Then
                                key = entry.Key
                            End If
                        End While
                        If (Not key Is Nothing) Then
                            mMenuNameToSignature.Remove(key)
                            mMenuNameToSignature.Add(title, signature)
                        End If
                        cmbMenuName.Items(mLastIndex) = title
                        ' The last path segment is the menu name, so TreeName follows the new
                        ' title.
                        mLastNames(mLastNames.Length - 1) = title
                    End If
                End If
            Case NotifyCmd.SET_MENU, NotifyCmd.LOAD_MENU
                Dim groupname As String = CStr(args(1))
                Dim imagename As String = CStr(args(2))
                Dim title As String = CStr(args(3))
                Dim signature As String = CStr(args(4))

                ' SET_MENU and LOAD_MENU both add the title as a new combo entry mapped to its
                ' signature; a title already in the map makes AddMenu throw.
                AddMenu(title, signature)
            Case NotifyCmd.SET_MENU_ICON
                Dim signature As String = CStr(args(1))
                Dim imagename As String = CStr(args(2))
                Dim title As String = CStr(args(3))
        End Select
        observable.isNotifyMode = True
        Return result
    End Function

    ''' <summary>
    ''' Click handler of an icon's name label: un-highlights the old row and highlights the clicked
    ''' one. It then sends SELECT_ICON with the alias and the icon key, or with "0" when the alias
    ''' is not in mAliasNameToIcon.
    ''' </summary>
    Private Sub selectRow(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nextKey As String = "0"
        Dim currentRow As Integer
        Dim pos As TableLayoutPanelCellPosition
        Dim label As System.Windows.Forms.Label
        Dim label_id As System.Windows.Forms.Label
        Dim tbl As TableLayoutPanel = CType(sender.Parent, TableLayoutPanel)
        Dim icon As clsIconProxy

        currentRow = mSelectedRow
        ' Row 0 is the header and -1 means no selection, so only a body row is reset to black on
        ' white.
        If (currentRow > 0) Then
            label_id = mPanel.GetControlFromPosition(ID_LABEL_INDEX, currentRow)
            label = mPanel.GetControlFromPosition(NAME_LABEL_INDEX, currentRow)
            label.BackColor = Color.White
            label.ForeColor = Color.Black
        End If
        ' The row comes from the clicked label's own cell, so the other cells of that row can be
        ' reached from it.
        pos = tbl.GetPositionFromControl(sender)
        mSelectedRow = pos.Row

        label_id = mPanel.GetControlFromPosition(ID_LABEL_INDEX, pos.Row)
        label = mPanel.GetControlFromPosition(NAME_LABEL_INDEX, pos.Row)
        label.BackColor = Color.MidnightBlue
        label.ForeColor = Color.White

        ' On an unknown alias mCurrentIcon and mCurrentIconKey keep the previous icon, so a later
        ' double-click opens that one.
        If (mAliasNameToIcon.ContainsKey(label_id.Text)) Then
            icon = mAliasNameToIcon.Item(label_id.Text)
            mCurrentIcon = icon.Name
            mCurrentIconKey = icon.Key
            nextKey = icon.Key
        End If
        observable.Notify(NotifyCmd.SELECT_ICON, label_id.Text, nextKey)
    End Sub

    Public Sub AddMenu(ByVal label As String, ByVal signature As String)
        cmbMenuName.Items.Add(label)
        mMenuNameToSignature.Add(label, signature)
        ' When an item other than the first is selected, selection moves back to item 0 with
        ' notify mode off; SelectedIndexChanged still runs and rewrites mLastIndex and the last
        ' path segments.
        If cmbMenuName.SelectedIndex > 0 Then
            Try
                observable.isNotifyMode = False
                cmbMenuName.SelectedIndex = 0
                cmbMenuName.Text = cmbMenuName.Items(cmbMenuName.SelectedIndex)
            Finally
                observable.isNotifyMode = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A label absent from the map or the combo leaves that collection unchanged.
    ''' </summary>
    Public Sub RemoveMenu(ByVal label As String)
        mMenuNameToSignature.Remove(label)
        cmbMenuName.Items.Remove(label)
        ' With no items left nothing is selected. Notify mode stays on here, so
        ' SelectedIndexChanged sends OPEN_MENU_FORM.
        If cmbMenuName.SelectedIndex <> 0 AndAlso cmbMenuName.Items.Count > 0 Then
            cmbMenuName.SelectedIndex = 0
            cmbMenuName.Text = cmbMenuName.Items(cmbMenuName.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Clears only the menu names; icon rows stay, and the path arrays are untouched.
    ''' </summary>
    Public Sub ClearMenu()
        mMenuNameToSignature.Clear()
        cmbMenuName.Items.Clear()
    End Sub

    ''' <summary>
    ''' Empties the table body and both icon maps together, so AddIconRow can add the same aliases
    ''' and signatures again.
    ''' </summary>
    Public Sub ClearIcons()
        mPanel.ClearTableBody()
        mSignatureToIcon.Clear()
        mAliasNameToIcon.Clear()
    End Sub

    ''' <summary>
    ''' Registers the icon in both maps first, then fills the last, still empty row and opens a new
    ''' one after it. With only the header, RowCount is 2, so the icon lands in row 1 and RowCount
    ''' becomes 3.
    ''' </summary>
    Private Sub AddIconRow(ByVal icon As clsIconProxy)
        mAliasNameToIcon.Add(icon.AliasName, icon)
        mSignatureToIcon.Add(icon.Signature, icon)

        Dim rowCount As Integer = mPanel.RowCount - 1
        Dim cmbCell As System.Windows.Forms.ComboBox
        Dim lblCell As System.Windows.Forms.Label
        Dim lblCellCmd As System.Windows.Forms.Label
        Dim btmCell0, btmCell, btmCell2, btmCell3, btmCell5 As clsCheckImage
        Dim column As Integer

        mPanel.SuspendLayout()
        lblCellCmd = New System.Windows.Forms.Label
        lblCellCmd.Text = icon.Name
        lblCellCmd.TextAlign = ContentAlignment.MiddleLeft
        lblCellCmd.BackColor = Color.White
        lblCellCmd.Width = lblCellCmd.PreferredWidth
        ' Only the name label handles clicks, so a row is selected or opened only through its
        ' first column.
        AddHandler lblCellCmd.Click, AddressOf selectRow
        AddHandler lblCellCmd.DoubleClick, AddressOf dclickRow

        lblCell = New System.Windows.Forms.Label
        lblCell.Text = icon.AliasName
        lblCell.TextAlign = ContentAlignment.MiddleLeft
        lblCell.BackColor = Color.White
        lblCell.Dock = DockStyle.Fill

        ' The share combo defaults to index 1 and stays disabled; it joins the row only when "設定"
        ' is a column.
        cmbCell = New System.Windows.Forms.ComboBox
        cmbCell.Items.Add("共有")
        cmbCell.Items.Add("個別")
        cmbCell.Enabled = False
        cmbCell.SelectedIndex = 1

        btmCell5 = New clsCheckImage
        btmCell5.BackColor = Color.White
        btmCell5.Checked = False

        btmCell3 = New clsCheckImage
        btmCell3.BackColor = Color.White
        btmCell3.Checked = False

        btmCell2 = New clsCheckImage
        btmCell2.BackColor = Color.White
        btmCell2.Checked = False

        btmCell = New clsCheckImage
        btmCell.BackColor = Color.White
        btmCell.Checked = False

        btmCell0 = New clsCheckImage
        btmCell0.BackColor = Color.White
        btmCell0.Checked = False

        column = 0
        With mPanel.Controls
            .Add(lblCellCmd, column, rowCount)
            column += 1
            .Add(lblCell, column, rowCount)
            If COLUMNS2.Contains("設定") Then
                column += 1
                .Add(cmbCell, column, rowCount)
            End If
            ' Check cells are placed relative to the alias column: with column 1 here, btmCell
            ' goes to 2 (RESULT), btmCell2 to 3, btmCell3 to 4, btmCell0 to 5 (PARAM) and btmCell5
            ' to 6 (CACHE).
            .Add(btmCell, 1 + column, rowCount)
            .Add(btmCell2, 2 + column, rowCount)
            .Add(btmCell3, 3 + column, rowCount)
            .Add(btmCell5, 5 + column, rowCount)
            .Add(btmCell0, 4 + column, rowCount)
        End With

        ' Each body row gets its own 25-pixel row style, matching the header.
        mPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))
        mPanel.ResumeLayout()
        ' RowCount grows after the cells are placed, so the next call writes into the new last
        ' row.
        mPanel.RowCount += 1
    End Sub

    ''' <summary>
    ''' Looks for key in column 2 and sets the combo read from column 3: True selects index 0
    ''' ("共有"), False index 1 ("個別"). A row of 0 or below changes nothing, so the header is never
    ''' touched.
    ''' </summary>
    Public Sub SetRowShare(ByVal key As String, ByVal status As Boolean)
        Rem RowCheck用処理の流用
        Dim row As Integer = mPanel.FindRowByLabelText(2, key)
        If (row > 0) Then
            Dim cmbCell As System.Windows.Forms.ComboBox
            cmbCell = mPanel.GetControlFromPosition(2 + 1, row)
            If status Then
                cmbCell.SelectedIndex = 0
            Else
                cmbCell.SelectedIndex = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the row whose ID column reads key and sets one check cell, with cmd counted from the
    ''' column before RESULT. RESULT is at index 2 in COLUMNS, so the column is cmd + 1: a cmd of 1
    ''' reaches column 2 and a cmd of 5 reaches column 6.
    ''' </summary>
    Public Sub SetRowCheck(ByVal key As String, ByVal cmd As Integer, ByVal status As Boolean)
        Dim column As Integer = COLUMNS2.IndexOf("RESULT") - 1
        Dim row As Integer = mPanel.FindRowByLabelText(ID_LABEL_INDEX, key)
        ' A row of 0 or below changes nothing, so the header is never written.
        If (row > 0) Then
            Dim btmCell As clsCheckImage
            btmCell = mPanel.GetControlFromPosition(cmd + column, row)
            btmCell.Checked = status
        End If
    End Sub

    ''' <summary>
    ''' Builds row 0 of the table with the same column arithmetic as AddIconRow, so each header sits
    ''' over its check cells. The constructor passes mPanel, so panel and mPanel here name one
    ''' object.
    ''' </summary>
    Private Sub AddHeaderRow(ByVal panel As TableLayoutPanel)
        Dim column As Integer

        mPanel.SuspendLayout()
        ' Tops the style list up to one style per column, each 30 pixels wide, before any column
        ' index is used below.
        While mPanel.ColumnStyles.Count < COLUMN_COUNT
            mPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 30))
        End While

        Dim lblCellCmd As System.Windows.Forms.Label
        Dim lblCell As System.Windows.Forms.Label
        Dim cmnCell As System.Windows.Forms.Label
        Dim imgResult As PictureBox
        Dim imgImport As PictureBox
        Dim imgExport As PictureBox
        Dim imgParam As PictureBox
        Dim imgCache As PictureBox


        lblCellCmd = New System.Windows.Forms.Label
        lblCellCmd.Text = "アイコン名"
        lblCellCmd.TextAlign = ContentAlignment.MiddleCenter

        lblCell = New System.Windows.Forms.Label
        lblCell.Text = "識別名"
        lblCell.TextAlign = ContentAlignment.MiddleCenter

        cmnCell = New System.Windows.Forms.Label
        cmnCell.Text = "設定"
        cmnCell.TextAlign = ContentAlignment.MiddleCenter

        imgResult = New PictureBox
        imgResult.Image = My.Resources.bar_chart_16
        imgResult.Anchor = AnchorStyles.None

        imgImport = New PictureBox
        imgImport.Image = My.Resources.file_import_16
        imgImport.Anchor = AnchorStyles.None

        imgExport = New PictureBox
        imgExport.Image = My.Resources.file_export_16
        imgExport.Anchor = AnchorStyles.None

        imgParam = New PictureBox
        ' No Anchor is set on these two images, so they keep the default top-left anchor instead
        ' of being centred like the three above.
        imgParam.Image = My.Resources.configure_16

        imgCache = New PictureBox
        imgCache.Image = My.Resources.cache_16

        column = 0

        With panel.Controls
            .Add(lblCellCmd, column, 0)
            column += 1
            .Add(lblCell, column, 0)
            If COLUMNS2.Contains("設定") Then
                column += 1
                .Add(cmnCell, column, 0)
            End If
            .Add(imgResult, 1 + column, 0)
            .Add(imgImport, 2 + column, 0)
            .Add(imgExport, 3 + column, 0)
            .Add(imgParam, 4 + column, 0)
            .Add(imgCache, 5 + column, 0)
        End With

        ' The name and alias columns, and the share column when present, switch to 30 percent each
        ' and divide the width left after the fixed 30-pixel check columns.
        column = 0
        mPanel.ColumnStyles(column).SizeType = SizeType.Percent
        mPanel.ColumnStyles(column).Width = 30
        column += 1
        mPanel.ColumnStyles(column).SizeType = SizeType.Percent
        mPanel.ColumnStyles(column).Width = 30
        If COLUMNS2.Contains("設定") Then
            column += 1
            mPanel.ColumnStyles(column).SizeType = SizeType.Percent
            mPanel.ColumnStyles(column).Width = 30
        End If

        mPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))
        ' RowCount goes from 1 to 2, leaving row 1 as the empty row AddIconRow fills first.
        panel.RowCount += 1
        mPanel.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Click is raised before DoubleClick, so selectRow has already made the double-clicked icon
    ''' current when this opens it.
    ''' </summary>
    Private Sub dclickRow(ByVal sender As Object, ByVal e As System.EventArgs)
        mPanel.Focus()
        openChildForm(mCurrentIcon, mCurrentIconKey)
    End Sub

    Private Sub cellPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.TableLayoutCellPaintEventArgs)
        If e.Row = 0 Then
            Return
        End If
        ' Body cells are filled white; row 0 is left to the panel's own background.
        e.Graphics.FillRectangle(Brushes.White, e.CellBounds)
    End Sub

    ''' <summary>
    ''' Appends the icon to this menu's path, e.g. TreeName "G\M" and icon "I" give "G\M\I", and
    ''' sends OPEN_ICON_FORM with the menu's TreeKey as the parent; nothing is sent while the icon
    ''' name or key is empty.
    ''' </summary>
    Private Sub openChildForm(ByVal iconName As String, ByVal iconKey As String)
        Dim name As String = TreeName + "\" + iconName
        Dim key As String = TreeKey + "\" + iconKey
        If iconName.Length > 0 AndAlso iconKey.Length > 0 Then
            observable.Notify(NotifyCmd.OPEN_ICON_FORM, name, key, TreeKey)
        End If
    End Sub

    Private Sub openIconButton_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        openChildForm(mCurrentIcon, mCurrentIconKey)
    End Sub

    Private Sub menuNameComboBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMenuName.TextChanged
        mMenuLabelChanged = True
    End Sub

    Private Sub menuNameComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMenuName.SelectedIndexChanged
        ' Removing the selected menu leaves nothing selected, and mLastIndex keeps the last one.
        If cmbMenuName.SelectedIndex < 0 Then Return
        mLastIndex = cmbMenuName.SelectedIndex
        ' The chosen label and its signature become the last path segment: with TreeName "G\M1",
        ' TreeKey "K\s1" and "M2" mapped to "s2", OPEN_MENU_FORM gets "G\M2", "K\s2" and, after
        ' the in-place update, TreeKey "K\s2".
        Dim name As String = CStr(cmbMenuName.Items(mLastIndex))
        Dim key As String = CStr(mMenuNameToSignature.Item(name))

        ' Before TreeName and TreeKey are set there is no path to build, so nothing is sent.
        If (mLastNames Is Nothing) OrElse (mLastKeys Is Nothing) Then
            Return
        End If

        Dim names(mLastNames.Length - 1) As String
        Dim keys(mLastKeys.Length - 1) As String
        Array.Copy(mLastNames, names, mLastNames.Length)
        names(names.Length - 1) = name
        Array.Copy(mLastKeys, keys, mLastKeys.Length)
        keys(keys.Length - 1) = key
        ' The last segments are updated in place, so TreeKey and TreeName name the chosen menu.
        mLastKeys(mLastKeys.Length - 1) = mMenuNameToSignature.Item(name)
        mLastNames(mLastNames.Length - 1) = name
        observable.Notify(NotifyCmd.OPEN_MENU_FORM, Join(names, "\"), Join(keys, "\"), TreeKey)
    End Sub

    ''' <summary>
    ''' Runs only after the text has changed since the last check: the new text replaces the old
    ''' label in the combo and the map, and SET_MENU_TITLE is sent with the path, the new title and
    ''' the unchanged signature. A refusal sets e.Cancel, so focus stays in the combo, and puts the
    ''' old text back.
    ''' </summary>
    Private Sub menuNameComboBox_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmbMenuName.Validating
        If (mMenuLabelChanged) Then
            mMenuLabelChanged = False
            Dim key As String

            ' An item still selected is renamed with only the registry's check, without the
            ' duplicate or empty-name checks below.
            If (cmbMenuName.SelectedIndex >= 0) Then
                key = CStr(cmbMenuName.Items(cmbMenuName.SelectedIndex))
                If Not takeMenuName(key, e) Then Return
                cmbMenuName.Items(cmbMenuName.SelectedIndex) = cmbMenuName.Text
            Else
                ' Typed text that matches no item leaves nothing selected, so the item renamed is
                ' the one at mLastIndex.
                key = CStr(cmbMenuName.Items(mLastIndex))
                If (mMenuNameToSignature.ContainsKey(cmbMenuName.Text)) Then
                    e.Cancel = True
                    MsgBox("既に同名のメニューがあります", MsgBoxStyle.OkOnly, "Web分析メニュー設定")
                    cmbMenuName.Text = key
                    Return
                ElseIf cmbMenuName.Text.Trim().Length = 0 Then
                    e.Cancel = True
                    MsgBox("メニュー名を指定してください", MsgBoxStyle.OkOnly, "Web分析メニュー設定")
                    cmbMenuName.Text = key
                    Return
                ElseIf Not takeMenuName(key, e) Then
                    Return
                Else
                    cmbMenuName.Items(mLastIndex) = cmbMenuName.Text
                End If
            End If
            ' The signature moves to the new label; if the name did not change, the same key is
            ' removed and added again.
            Dim value As String = mMenuNameToSignature.Item(key)
            mMenuNameToSignature.Remove(key)
            mMenuNameToSignature.Add(cmbMenuName.Text, value)
            observable.Notify(NotifyCmd.SET_MENU_TITLE, TreeName, TreeKey, cmbMenuName.Text, value)
        End If
    End Sub

    ''' <summary>
    ''' Takes the combo's text in the menu-name registry of all groups, freeing the old name. A
    ''' taken name is refused with the registry's message, and the old name comes back.
    ''' </summary>
    Private Function takeMenuName(ByVal oldName As String, ByVal e As CancelEventArgs) As Boolean
        Dim msg As String = MenuValidator.CheckMenuName(cmbMenuName.Text, CStr(mMenuNameToSignature(oldName)), oldName)
        ' A Nothing message means the new name was accepted.
        If msg Is Nothing Then Return True
        e.Cancel = True
        MsgBox(msg, MsgBoxStyle.OkOnly, "Web分析メニュー設定")
        cmbMenuName.Text = oldName
        Return False
    End Function


    ''' <summary>
    ''' Sends OPEN_MENU_GROUP_FORM for the parent by dropping this menu's segment, so "G\M" becomes
    ''' "G"; TreeName and TreeKey must have been set first.
    ''' </summary>
    Private Sub okButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim names((mLastNames.Length - 2)) As String
        Dim keys((mLastKeys.Length - 2)) As String
        Array.Copy(mLastNames, names, mLastNames.Length - 1)
        Array.Copy(mLastKeys, keys, mLastKeys.Length - 1)
        observable.Notify(NotifyCmd.OPEN_MENU_GROUP_FORM, Join(names, "\"), Join(keys, "\"), TreeKey)
    End Sub


    ''' <summary>
    ''' Joins and splits on "\", so a segment cannot itself contain "\"; "K\s" splits into two
    ''' segments.
    ''' </summary>
    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            Return Join(mLastKeys, "\")
        End Get
        Set(ByVal Value As String)
            mLastKeys = Split(Value, "\")
        End Set
    End Property


    Public Property TreeName() As String Implements IForm.TreeName
        Get
            Return Join(mLastNames, "\")
        End Get
        Set(ByVal Value As String)
            mLastNames = Split(Value, "\")
        End Set
    End Property

    ''' <summary>
    ''' Returns the passed memento as a clsMenuProxy, or a new one when none is passed; no form
    ''' state is written into it here, and a memento of another type makes CType throw.
    ''' </summary>
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
        Dim proxy As clsMenuProxy = CType(mement, clsMenuProxy)
        If proxy Is Nothing Then
            proxy = New clsMenuProxy
        End If
        Return proxy
    End Function

    ''' <summary>
    ''' Layout stays suspended for the whole rebuild and is resumed in Finally, also on the early
    ''' return or an exception.
    ''' </summary>
    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement
        Try
            mPanel.SuspendLayout()
            ' Selection, rows and menu names are cleared first, so a Nothing memento leaves an
            ' empty form.
            mSelectedRow = -1
            ClearIcons()
            ClearMenu()
            Dim proxy As clsMenuProxy = CType(mement, clsMenuProxy)
            If proxy Is Nothing Then
                Return
            End If
            mCurrentIcon = ""
            mCurrentIconKey = ""
            ' The path is set before the combo is filled, because SelectedIndexChanged returns
            ' early while mLastNames or mLastKeys is Nothing.
            Me.TreeName = proxy.TreeName
            Me.TreeKey = proxy.TreeKey
            Dim icon As clsIconProxy
            For Each icon In proxy.IconList
                ' Icons are kept once per signature: a later icon whose signature is already shown
                ' is skipped.
                If Not mSignatureToIcon.ContainsKey(icon.Signature) Then
                    AddIconRow(icon)
                    Dim pprox As clsResult
                    ' Each list ticks its column once any entry is configured; further configured
                    ' entries set the same check again.
                    For Each pprox In icon.ResultList.ContentTable.Values
                        If pprox.IsConfigured Then
                            SetRowCheck(icon.AliasName, CmdType.RESULT, True)
                        End If
                    Next

                    Dim port As clsImport
                    For Each port In icon.ImportList.ContentTable.Values
                        If port.IsConfigured Then
                            SetRowCheck(icon.AliasName, CmdType.IMPORT, True)
                        End If
                    Next

                    Dim xport As clsExport
                    For Each xport In icon.ExportList.ContentTable.Values
                        If xport.IsConfigured Then
                            SetRowCheck(icon.AliasName, CmdType.EXPORT, True)
                        End If
                    Next

                    Dim param As clsParam
                    For Each param In icon.ParamList.ContentTable.Values
                        If param.IsConfigured Then
                            SetRowCheck(icon.AliasName, CmdType.PARAM, True)
                        End If
                    Next

                    Dim cache As clsCache
                    For Each cache In icon.CacheList.ContentTable.Values
                        If cache.IsConfigured Then
                            SetRowCheck(icon.AliasName, CmdType.CACHE, True)
                        End If
                    Next
                End If

            Next
            ' Each observer may answer with an ArrayList of clsMenuProxy; Nothing answers are
            ' skipped, names from several answers are appended in turn, and a repeated name
            ' updates the signature in the map.
            Dim responses() As Object = observable.Notify(NotifyCmd.GET_SIBLING_MENU, proxy.MenuIconName, proxy.MenuIconKey)
            Dim menu As clsMenuProxy
            Dim i As Integer
            For i = 0 To responses.Length - 1
                If Not responses(i) Is Nothing Then
                    Dim other As ArrayList = CType(responses(i), ArrayList)
                    For Each menu In other
                        cmbMenuName.Items.Add(menu.Name)
                        If (mMenuNameToSignature.ContainsKey(menu.Name)) Then
                            mMenuNameToSignature(menu.Name) = menu.Signature
                        Else
                            mMenuNameToSignature.Add(menu.Name, menu.Signature)
                        End If
                    Next
                    Try
                        observable.isNotifyMode = False
                        ' IndexOf gives -1 when proxy.Name is not among the items, which leaves
                        ' nothing selected; the selection is set again after each answer's names
                        ' are added.
                        cmbMenuName.SelectedIndex = cmbMenuName.Items.IndexOf(proxy.Name)
                    Finally
                        observable.isNotifyMode = True
                    End Try
                End If
            Next
        Finally
            mPanel.ResumeLayout()
        End Try
    End Sub

    Private Sub btnDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetail.Click
        ' VB array bounds are upper indices, so these arrays are one longer than the path, and the
        ' extra segment names the detail page: "G\M" becomes "G\M\詳細設定" with a key ending in
        ' "__DETAIL__".
        Dim names(mLastNames.Length) As String
        Dim keys(mLastKeys.Length) As String
        Array.Copy(mLastNames, names, mLastNames.Length)
        Array.Copy(mLastKeys, keys, mLastKeys.Length)
        names(names.Length - 1) = "詳細設定"
        keys(keys.Length - 1) = "__DETAIL__"
        observable.Notify(NotifyCmd.OPEN_MENU_DETAIL_FORM, Join(names, "\"), Join(keys, "\"), TreeKey)
    End Sub

End Class
