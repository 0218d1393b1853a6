''' <summary>
''' A form that lists the menus of one menu group as rows in a table: a name label followed by five
''' check images that match the header icons. It syncs with other parts of the program through an
''' observer link, using NotifyCmd commands both ways. SetMement rebuilds the rows from a
''' clsMenuGroupProxy, and GetMement merges the current rows back into one. The label text of each
''' row is the key into mMenuNameToKey, which holds the menu's signature. mSelectedRow records the
''' clicked row between selectRow and the open and delete buttons.
''' </summary>
Public Class frmMenuGroup
    Implements IObservable, IObserver, IOriginator, IForm
    ''' <summary>
    ''' Filled in the constructor with the children of TopPanel, in that container's order.
    ''' </summary>
    Public controllist() As Windows.Forms.Control


    Private mPanel As clsTableLayoutPanel
    Private observable As clsObservable
    ''' <summary>
    ''' The parts of TreeName, split on the backslash; the TreeName property joins them again.
    ''' </summary>
    Private mLastNames() As String
    Private mLastKeys() As String
    ''' <summary>
    ''' Parallel to cmbMenuGroup.Items: index i here holds the key of combo item i, so both lists
    ''' must always grow together.
    ''' </summary>
    Private mMenuGroupKeys As ArrayList
    Private mMenuNameToKey As Hashtable
    ''' <summary>
    ''' Table row of the highlighted label, or -1 when none is selected; row 0 is the header, so
    ''' only values above 0 refer to a menu.
    ''' </summary>
    Private mSelectedRow As Integer
    Private mIsActive As Boolean
    ''' <summary>
    ''' Base text for new menu names: the group name set by SetMement, or a fixed default caption
    ''' once GetMement has cleared it.
    ''' </summary>
    Private mIconName As String
    Const LABEL_INDEX As Integer = 0
    Const COLUMN_COUNT As Integer = 6


    Property IsActive() As Boolean _
    Implements IObserver.IsActive
        Get
            Return mIsActive
        End Get
        Set(ByVal value As Boolean)
            mIsActive = value
        End Set

    End Property
    Public Sub New()
        InitializeComponent()

        ' Sizes the array to the exact child count so that CopyTo fills it without a gap.
        ReDim controllist(Me.Controls.Item("TopPanel").Controls.Count - 1)
        Me.Controls.Item("TopPanel").Controls.CopyTo(controllist, 0)

        mPanel = New clsTableLayoutPanel()

        mPanel.Dock = DockStyle.Fill
        mPanel.BorderStyle = BorderStyle.FixedSingle
        mPanel.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        mPanel.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        mPanel.AutoScroll = True

        mPanel.ColumnCount = COLUMN_COUNT
        ' Starts with one row; AddHeaderRow raises this to 2, which keeps RowCount one past the
        ' last filled row, as AddMenu relies on.
        mPanel.RowCount = 1


        AddHandler mPanel.CellPaint, AddressOf cellPaint
        Me.menuListPanel.Controls.Add(mPanel)

        observable = New clsObservable(Me)
        observable.isNotifyMode = True
        ' The header has to be row 0 before any AddMenu call, because AddMenu places its row at
        ' RowCount - 1.
        AddHeaderRow()

        mMenuGroupKeys = New ArrayList
        mMenuNameToKey = New Hashtable
        mIconName = Nothing

        mSelectedRow = -1

        IsActive = True

    End Sub
    ''' <summary>
    ''' Adds a group to the combo box and its key to mMenuGroupKeys at the same index, which
    ''' menuGroupComboBox_SelectedIndexChanged and UpdateStatus both depend on.
    ''' </summary>
    Public Sub AddMenuGroup(ByVal name As String, ByVal key As String)
        cmbMenuGroup.Items.Add(name)
        Me.mMenuGroupKeys.Add(key)
        If cmbMenuGroup.SelectedIndex > 0 Then
            cmbMenuGroup.SelectedIndex = 0
            cmbMenuGroup.Text = cmbMenuGroup.SelectedText
        End If

    End Sub

    Private Sub AddHeaderRow()

        Dim lb As Label

        Me.mPanel.SuspendLayout()

        ' Pads the table to one Absolute 30 style per column; the while loop leaves any styles
        ' that already exist unchanged.
        While Me.mPanel.ColumnStyles.Count < COLUMN_COUNT
            Me.mPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 30))
        End While

        lb = New Label
        lb.Text = "メニュー名"
        lb.TextAlign = ContentAlignment.MiddleLeft

        Dim panel1 As PictureBox = New PictureBox
        panel1.Image = My.Resources.bar_chart_16
        panel1.Anchor = AnchorStyles.None

        Dim panel2 As PictureBox = New PictureBox
        panel2.Image = My.Resources.file_import_16
        panel2.Anchor = AnchorStyles.None

        Dim panel3 As PictureBox = New PictureBox
        panel3.Image = My.Resources.file_export_16
        panel3.Anchor = AnchorStyles.None

        Dim panel4 As PictureBox = New PictureBox
        panel4.Image = My.Resources.configure_16
        panel4.Anchor = AnchorStyles.None

        Dim panel5 As PictureBox = New PictureBox
        panel5.Image = My.Resources.cache_16
        panel5.Anchor = AnchorStyles.None

        With Me.mPanel
            .AddControlTo(lb, 0, 0)
            .AddControlTo(panel1, 1, 0)
            .AddControlTo(panel2, 2, 0)
            .AddControlTo(panel3, 3, 0)
            .AddControlTo(panel4, 4, 0)
            .AddControlTo(panel5, 5, 0)
        End With

        ' Column 0 becomes the only Percent column, so it takes all the width left after the five
        ' 30-pixel icon columns, whatever its percent value.
        Me.mPanel.ColumnStyles.Item(0).SizeType = SizeType.Percent
        Me.mPanel.ColumnStyles.Item(0).Width = 30

        Me.mPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))
        Me.mPanel.RowCount += 1

        Me.mPanel.ResumeLayout()

    End Sub


    ''' <summary>
    ''' A label already in mMenuNameToKey is ignored, so neither a second row nor a second key is
    ''' added for the same name.
    ''' </summary>
    Public Sub AddMenu(ByVal label As String, ByVal key As String)

        Dim rowPosition As Integer
        If Not Me.mMenuNameToKey.Contains(label) Then
            mMenuNameToKey.Add(label, key)

            ' With the header alone, RowCount is 2, so the first menu goes into row 1, and the
            ' increment at the end moves the next one to row 2.
            rowPosition = Me.mPanel.RowCount - 1

            Me.mPanel.SuspendLayout()

            Dim lb As Label = New Label
            lb.Text = label
            lb.BackColor = Color.White
            lb.TextAlign = ContentAlignment.MiddleLeft
            ' Sized to fit its text; the row is still cut to the column width.
            lb.Width = lb.PreferredWidth

            ' Only the label reacts to clicks, so selecting or opening a row means clicking its
            ' name and not a check image.
            AddHandler lb.Click, AddressOf selectRow
            AddHandler lb.DoubleClick, AddressOf dclickRow

            ' The five check images run left to right under the five header icons and start
            ' unchecked; SetRowCheck later sets them by column index.
            Dim cb1 As New clsCheckImage
            cb1.BackColor = Color.White
            cb1.Checked = False

            Dim cb2 As New clsCheckImage
            cb2.BackColor = Color.White
            cb2.Checked = False

            Dim cb3 As New clsCheckImage
            cb3.BackColor = Color.White
            cb3.Checked = False

            Dim cb4 As New clsCheckImage
            cb4.BackColor = Color.White
            cb4.Checked = False

            Dim cb5 As New clsCheckImage
            cb5.BackColor = Color.White
            cb5.Checked = False


            With Me.mPanel
                .AddControlTo(lb, 0, rowPosition)
                .AddControlTo(cb1, 1, rowPosition)
                .AddControlTo(cb2, 2, rowPosition)
                .AddControlTo(cb3, 3, rowPosition)
                .AddControlTo(cb4, 4, rowPosition)
                .AddControlTo(cb5, 5, rowPosition)
            End With

            Me.mPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))

            Me.mPanel.ResumeLayout()

            Me.mPanel.RowCount += 1
        End If
    End Sub

    Public Sub RemoveMenu(ByVal name As String)

        ' The row is removed even when the name has no key; the validator is told about the
        ' removal only for known names.
        Me.mPanel.RemoveRowByLabelText(LABEL_INDEX, name)
        If Me.mMenuNameToKey.ContainsKey(name) Then
            Dim key As String
            key = CStr(mMenuNameToKey(name))
            Dim validator As IValidator
            validator = New MenuValidator(key)
            ' Validate is passed the old name in the second argument and Nothing in the first, the
            ' reverse of the call in addMenuButton_Click.
            validator.Validate(Nothing, name)
            Me.mMenuNameToKey.Remove(name)
        End If

    End Sub

    ''' <summary>
    ''' Clears the key map and the table body together, so later AddMenu calls are not taken for
    ''' duplicates.
    ''' </summary>
    Public Sub ClearMenu()
        Me.mSelectedRow = -1
        Me.mMenuNameToKey.Clear()
        Me.mPanel.ClearTableBody()

    End Sub


    ''' <summary>
    ''' The cmdtype value is used directly as the column index, so it has to be 1 to 5 for the
    ''' control there to be a clsCheckImage. Row 0 and a name that is not found both leave every
    ''' check unchanged.
    ''' </summary>
    Public Sub SetRowCheck(ByVal name As String, ByVal cmdtype As Integer, ByVal status As Boolean)
        Dim cbx As clsCheckImage
        Dim column = cmdtype
        Dim row As Integer
        row = mPanel.FindRowByLabelText(LABEL_INDEX, name)
        If row > 0 Then


            cbx = CType(mPanel.GetControlFromPosition(column, row), clsCheckImage)
            cbx.Checked = status
        End If
    End Sub
    Private Sub cellPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.TableLayoutCellPaintEventArgs)

        '先頭行以外を背景白色
        If e.Row > 0 Then
            e.Graphics.FillRectangle(Brushes.White, e.CellBounds)
        End If
    End Sub
    Private Sub saveAndExitButton_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.observable.Notify(NotifyCmd.QUIT)
    End Sub
    ''' <summary>
    ''' Sends both the display path and the key path of the menu, e.g. TreeName "G" and menu "M"
    ''' give "G\M", with the group's TreeKey passed again as the last argument.
    ''' </summary>
    Private Sub openChildForm(ByVal menuName As String)
        Dim key As String

        key = CStr(mMenuNameToKey.Item(menuName))

        observable.Notify(NotifyCmd.OPEN_MENU_FORM, Me.TreeName & "\" & menuName, Me.TreeKey & "\" & key, TreeKey)

    End Sub

    Private Sub dclickRow(ByVal sender As Object, ByVal e As EventArgs)

        Dim lb As Label = CType(sender, Label)
        openChildForm(lb.Text)


    End Sub
    Private Sub selectRow(ByVal sender As Object, ByVal e As EventArgs)

        Dim ctrl As Control = CType(sender, Control)
        Dim label As Label
        ' Each row label sits directly in the table, so its parent is the panel that holds every
        ' row.
        Dim panel As clsTableLayoutPanel = CType(ctrl.Parent, clsTableLayoutPanel)
        Dim pos As TableLayoutPanelCellPosition

        '前回の行の背景色を再設定
        If Me.mSelectedRow > -1 Then
            label = CType(panel.GetControlFromPosition(LABEL_INDEX, mSelectedRow), Label)
            If label IsNot Nothing Then
                label.BackColor = Color.White
                label.ForeColor = Color.Black
            End If
        End If

        label = TryCast(sender, Label)
        label.BackColor = Color.MidnightBlue
        label.ForeColor = Color.White

        pos = panel.GetPositionFromControl(ctrl)
        Me.mSelectedRow = pos.Row
        ' Turning the button on also fires btnDeleteMenu_EnabledChanged, which swaps in the active
        ' image.
        btnDeleteMenu.Enabled = True


    End Sub

#Region "IObservable実装"

    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        observable.Attach(observer)
    End Sub
    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        observable.Detach(observer)
    End Sub
#End Region
#Region "IObserver実装"
    ''' <summary>
    ''' Works on commands only while IsActive is true; otherwise it returns Nothing and makes no
    ''' change. The return value is always Nothing.
    ''' </summary>
    Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus
        Dim cmdCode As String
        Dim name As String
        Dim key As String
        Dim ret As Object = Nothing

        If IsActive Then
            ' Notify mode stays off while the incoming command is applied.
            Me.observable.isNotifyMode = False
            cmdCode = CStr(args(0))
            Select Case cmdCode
                Case NotifyCmd.ADD_MENU_GROUP
                    name = CStr(args(1))
                    key = CStr(args(2))
                    AddMenuGroup(name, key)

                Case NotifyCmd.OPEN_MENU_GROUP_FORM
                    Dim pos As Integer
                    name = CStr(args(1))
                    key = CStr(args(2))
                    ' A key path such as "G1\M2" is cut to its first part, "G1", so a command that
                    ' names a menu still selects its group.
                    Dim array() As String = Split(key, "\")
                    If array.Length > 1 Then
                        key = array(0)
                    End If

                    pos = Me.mMenuGroupKeys.IndexOf(key)
                    ' Setting the index raises menuGroupComboBox_SelectedIndexChanged, whose
                    ' Notify call runs while notify mode is off.
                    Me.cmbMenuGroup.SelectedIndex = pos


                Case Else

            End Select
            Me.observable.isNotifyMode = True
        End If
        Return ret

    End Function
    Private Sub openIconButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lb As Label

        Dim row = Me.mSelectedRow
        ' The check against 0 skips the header row and the -1 that means nothing is selected.
        If row > 0 Then
            lb = CType(mPanel.GetControlFromPosition(LABEL_INDEX, row), Label)
            openChildForm(lb.Text)
        End If
    End Sub
    Private Sub menuGroupComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMenuGroup.SelectedIndexChanged

        Dim cmb As ComboBox = CType(sender, ComboBox)
        ' Reads the name and key at the same index, relying on both lists being filled together by
        ' AddMenuGroup.
        Dim name As String = CStr(cmb.Items.Item(cmb.SelectedIndex))
        Dim key As String = CStr(mMenuGroupKeys.Item(cmb.SelectedIndex))

        observable.Notify(NotifyCmd.OPEN_MENU_GROUP_FORM, name, key, TreeKey)



    End Sub
    Private Sub addMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddMenu.Click
        Dim dlg As dlgGetItemText
        Dim sig As String = GenerateSignature()
        If Me.mIconName Is Nothing Then
            Me.mIconName = "新しいメニュー名"
        End If


        Dim label As String = Me.mIconName
        Dim count As Integer
        Dim validator As IValidator = New MenuValidator(sig)
        count = 2
        ' Adds a counter starting at 2 while Check returns true, e.g. with base "X" and "X" and
        ' "X2" taken, the proposal becomes "X3".
        While validator.Check(label)
            label = Me.mIconName & count
            count += 1
        End While
        ' The dialog gets the same validator, so the text typed there is checked the same way as
        ' the proposed name.
        dlg = New dlgGetItemText(validator)
        dlg.Text = "新しいメニュー名"
        dlg.ItemText = label
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            label = dlg.ItemText
            validator.Validate(label, Nothing)

            AddMenu(label, sig)
            ' The new menu's table row is added before observers are told to install it under this
            ' group's tree path.
            observable.Notify(NotifyCmd.INSTALL_MENU, Me.TreeName, Me.TreeKey, label, sig)
        End If
        ' Disposes the dialog whether it was confirmed or cancelled.
        dlg.Dispose()
        dlg = Nothing
    End Sub
    Private Sub deleteMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteMenu.Click
        Dim lb As Label
        If MsgBox("削除してもよろしいですか？", MsgBoxStyle.OkCancel, "Web分析メニュー設定") = MsgBoxResult.Ok Then
            Dim row = mSelectedRow
            If row > 0 Then

                lb = CType(mPanel.GetControlFromPosition(LABEL_INDEX, row), Label)

                RemoveMenu(lb.Text)
                observable.Notify(NotifyCmd.UNINSTALL_MENU, Me.TreeName, Me.TreeKey, lb.Text)
                ' The row is gone, so nothing stays selected, as after SetMement.
                Me.mSelectedRow = -1
                Me.btnDeleteMenu.Enabled = False

            End If

        End If

    End Sub
    Property TreeKey() As String Implements IForm.TreeKey
        Get
            ' Joins the split parts again, so setting "A\B" stores {"A","B"} and reading it
            ' returns "A\B".
            Return Join(mLastKeys, "\")


        End Get
        Set(ByVal Value As String)
            mLastKeys = Split(Value, "\")

        End Set
    End Property
    Property TreeName() As String Implements IForm.TreeName
        Get
            Return Join(mLastNames, "\")
        End Get
        Set(ByVal Value As String)
            mLastNames = Split(Value, "\")

        End Set
    End Property

    ''' <summary>
    ''' Adds to the given proxy when there is one, otherwise to a new proxy named after this form's
    ''' tree path. Existing menu proxies are matched by signature and take the current label as
    ''' their name, so a renamed menu keeps its proxy.
    ''' </summary>
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
        Dim menugrpProxy As clsMenuGroupProxy = DirectCast(mement, clsMenuGroupProxy)
        Dim menuProxy As clsMenuProxy
        Dim sigMenuProxy As clsMenuProxy
        Dim sigEntry As DictionaryEntry
        If menugrpProxy Is Nothing Then
            menugrpProxy = New clsMenuGroupProxy
            menugrpProxy.Name = Me.TreeName
            menugrpProxy.Key = Me.TreeKey
        End If

        Dim enumerator As IDictionaryEnumerator = Me.mMenuNameToKey.GetEnumerator

        While enumerator.MoveNext()
            sigEntry = enumerator.Current
            menuProxy = Nothing
            For Each sigMenuProxy In menugrpProxy.MenuList
                ' Matches on the key stored in mMenuNameToKey, so a menu whose signature is not
                ' yet in the list gets a new proxy with that signature.
                If sigMenuProxy.Signature = sigEntry.Value Then
                    menuProxy = sigMenuProxy
                    Exit For
                End If
            Next
            If menuProxy Is Nothing Then
                menuProxy = New clsMenuProxy
                menuProxy.Signature = CStr(sigEntry.Value)
                menugrpProxy.MenuList.Add(menuProxy)
            End If
            menuProxy.Name = CStr(sigEntry.Key)
        End While

        ' Stale proxies are first collected in a separate list, because removing items from
        ' MenuList inside its own For Each would break the enumeration.
        Dim removeMenuList As New ArrayList
        For Each sigMenuProxy In menugrpProxy.MenuList
            If Me.mMenuNameToKey.ContainsKey(sigMenuProxy.Name) = False Then
                removeMenuList.Add(sigMenuProxy)
            End If
        Next
        For Each sigMenuProxy In removeMenuList
            menugrpProxy.MenuList.Remove(sigMenuProxy)
            ' Each proxy whose name is no longer in the table is reported to observers as deleted.
            observable.Notify(NotifyCmd.DELETE_MENU, Me.TreeName, Me.TreeKey, sigMenuProxy.Name)
        Next
        ' Resets the name base, so the next new menu starts from the fixed default caption.
        Me.mIconName = Nothing
        Return menugrpProxy
    End Function

    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement

        Dim menuGrpProxy As clsMenuGroupProxy
        Dim menuProxy As clsMenuProxy
        Dim iconProxy As clsIconProxy
        Dim resultProxy As clsResult
        Dim importProxy As clsImport
        Dim exportProxy As clsExport
        Dim paramProxy As clsParam
        Dim cacheProxy As clsCache


        Try

            menuGrpProxy = DirectCast(mement, clsMenuGroupProxy)
            Me.TreeName = menuGrpProxy?.TreeName
            Me.TreeKey = menuGrpProxy?.TreeKey
            ' Layout stays suspended while every row is rebuilt; the Finally block resumes it even
            ' on the early Exit Sub or on an exception.
            Me.mPanel.SuspendLayout()
            ' ClearMenu also resets mSelectedRow, so no stale row index survives the reload.
            Me.ClearMenu()
            Me.btnDeleteMenu.Enabled = False

            Me.mIconName = menuGrpProxy?.Name

            ' Observers are told to clear before the null check, so a Nothing memento still leaves
            ' them and the table empty.
            Me.observable.Notify(NotifyCmd.CLEAR_MENU, Me.TreeName, Me.TreeKey)

            If menuGrpProxy Is Nothing Then Exit Sub

            For Each menuProxy In menuGrpProxy.MenuList

                AddMenu(menuProxy.Name, menuProxy.Signature)
                observable.Notify(NotifyCmd.ADD_MENU, Me.TreeName, Me.TreeKey, menuProxy.Name, menuProxy.Signature)

                For Each iconProxy In menuProxy.IconList
                    ' A row gets a check in a column when at least one entry of that type in any
                    ' icon of the menu is configured; a check that is already set is simply set
                    ' again.
                    For Each resultProxy In iconProxy.ResultList.ContentTable.Values
                        If resultProxy.IsConfigured = True Then
                            Me.SetRowCheck(menuProxy.Name, CmdType.RESULT, True)
                        End If
                    Next
                    For Each importProxy In iconProxy.ImportList.ContentTable.Values
                        If importProxy.IsConfigured = True Then
                            Me.SetRowCheck(menuProxy.Name, CmdType.IMPORT, True)
                        End If
                    Next
                    For Each exportProxy In iconProxy.ExportList.ContentTable.Values
                        If exportProxy.IsConfigured = True Then
                            Me.SetRowCheck(menuProxy.Name, CmdType.EXPORT, True)
                        End If
                    Next
                    For Each paramProxy In iconProxy.ParamList.ContentTable.Values
                        If paramProxy.IsConfigured = True Then
                            Me.SetRowCheck(menuProxy.Name, CmdType.PARAM, True)
                        End If
                    Next


                    For Each cacheProxy In iconProxy.CacheList.ContentTable.Values
                        If cacheProxy.IsConfigured = True Then
                            Me.SetRowCheck(menuProxy.Name, CmdType.CACHE, True)
                        End If
                    Next
                Next

            Next


        Finally

            Me.mPanel.ResumeLayout()
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Keeps the button image in step with its state: the plain delete image when enabled and the
    ''' alternate image when disabled.
    ''' </summary>
    Private Sub btnDeleteMenu_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteMenu.EnabledChanged
        Dim btn As Button = CType(sender, Button)
        If btn.Enabled Then
            btn.BackgroundImage = My.Resources.delete_24
        Else
            btn.BackgroundImage = My.Resources.delete_24g
        End If

    End Sub
End Class
