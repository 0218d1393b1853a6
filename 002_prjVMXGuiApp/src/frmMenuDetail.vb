''' <summary>
''' Edits the detail settings of one menu node, moving them between a clsMenuDetailProxy and three
''' tab pages: title, layout and pause. SetMement stores the proxy, raises the three "entered first"
''' flags and calls tabPageEntered for each page, which fills that page's controls once and then
''' lowers its flag. GetMement reads the controls back into a proxy, turning radio buttons into
''' strings such as "grid" or "popup", and rebuilds the result order list through dumpResultOrder.
''' On the layout page, configured result items appear as rows in the draggable grdOrder, while the
''' rest are kept in mDisabledResultOrders and added after the grid rows when saving, so they
''' survive a load and save round trip. The cancel button sends observers the parent path, which it
''' finds by dropping the last segment of the backslash-separated tree paths.
''' </summary>
Public Class frmMenuDetail
    Implements IObservable
    Implements IObserver
    Implements IOriginator
    Implements IForm

    Private mObservable As clsObservable
    Private mActive As Boolean

    ''' <summary>
    ''' Path segments produced by splitting on "\". The same index in both arrays refers to the same
    ''' tree level, and the cancel handler treats the last element as this node.
    ''' </summary>
    Private mLastNames As String()
    Private mLastKeys As String()
    ''' <summary>
    ''' The proxy given to the last SetMement call. tabPageEntered reads every value from it, so it
    ''' must be set before any page is loaded.
    ''' </summary>
    Private mLastMement As clsMenuDetailProxy

    Private mFlgGridLayout As Boolean
    ''' <summary>
    ''' True means the next tabPageEntered call for that page reloads its controls from mLastMement.
    ''' New and SetMement set these flags, and tabPageEntered clears each one after filling its
    ''' page.
    ''' </summary>
    Private mFlgLayoutTabPageEnteredFirst As Boolean
    Private mFlgTitleTabPageEnteredFirst As Boolean
    Private mFlgPauseTabPageEnteredFirst As Boolean

    ''' <summary>
    ''' Wraps grdOrder so that rows can be reordered by dragging. It is created in initGridOrder
    ''' after the columns exist.
    ''' </summary>
    Private mDraggable As clsDraggableDataGridView
    ''' <summary>
    ''' Result items whose IsConfigured is False. They are kept out of the grid, but dumpResultOrder
    ''' still writes them back into the proxy.
    ''' </summary>
    Private mDisabledResultOrders As ArrayList

    Private Const SpecifiableEachItemNewline As Boolean = False

    ''' <summary>
    ''' A snapshot array of TopPanel's child controls taken in the constructor. Controls added to
    ''' TopPanel later do not appear in it.
    ''' </summary>
    Public controllist() As Windows.Forms.Control

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' ReDim takes an upper bound, so Count - 1 gives an array whose length equals Count; for
        ' example, 5 controls give indices 0 to 4.
        ReDim Me.controllist(Me.Controls("TopPanel").Controls.Count - 1)
        Me.Controls("TopPanel").Controls.CopyTo(Me.controllist, 0)


        mObservable = New clsObservable(Me)
        mObservable.isNotifyMode = True
        mActive = False

        ' Index 0 (column count) stores the size in LayoutGridX and index 1 (row count) stores it
        ' in LayoutGridY. Both GetMement and tabPageEntered depend on this order.
        cmbGridDirection.Items.Add("列数")
        cmbGridDirection.Items.Add("行数")
        cmbGridDirection.SelectedIndex = 0

        ' Makes the first load of the layout page build the grid columns; after that they are
        ' never rebuilt.
        mFlgInit = True

        mLastMement = Nothing

        mFlgTitleTabPageEnteredFirst = True
        mFlgLayoutTabPageEnteredFirst = True
        mFlgPauseTabPageEnteredFirst = True

        mDisabledResultOrders = New ArrayList()

        ' Only these two radio buttons are wired to checkedChanged; rdoIndexLayout is not.
        AddHandler rdoGridLayout.CheckedChanged, AddressOf checkedChanged
        AddHandler rdoPulldownLayout.CheckedChanged, AddressOf checkedChanged

        AddHandler btnCancel.Click, AddressOf Me.cancelButton_Click
    End Sub

    Public Property IsActive() As Boolean Implements IObserver.IsActive
        Get
            Return mActive
        End Get
        Set(ByVal value As Boolean)
            mActive = value
        End Set
    End Property

    Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus
        Dim ret = Nothing
        Dim cmd As String
        cmd = CStr(args(0))

        Return ret
    End Function

    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        mObservable.Attach(observer)
    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        mObservable.Detach(observer)
    End Sub

    Public Property TreeKey As String Implements IForm.TreeKey
        Get
            ' Joining with "\" reverses the Split in the setter; for example, {"a","b"} becomes
            ' "a\b".
            Return Join(mLastKeys, "\")
        End Get
        Set(ByVal value As String)
            mLastKeys = Split(value, "\")
        End Set
    End Property

    Public Property TreeName As String Implements IForm.TreeName
        Get
            Return Join(mLastNames, "\")
        End Get
        Set(ByVal value As String)
            mLastNames = Split(value, "\")
        End Set
    End Property

    ''' <summary>
    ''' When mement is Nothing, a new proxy is created; otherwise the supplied object is filled in
    ''' place and returned. DirectCast throws if the object is not a clsMenuDetailProxy.
    ''' </summary>
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
        Dim mementObject As clsMenuDetailProxy = DirectCast(mement, clsMenuDetailProxy)
        If (mementObject Is Nothing) Then
            mementObject = New clsMenuDetailProxy()
        End If

        mementObject.Comment = txtMenuComment.Text

        If (rdoGridLayout.Checked) Then
            mementObject.LayoutType = "grid"
        ElseIf (rdoPulldownLayout.Checked) Then
            mementObject.LayoutType = "pulldown"
        Else
            mementObject.LayoutType = "index_link"
        End If

        ' A non-numeric size makes CInt throw, and the Catch falls back to 2. For example, "abc"
        ' with the column direction gives LayoutGridX = 2 and LayoutGridY = 0. The unused axis is
        ' always set to 0, and tabPageEntered uses that 0 to tell the direction.
        If (cmbGridDirection.SelectedIndex = 0) Then
            Try
                mementObject.LayoutGridX = CInt(txtGridSize.Text)
            Catch exp As Exception
                mementObject.LayoutGridX = 2
            End Try
            mementObject.LayoutGridY = 0
        Else
            mementObject.LayoutGridX = 0
            Try
                mementObject.LayoutGridY = CInt(txtGridSize.Text)
            Catch exp As Exception
                mementObject.LayoutGridY = 2
            End Try

        End If
        ' These two values are fixed and are not read from any control.
        mementObject.LayoutSubplot = False
        mementObject.LayoutOrder = "custom"

        mementObject.LayoutAddIndex = chkAddIndex.Checked

        mementObject.HelpText = txtHelp.Text
        ' The checkbox means "disable help", so its value is inverted.
        mementObject.ShowHelp = Not chkHelpDisable.Checked

        If (rdoShowHelpInline.Checked) Then
            mementObject.HelpDisplay = "inline"
        Else
            mementObject.HelpDisplay = "popup"
        End If

        mementObject.PauseMessage = txtPauseMessage.Text

        ' If neither radio is checked, the empty string is stored, which tabPageEntered maps back
        ' to the manual radio.
        If (rdoShowParaWindowAlways.Checked) Then
            mementObject.AutoShowWindow = "all"
        ElseIf (rdoShowParaWindowIfNecessity.Checked) Then
            mementObject.AutoShowWindow = "para"
        Else
            mementObject.AutoShowWindow = ""
        End If

        If (rdoShowParaInline.Checked) Then
            mementObject.ParaDisplay = "inline"
        Else
            mementObject.ParaDisplay = "window"
        End If


        ' The proxy-level flag is always True. The per-item Newline values come from
        ' chkNewlineAfterEachItem in dumpResultOrder.
        mementObject.NewlineAfterEachItem = True

        ' Replaces the proxy's ResultOrderItemList with the current grid rows followed by the
        ' disabled items.
        dumpResultOrder(mementObject)

        ' Cancel stays disabled after the state has been captured, until the next SetMement
        ' enables it again.
        btnCancel.Enabled = False
        Return mementObject
    End Function

    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement
        Dim mementObject As clsMenuDetailProxy = DirectCast(mement, clsMenuDetailProxy)

        ' These assignments go through the property setters, which split the paths into the arrays
        ' used by the cancel handler.
        TreeName = mementObject.TreeName
        TreeKey = mementObject.TreeKey

        '順序を取得　結果アイテムの順序表示オーダーは保存しない
        mementObject.GetAllResultsOrder()

        ' Stored before the tabPageEntered calls below, because they read from mLastMement.
        mLastMement = mementObject

        mFlgTitleTabPageEnteredFirst = True
        mFlgLayoutTabPageEnteredFirst = True
        mFlgPauseTabPageEnteredFirst = True

        ' Each page is passed as the sender; with all three flags raised, every page is filled
        ' from the new proxy straight away.
        tabPageEntered(Me.tabTitle, Nothing)
        tabPageEntered(Me.tabLayout, Nothing)
        tabPageEntered(Me.tabPause, Nothing)


        btnCancel.Enabled = True
    End Sub


    Private Sub cancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each array is one element shorter so that it holds only the parent path. For example,
        ' names {"Root","Menu1"} become {"Root"}, and a single-segment path gives an empty array
        ' that joins to an empty string.
        Dim pNames(mLastNames.Length - 2) As String
        Dim pKeys(mLastKeys.Length - 2) As String

        Array.Copy(mLastNames, pNames, mLastNames.Length - 1)
        Array.Copy(mLastKeys, pKeys, mLastKeys.Length - 1)


        ' The arguments are the command, the parent name path, the parent key path and this node's
        ' full key path.
        mObservable.Notify(NotifyCmd.RESTORE_FROM_MENU_DETAIL _
                           , Join(pNames, "\") _
                           , Join(pKeys, "\") _
                           , Me.TreeKey)

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the radio being unchecked as well as the one being checked.
    ''' Returning early for the unchecked one makes each switch run toggleControlEnable once.
    ''' </summary>
    Private Sub checkedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim rdobox As Windows.Forms.RadioButton
        rdobox = DirectCast(sender, Windows.Forms.RadioButton)
        If (rdobox.Checked = False) Then
            Return
        End If


        toggleControlEnable()
    End Sub

    Private Sub toggleControlEnable()

    End Sub
    Private mFlgInit As Boolean


    ''' <summary>
    ''' The columns are added in this order: label, icon name, variable name, display order combo.
    ''' insertGridOrderRow and dumpResultOrder both address cells by this position.
    ''' </summary>
    Private Sub initGridOrder()

        grdOrder.Columns.Clear()

        Dim colTable As DataGridViewComboBoxColumn

        Dim ColLabel As DataGridViewTextBoxColumn
        Dim colIconName As DataGridViewTextBoxColumn
        Dim colVarName As DataGridViewTextBoxColumn

        ColLabel = New DataGridViewTextBoxColumn
        ColLabel.HeaderText = "表示名"
        ColLabel.Width = 100
        ColLabel.SortMode = DataGridViewColumnSortMode.Automatic

        Me.grdOrder.Columns.Add(ColLabel)
        colIconName = New DataGridViewTextBoxColumn
        colIconName.HeaderText = "アイコン名"
        colIconName.Width = 100
        colIconName.SortMode = DataGridViewColumnSortMode.Automatic

        Me.grdOrder.Columns.Add(colIconName)

        colVarName = New DataGridViewTextBoxColumn
        colVarName.HeaderText = "変数名"
        colVarName.Width = 80
        colVarName.SortMode = DataGridViewColumnSortMode.Automatic

        Me.grdOrder.Columns.Add(colVarName)

        colTable = New DataGridViewComboBoxColumn
        colTable.HeaderText = "枠内表示順序"
        colTable.Width = 100
        colTable.DisplayStyleForCurrentCellOnly = True
        colTable.SortMode = DataGridViewColumnSortMode.NotSortable


        Me.grdOrder.Columns.Add(colTable)


        ' Attached only after the columns exist; mFlgInit makes sure it is created just once.
        mDraggable = New clsDraggableDataGridView(Me.grdOrder)
    End Sub

    '表示対象リストに1行追加
    Private Sub insertGridOrderRow(ByVal orderItem As clsResultOrderItem)

        Dim cellIconName As DataGridViewTextBoxCell
        Dim cellTable As DataGridViewComboBoxCell
        Dim row As New DataGridViewRow()

        '表示名
        Dim cellLabel As New DataGridViewTextBoxCell()
        row.Cells.Add(cellLabel)
        cellLabel.Value = orderItem.Label
        ' Only the label can be edited; the icon name and variable name cells are read-only.
        cellLabel.ReadOnly = False '上書き許可

        '型名
        cellIconName = New DataGridViewTextBoxCell()
        row.Cells.Add(cellIconName)
        cellIconName.Value = orderItem.IconName
        cellIconName.ReadOnly = True

        'VarName
        Dim cellVarName As New DataGridViewTextBoxCell()
        row.Cells.Add(cellVarName)
        cellVarName.Value = orderItem.VarName
        cellVarName.ReadOnly = True

        'Table内順序
        cellTable = New DataGridViewComboBoxCell()
        row.Cells.Add(cellTable)
        Dim sources As New ArrayList()
        ' The combo choices depend on what the item supports. Both graph and table give two
        ' orderings with the values "graph" and "table"; when neither is supported, a single
        ' "table" entry with an empty label is added.
        If (orderItem.TableEnable AndAlso orderItem.GraphEnable) Then
            sources.Add(New clsDataSource("graph", "グラフ→表"))
            sources.Add(New clsDataSource("table", "表→グラフ"))
        ElseIf (orderItem.GraphEnable) Then
            sources.Add(New clsDataSource("graph", "グラフ"))
        ElseIf (orderItem.TableEnable) Then
            sources.Add(New clsDataSource("table", "表"))
        Else
            sources.Add(New clsDataSource("table", ""))
        End If

        ' Copies the ArrayList into a typed array for DataSource. DisplayMember and ValueMember
        ' name clsDataSource's properties.
        Dim dsrc(sources.Count - 1) As clsDataSource
        Dim i As Integer
        For i = 0 To sources.Count - 1
            dsrc(i) = DirectCast(sources(i), clsDataSource)
        Next i

        cellTable.DataSource = dsrc


        cellTable.DisplayMember = "Display"
        cellTable.ValueMember = "Value"

        ' Priority is read only after Validate has been called.
        orderItem.Validate()

        ' Any other Priority leaves the combo cell without a value.
        If (orderItem.Priority = "table") Then
            cellTable.Value = "table"

        ElseIf (orderItem.Priority = "graph") Then
            cellTable.Value = "graph"

        End If

        Me.grdOrder.Rows.Add(row)

    End Sub

    Private Sub dumpResultOrder(ByVal menuDetail As clsMenuDetailProxy)

        ' Cleared first, so repeated GetMement calls on the same proxy do not duplicate items.
        menuDetail.ResultOrderItemList.Clear()

        Dim label As String
        Dim iconName As String
        Dim varName As String
        Dim priority As String
        Dim newline As Boolean
        ' One checkbox value is applied to every item.
        newline = Me.chkNewlineAfterEachItem.Checked
        Dim gridOrder As DataGridView

        gridOrder = Me.grdOrder
        ' Commits a pending cell edit, such as a label being typed or a combo being open, so the
        ' loop below reads the edited value.
        gridOrder.CommitEdit(DataGridViewDataErrorContexts.Commit)

        Dim c As Integer = 0
        ' Rows are read in on-screen order, which keeps the drag-and-drop order.
        For i As Integer = 0 To gridOrder.Rows.Count - 1

            c = 0

            label = CStr(gridOrder.Item(c, i).Value)

            c += 1
            iconName = CStr(gridOrder.Item(c, i).Value)

            c += 1
            varName = CStr(gridOrder.Item(c, i).Value)

            c += 1
            priority = CStr(gridOrder.Item(c, i).Value)

            Dim result As New clsResultOrderItem()
            result.Label = label
            result.IconName = iconName
            result.VarName = varName
            result.Priority = priority
            result.Newline = newline
            menuDetail.ResultOrderItemList.Add(result)
        Next i

        Dim item As clsResultOrderItem
        ' Disabled items go after all grid rows and keep the order in which tabPageEntered
        ' collected them.
        For Each item In Me.mDisabledResultOrders
            menuDetail.ResultOrderItemList.Add(item)
        Next

    End Sub

    ''' <summary>
    ''' The sender must be a TabPage. Each branch runs only while its page's flag is raised.
    ''' </summary>
    Private Sub tabPageEntered(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim tabPage As TabPage = DirectCast(sender, TabPage)
        Dim mement As clsMenuDetailProxy = mLastMement

        tabPage.SuspendLayout()
        If ((tabPage.Name = Me.tabLayout.Name) AndAlso Me.mFlgLayoutTabPageEnteredFirst) Then
            If (mFlgInit) Then
                initGridOrder()
                mFlgInit = False
            End If

            ' Both collections are cleared before refilling, so a later SetMement does not stack
            ' rows or disabled items.
            grdOrder.Rows.Clear()
            Me.mDisabledResultOrders.Clear()

            Dim orderItem As clsResultOrderItem
            For Each orderItem In mement.ResultOrderItemList

                If (orderItem.IsConfigured) Then
                    insertGridOrderRow(orderItem)
                Else
                    Me.mDisabledResultOrders.Add(orderItem)
                End If
            Next

            If (mement.LayoutType = "grid") Then
                rdoGridLayout.Checked = True
            ElseIf (mement.LayoutType = "pulldown") Then
                rdoPulldownLayout.Checked = True
            Else
                rdoIndexLayout.Checked = True
            End If

            ' An X of 0 means the row direction was saved; for example, X = 0 and Y = 3 shows "3"
            ' with index 1.
            If (mement.LayoutGridX = 0) Then
                txtGridSize.Text = CStr(mement.LayoutGridY)
                cmbGridDirection.SelectedIndex = 1
            Else
                txtGridSize.Text = CStr(mement.LayoutGridX)
                cmbGridDirection.SelectedIndex = 0
            End If

            If (mement.LayoutSubplot) Then
                '無視
            End If

            ' Any other value leaves the parameter display radios as they are; the help display
            ' choice below works the same way.
            Select Case (mement.ParaDisplay)
                Case "window"
                    rdoShowParaWindow.Checked = True
                Case "inline"
                    rdoShowParaInline.Checked = True
            End Select

            chkAddIndex.Checked = mement.LayoutAddIndex

            chkNewlineAfterEachItem.Checked = mement.NewlineAfterEachItem

            mFlgLayoutTabPageEnteredFirst = False
        ElseIf ((tabPage.Name = Me.tabTitle.Name) AndAlso mFlgTitleTabPageEnteredFirst) Then

            txtMenuComment.Text = mement.Comment
            txtHelp.Text = mement.HelpText
            chkHelpDisable.Checked = Not (mement.ShowHelp)

            If (mement.HelpDisplay = "inline") Then
                rdoShowHelpInline.Checked = True
            ElseIf (mement.HelpDisplay = "popup") Then
                rdoShowHelpPopup.Checked = True
            End If

            mFlgTitleTabPageEnteredFirst = False
        ElseIf ((tabPage.Name = Me.tabPause.Name) AndAlso mFlgPauseTabPageEnteredFirst) Then

            txtPauseMessage.Text = mement.PauseMessage
            ' The empty string stands for the manual setting, matching what GetMement writes when
            ' neither of the other radios is checked.
            Select Case (mement.AutoShowWindow)
                Case ""
                    rdoShowParaWindowManual.Checked = True
                Case "para"
                    rdoShowParaWindowIfNecessity.Checked = True
                Case "all"
                    rdoShowParaWindowAlways.Checked = True
            End Select
            mFlgPauseTabPageEnteredFirst = False
        End If

        tabPage.ResumeLayout()

    End Sub

End Class
