''' <summary>
''' Edits the table and graph settings of one result as a form page. SetMement fills the grids, text
''' boxes and radio buttons from a clsResult. GetMement writes the controls back into a clsResult,
''' or into a new one when none is given, and disables Cancel until the next SetMement. Graph image
''' sizes come from the runner's info file, looked up by the last segment of TreeKey, and are merged
''' with the sizes saved in the graph, both on load and again when the graph tool started by btnGV2
''' exits. Help text is kept per mode in four fields, so switching between shared and separate help
''' brings back what was typed, and Cancel sends observers a RESTORE_TO_COMMAND notification with
''' the parent tree path.
''' </summary>
Public Class frmResult
    Implements IObservable, IOriginator
    Implements IForm

    ''' <summary>
    ''' Snapshot of the controls inside TopPanel, filled once in the constructor; it is an array
    ''' copy, so later changes to that panel's controls do not show up here.
    ''' </summary>
    Public controllist() As Control

    ''' <summary>
    ''' Segments of TreeName and TreeKey, split on the backslash. The last key segment selects the
    ''' sizes in the info file, and Cancel drops the last segment of both paths.
    ''' </summary>
    Private mLastNames() As String
    Private mLastKeys() As String

    Private mObservable As clsObservable

    ''' <summary>
    ''' Pager row count chosen as default, held as text; empty means none has been chosen, and
    ''' GetMement then falls back to the first pager row.
    ''' </summary>
    Private mPagerItemDefault As String

    ''' <summary>
    ''' Runner taken from the result in SetMement; Nothing when the result has none, and then graph
    ''' sizes are neither read from nor written back to an info file.
    ''' </summary>
    Private mGV2 As clsGV2Runner

    ''' <summary>
    ''' True from a successful Run until Process_exited; while it is set, the graph tab refuses to
    ''' lose focus.
    ''' </summary>
    Private mFlgGV2Running As Boolean

    Private mHiddenSplitterRectAngle As Rectangle

    ''' <summary>
    ''' Result last passed to SetMement, kept so btnLoadColnames can rebuild the column grid from
    ''' it.
    ''' </summary>
    Private mLastResult As clsResult

    Private mDraggableTableCollist As clsDraggableDataGridView

    Private mFlgGV2Runnable As Boolean

    Public Delegate Sub UpdateGraphSizeDelegate(ByVal GV2 As clsGV2Runner)

    Public Sub New()
        InitializeComponent()
        ' controllist gets one slot per child of TopPanel, and CopyTo fills the slots in
        ' collection order.
        ReDim controllist(Me.Controls("TopPanel").Controls.Count - 1)
        Me.Controls("TopPanel").Controls.CopyTo(controllist, 0)

        mObservable = New clsObservable(Me)
        mObservable.isNotifyMode = True
        mPagerItemDefault = ""

        ' The grid columns are built here, before any SetMement adds rows, because rows are
        ' created from the grid's columns.
        initGraphTypeComboBox()
        initTableColumnsGrid()
        initGraphSizeGrid()
        mDraggableTableCollist = New clsDraggableDataGridView(Me.grdTableColumns)
        ' The pager grid is made now: Mono moves a new grid's current cell to its first row when it
        ' is first shown, which would otherwise replace the default that SetMement selected.
        Dim h As IntPtr = Me.grdTablePagerRows.Handle

        ' The three help-mode radio buttons share one handler that saves the text of the mode
        ' being left and lays out the mode being entered.
        AddHandler rdoHelpDisable.CheckedChanged, AddressOf toggleHelpStatusChanged
        AddHandler rdoUseSameHelp.CheckedChanged, AddressOf toggleHelpStatusChanged
        AddHandler rdoUseIndivisualHelp.CheckedChanged, AddressOf toggleHelpStatusChanged
        ' The handler checks the sender's name, so only chkFromPath changes the two view check
        ' boxes.
        AddHandler chkFromPath.CheckedChanged, AddressOf chkFromPath_CheckedChanged
    End Sub

    Private Sub initGraphTypeComboBox()

        ' Resetting DataSource to Nothing before assigning drops any earlier binding, so this
        ' method can run again.
        Me.cmbGraphType.DataSource = Nothing

        ' Value is the key stored in clsGraph.GraphType; Display is the label shown in the list.
        Dim src() As clsDataSource = { _
           New clsDataSource("bar_v", "垂直棒グラフ"), _
           New clsDataSource("bar_multi_layer_v", "積層垂直棒グラフ"), _
           New clsDataSource("bar_multi_bar_v", "集合垂直棒グラフ"), _
           New clsDataSource("line", "折れ線グラフ")}
        Me.cmbGraphType.DataSource = src

        Me.cmbGraphType.DisplayMember = "Display"
        Me.cmbGraphType.ValueMember = "Value"

        ' Default selection until SetMement applies the graph's own type.
        Call modUtilForForm.SetSelectedValue(Me.cmbGraphType, "bar_v", True)

    End Sub

    Private Sub initTableColumnsGrid()

        Dim item As DataGridViewTextBoxColumn
        Dim cmbitem As DataGridViewComboBoxColumn
        Dim src() As clsDataSource

        ' The column order is used by index elsewhere: 0 show, 1 column name, 2 type, 3 format, 4
        ' alignment, 5 width, 6 display name. grdTableColumnsSetDefaultValue, loadTableColumn and
        ' GetMement all read or write cells by these numbers.
        Me.grdTableColumns.Columns.Clear()

        Dim col As New DataGridViewCheckBoxColumn
        col.HeaderText = "表示"
        col.Width = 40
        Me.grdTableColumns.Columns.Add(col)

        item = New DataGridViewTextBoxColumn
        item.HeaderText = "列名"
        item.Width = 70
        Me.grdTableColumns.Columns.Add(item)

        cmbitem = New DataGridViewComboBoxColumn
        cmbitem.HeaderText = "型"
        cmbitem.Width = 65
        ' A type cell's value has to equal one of these Value strings, which is why the rest of
        ' the code writes CStr(1) rather than the integer 1.
        src = New clsDataSource() { _
            New clsDataSource(CStr(1), "文字列"), _
            New clsDataSource(CStr(2), "整数"), _
            New clsDataSource(CStr(3), "実数")}

        cmbitem.DataSource = src
        cmbitem.ValueMember = "Value"
        cmbitem.DisplayMember = "Display"
        Me.grdTableColumns.Columns.Add(cmbitem)

        item = New DataGridViewTextBoxColumn
        item.HeaderText = "書式"
        item.Width = 40
        Me.grdTableColumns.Columns.Add(item)

        cmbitem = New DataGridViewComboBoxColumn
        cmbitem.HeaderText = "文字揃え"
        ' These Value strings are what AlignList stores; "default" is the value given to new rows.
        src = New clsDataSource() { _
            New clsDataSource("default", "デフォルト"), _
            New clsDataSource("left", "左寄せ"), _
            New clsDataSource("center", "中央"), _
            New clsDataSource("right", "右寄せ")}

        cmbitem.DataSource = src
        cmbitem.ValueMember = "Value"
        cmbitem.DisplayMember = "Display"
        cmbitem.Width = 70
        Me.grdTableColumns.Columns.Add(cmbitem)

        item = New DataGridViewTextBoxColumn
        item.HeaderText = "幅"
        item.Width = 40
        Me.grdTableColumns.Columns.Add(item)

        item = New DataGridViewTextBoxColumn
        item.HeaderText = "表示名"
        item.Width = 70
        Me.grdTableColumns.Columns.Add(item)

        ' Called once by hand to fill the row already present, then hooked to RowsAdded so each
        ' later row gets the same defaults.
        grdTableColumnsSetDefaultValue(Me.grdTableColumns, Nothing)

        AddHandler Me.grdTableColumns.RowsAdded, _
                    AddressOf grdTableColumnsSetDefaultValue

    End Sub

    ''' <summary>
    ''' Works on the grid's last row and never reads e, so it can be called with Nothing. The
    ''' defaults are: shown, type "1", format "%s" and alignment "default". The width cell gets a
    ''' tooltip asking for pixels or a percentage, such as 100% or 20.
    ''' </summary>
    Private Sub grdTableColumnsSetDefaultValue(ByVal sender As DataGridView, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)

        Dim i As Integer = sender.Rows.Count - 1

        sender.Item(0, i).Value = True
        sender.Item(2, i).Value = CStr(1)
        sender.Item(3, i).Value = "%s"
        sender.Item(4, i).Value = "default"
        sender.Item(5, i).ToolTipText = "ピクセル数もしくはパーセントを指定してください。例：100%、20"

    End Sub

    Private Sub AddTableColumnsGridRow(ByVal columnName As String, ByVal setTemplateOnly As Boolean)

    End Sub
    '
    ' アイコン階層上で選択した表・グラフのアイコンであることを確認するためのキー
    '
    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            ' Join reverses the split in the setter, so a value like "K1\K2\K3" comes back
            ' unchanged.
            Return Join(mLastKeys, "\")
        End Get
        Set(ByVal value As String)
            mLastKeys = Split(value, "\")
        End Set
    End Property
    '
    ' アイコン階層上で選択した表・グラフのアイコンの名称を指定するために使用する
    '
    Public Property TreeName() As String Implements IForm.TreeName
        Get
            Return Join(mLastNames, "\")
        End Get
        Set(ByVal value As String)
            mLastNames = Split(value, "\")
        End Set
    End Property
    '
    ' グラフ設定ツールの終了後、アイコン情報ファイルのサイズ関連情報を
    ' グリッドに反映する。
    ' 画像サイズ情報はこのフォームには存在することはなく、アイコン情報ファイルから都度取得する。
    '
    Private Sub UpdateGraphSize(ByVal gv2 As clsGV2Runner)

        ' The info file is reloaded first because the graph tool has just written it; each entry
        ' in the returned list is a String array of name, width and height.
        Call gv2.Ifo.Load()
        Dim lst As ArrayList = gv2.Ifo.GetGraphSize(mLastKeys(mLastKeys.Length - 1))
        Dim imageNameList As New ArrayList
        Dim imageWidthList As New ArrayList
        Dim imageHeightList As New ArrayList

        Dim sizeInfo() As String
        For i As Integer = 0 To lst.Count - 1
            sizeInfo = lst(i)
            imageNameList.Add(sizeInfo(0))
            imageWidthList.Add(sizeInfo(1))
            imageHeightList.Add(sizeInfo(2))
        Next

        Dim objImgname As String
        Dim idx As Integer
        Dim row As DataGridViewRow

        Dim j As Integer

        ' Walks backwards so RemoveAt does not shift rows not yet visited. A row whose name is
        ' still in the file keeps the width and height the user typed, and its name leaves the
        ' pending lists; a row whose name has left the file is removed.
        For i As Integer = grdGraphSize.Rows.Count - 1 To 0 Step -1
            objImgname = grdGraphSize.Item(0, i).Value
            idx = imageNameList.IndexOf(objImgname)
            j = 0
            If idx > -1 Then
                imageNameList.RemoveAt(idx)
                imageWidthList.RemoveAt(idx)
                imageHeightList.RemoveAt(idx)
            Else
                Me.grdGraphSize.Rows.RemoveAt(i)
            End If
        Next

        ' Whatever is left in the lists is new in the file and is appended with the file's sizes.
        ' For example, grid rows A and B with file entries A and C keep A as it was, drop B and
        ' add C.
        For i As Integer = 0 To imageNameList.Count - 1

            row = New DataGridViewRow
            row.CreateCells(Me.grdGraphSize)

            j = 0
            row.Cells.Item(j).Value = imageNameList(i)
            j += 1
            row.Cells.Item(j).Value = imageWidthList(i)
            j += 1
            row.Cells.Item(j).Value = imageHeightList(i)
            j += 1

            Me.grdGraphSize.Rows.Add(row)
        Next


    End Sub

    '
    ' 代表する表・グラフアイコンの情報ファイルに設定されているサイズ関連情報を
    ' グリッドにロードする。
    ' 画像サイズ情報はこのフォームには存在することはなく、アイコン情報ファイルから都度取得する。
    '
    Private Sub LoadGraphSize(ByVal gv2 As clsGV2Runner, ByVal graph As clsGraph)

        ' Without a runner there is no info file, so no image is listed.
        Dim lst As New ArrayList
        If gv2 IsNot Nothing Then lst = gv2.Ifo.GetGraphSize(mLastKeys(mLastKeys.Length - 1))
        Dim imageNameList As New ArrayList
        Dim imageWidthList As New ArrayList
        Dim imageHeightList As New ArrayList

        ' The grid is rebuilt from scratch here, while UpdateGraphSize merges into the existing
        ' rows.
        Me.grdGraphSize.Rows.Clear()

        Dim sizeInfo() As String
        For k As Integer = 0 To lst.Count - 1
            sizeInfo = lst(k)
            imageNameList.Add(sizeInfo(0))
            imageWidthList.Add(sizeInfo(1))
            imageHeightList.Add(sizeInfo(2))
        Next

        Dim j As Integer
        Dim objImgname As String
        Dim grdImgWidth As Integer
        Dim grdImgHeigth As Integer
        Dim idx As Integer
        Dim row As DataGridViewRow

        Dim i As Integer
        ' Saved sizes win for images the file still lists, and saved images the file no longer
        ' lists are dropped. For example, file A 100x50 and B 200x80 with graph A 300x60 and C
        ' 10x10 give the rows A 300 60, then B 200 80, with C gone.
        For i = 0 To graph.ImageName.Count - 1

            objImgname = graph.ImageName(i)
            grdImgWidth = graph.ImageWidth(i)
            grdImgHeigth = graph.ImageHeight(i)

            idx = imageNameList.IndexOf(objImgname)
            j = 0

            If idx > -1 Then
                row = New DataGridViewRow
                row.CreateCells(Me.grdGraphSize)
                row.Cells.Item(j).Value = objImgname

                j += 1
                row.Cells.Item(j).Value = CStr(grdImgWidth)

                j += 1
                row.Cells.Item(j).Value = CStr(grdImgHeigth)

                j += 1
                Me.grdGraphSize.Rows.Add(row)

                imageNameList.RemoveAt(idx)
                imageWidthList.RemoveAt(idx)
                imageHeightList.RemoveAt(idx)

            Else
                '保存しない
            End If

        Next

        ' Images in the file but not in the saved graph follow, with the file's sizes.
        For i = 0 To imageNameList.Count - 1

            row = New DataGridViewRow
            row.CreateCells(Me.grdGraphSize)

            j = 0
            row.Cells.Item(j).Value = imageNameList(i)
            j += 1
            row.Cells.Item(j).Value = imageWidthList(i)
            j += 1
            row.Cells.Item(j).Value = imageHeightList(i)
            j += 1

            Me.grdGraphSize.Rows.Add(row)
        Next


    End Sub

    '
    ' グリッドのサイズ情報をグラフ情報に書き戻す
    '
    Private Sub DumpGraphSize(ByVal gv2 As clsGV2Runner, ByVal graph As clsGraph)

        Dim idx As Integer

        Dim imageNameList As New ArrayList

        Dim sizeInfo() As String
        ' Unlike LoadGraphSize, this needs a runner; GetMement calls it only when mGV2 is set.
        Dim lst As ArrayList = gv2.Ifo.GetGraphSize(mLastKeys(mLastKeys.Length - 1))
        For i As Integer = 0 To lst.Count - 1
            sizeInfo = lst(i)
            imageNameList.Add(sizeInfo(0))
        Next

        graph.ImageName.Clear()
        graph.ImageWidth.Clear()
        graph.ImageHeight.Clear()

        For i As Integer = 0 To grdGraphSize.Rows.Count - 1

            idx = 0

            ' Only rows whose name still appears in the info file, and whose width and height
            ' are numbers, are written back; a row left out takes the file's sizes on the next
            ' load. The three lists are cleared above, so they end up the same length.
            If imageNameList.Contains(grdGraphSize.Item(idx, i).Value) AndAlso _
                IsNumeric(grdGraphSize.Item(1, i).Value) AndAlso IsNumeric(grdGraphSize.Item(2, i).Value) Then

                ' IsNumeric accepts text such as "12.7", which CInt below rounds to 13.
                graph.ImageName.Add(CStr(grdGraphSize.Item(idx, i).Value))
                idx += 1
                graph.ImageWidth.Add(CInt(grdGraphSize.Item(idx, i).Value))
                idx += 1
                graph.ImageHeight.Add(CInt(grdGraphSize.Item(idx, i).Value))
                idx += 1

            Else
                '保存しない
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the column grid from result.Table. With restoreValid, grid rows whose name is still
    ''' among the table's columns are reused, so the user's show, format, alignment, width and
    ''' display name are kept and only the type is refreshed from the table. Other columns get new
    ''' rows from the table's lists. forceClear first calls LoadColumnInformation(True) on the
    ''' result.
    ''' </summary>
    Private Sub loadTableColumn(ByVal result As clsResult, Optional ByVal restoreValid As Boolean = True, Optional ByVal forceClear As Boolean = False)

        If forceClear Then
            Call result.LoadColumnInformation(True)
        End If

        Dim columnName As String
        Dim idx As Integer
        Dim valid As Hashtable
        Dim row As DataGridViewRow
        Dim table As clsTable = result.Table

        ' Keyed by column name; a name repeated in the grid would make Hashtable.Add throw, so the
        ' names are expected to be unique.
        valid = New Hashtable
        If restoreValid Then
            For Each row In Me.grdTableColumns.Rows
                columnName = row.Cells(1).Value
                If table.ColNameList.Contains(columnName) Then
                    valid.Add(columnName, row)
                End If
            Next
        End If

        ' The rows held in valid were collected before this clear and are added back below in the
        ' table's order.
        Me.grdTableColumns.Rows.Clear()
        ' The graph-bar column list is refilled with the same names, so SetMement must select
        ' GraphBarColname only after this has run.
        Me.cmbTableGraphbarColumn.Items.Clear()

        For i As Integer = 0 To table.EnableColList.Count - 1

            columnName = CStr(table.ColNameList(i))

            Me.cmbTableGraphbarColumn.Items.Add(columnName)

            If valid.ContainsKey(columnName) Then

                row = DirectCast(valid.Item(columnName), DataGridViewRow)

                idx = 2
                row.Cells(idx).Value = CStr(table.TypeList(i))
                idx += 1

            Else

                idx = 0
                row = New DataGridViewRow
                row.CreateCells(Me.grdTableColumns)
                row.Cells.Item(idx).Value = CBool(table.EnableColList(i))
                idx += 1
                row.Cells.Item(idx).Value = CStr(table.ColNameList(i))
                idx += 1
                row.Cells.Item(idx).Value = CStr(table.TypeList(i))
                idx += 1
                row.Cells.Item(idx).Value = CStr(table.FormatList(i))
                idx += 1
                row.Cells.Item(idx).Value = CStr(table.AlignList(i))
                idx += 1
                row.Cells.Item(idx).Value = CStr(table.ColWidthList(i))
                idx += 1
                row.Cells.Item(idx).Value = CStr(table.RenamedColnameList(i))
                idx += 1

            End If

            Me.grdTableColumns.Rows.Add(row)

        Next

    End Sub

    ''' <summary>
    ''' Writes every control into a clsResult and returns it. A memento that is passed in is filled
    ''' in place; otherwise a new clsResult is made. The table's column lists are cleared and
    ''' refilled in step, so index i in each list describes the same column.
    ''' </summary>
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement

        Dim table As clsTable
        Dim graph As clsGraph
        Dim idx As Integer

        '
        ' 結果情報を取得する
        '

        Dim result As clsResult = CType(mement, clsResult)
        If result Is Nothing Then
            result = New clsResult
        End If
        table = result.Table
        '
        ' 各入力項目から情報を取得する
        '
        table.View = chkTableView.Checked
        table.Title = txtTableTitle.Text
        table.EnableColList.Clear()
        table.ColNameList.Clear()
        table.TypeList.Clear()
        table.FormatList.Clear()
        table.AlignList.Clear()
        table.ColWidthList.Clear()
        table.RenamedColnameList.Clear()

        Dim val As String

        ' Commits a cell that is still being edited, so the value typed last is read below.
        Me.grdTableColumns.CommitEdit(DataGridViewDataErrorContexts.Commit)
        idx = 0
        For i As Integer = 0 To Me.grdTableColumns.Rows.Count - 1

            If Me.grdTableColumns.Rows(i).IsNewRow = False Then

                val = grdTableColumns.Item(1, i).Value

                ' Rows with an empty column name are not saved.
                If val IsNot Nothing AndAlso val.Length > 0 Then
                    idx = 0
                    table.EnableColList.Add(CBool(Me.grdTableColumns.Item(idx, i).Value))
                    idx += 1
                    table.ColNameList.Add(CStr(Me.grdTableColumns.Item(idx, i).Value))
                    idx += 1
                    table.TypeList.Add(CStr(Me.grdTableColumns.Item(idx, i).Value))
                    idx += 1
                    table.FormatList.Add(CStr(Me.grdTableColumns.Item(idx, i).Value))
                    idx += 1
                    table.AlignList.Add(CStr(Me.grdTableColumns.Item(idx, i).Value))
                    idx += 1
                    table.ColWidthList.Add(CStr(Me.grdTableColumns.Item(idx, i).Value))
                    idx += 1
                    table.RenamedColnameList.Add(CStr(Me.grdTableColumns.Item(idx, i).Value))
                    idx += 1
                End If
            End If
        Next

        table.ViewGraphBar = Me.chkTableGraphBar.Checked
        table.GraphBarTitle = Me.txtTableGraphbarTitle.Text
        table.GraphBarColname = modUtilForForm.GetSelectedValue(Me.cmbTableGraphbarColumn)

        ' GraphBarWidth is assigned straight from the text. Text the property cannot take, such as
        ' an empty box, raises InvalidCastException, and the width falls back to 100.
        Try
            table.GraphBarWidth = Me.txtTableGraphbarWidth.Text
        Catch ex As InvalidCastException
            table.GraphBarWidth = 100
        End Try


        table.ViewPager = Me.chkTablePager.Checked

        ' The same pattern applies to the page row count: an empty box gives 0, which SetMement
        ' shows again as an empty box.
        Try
            table.Rows = Me.txtTableRows.Text
        Catch ex As InvalidCastException
            table.Rows = 0
        End Try

        table.PagerItemList.Clear()

        Me.grdTablePagerRows.CommitEdit(DataGridViewDataErrorContexts.Commit)

        For i As Integer = 0 To Me.grdTablePagerRows.Rows.Count - 1

            ' A row that is not a number is not saved, as with the graph sizes.
            If Me.grdTablePagerRows.Rows(i).IsNewRow = False AndAlso IsNumeric(Me.grdTablePagerRows.Item(0, i).Value) Then
                ' CInt rounds text that is not a whole number, so "12.5" becomes 12 under
                ' round-half-to-even.
                table.PagerItemList.Add(CInt(Me.grdTablePagerRows.Item(0, i).Value))
            End If
        Next

        ' An explicit default wins. Otherwise the first pager row is used. A default that is not
        ' a number falls back to 0, as the row count does.
        Try
            If mPagerItemDefault.Length > 0 Then
                table.PagerItemDefault = CInt(mPagerItemDefault)
            Else
                '
                ' デフォルト値の指定がない場合は先頭行
                '
                table.PagerItemDefault = CInt(Me.grdTablePagerRows.Item(0, 0).Value)
            End If
        Catch ex As InvalidCastException
            table.PagerItemDefault = 0
        End Try


        '
        '   フォームに入力されている値をグラフ情報にデータを反映する
        '   同時に最新のGV2起動結果を反映
        '   (GV2が起動済みでなくても前回のグラフ設定内容を反映することもあるが時々変わってしまうので)
        '
        graph = result.Graph
        graph.View = chkGraphView.Checked

        '
        ' フォームから取得するタイトルの値を格納する
        '
        graph.GraphTitle = txtGraphTitle.Text
        ' ViewGraphTitle comes from the title alone; an empty title turns title display off.
        If graph.GraphTitle = "" Then
            graph.ViewGraphTitle = False
        Else
            graph.ViewGraphTitle = True
        End If


        graph.FromPath = chkFromPath.Checked
        graph.GraphType = modUtilForForm.GetSelectedValue(Me.cmbGraphType)

        ' Without a runner the saved sizes are kept as they are.
        If Me.mGV2 IsNot Nothing Then Call DumpGraphSize(Me.mGV2, graph)

        ' Only the fields of the chosen help mode are written. "same" stores one text and one
        ' display on the result, and "indivisual" stores separate text and display on the table
        ' and the graph. "none" writes no text, so values stored earlier stay in the result.
        If Me.rdoHelpDisable.Checked Then
            result.HelpMode = "none"
        ElseIf Me.rdoUseSameHelp.Checked Then
            result.HelpMode = "same"
            result.HelpText = Me.txtTableHelp.Text
            If Me.rdoShowTableHelpInline.Checked Then
                result.HelpDisplay = "inline"
            Else
                result.HelpDisplay = "popup"
            End If
        Else
            result.HelpMode = "indivisual"
            table.HelpText = Me.txtTableHelp.Text
            graph.HelpText = Me.txtGraphHelp.Text

            If Me.rdoShowTableHelpInline.Checked Then
                table.HelpDisplay = "inline"
            Else
                table.HelpDisplay = "popup"
            End If
            If Me.rdoShowGraphHelpInline.Checked Then
                graph.HelpDisplay = "inline"
            Else
                graph.HelpDisplay = "popup"
            End If
        End If

        result.IsConfigured = True
        result.IsValidConfigure = True

        ' Cancel stays disabled after the form's values have been taken, until the next SetMement
        ' enables it again.
        Me.btnCancel.Enabled = False

        Return result

    End Function

    ''' <summary>
    ''' Loads a clsResult into the form, or an empty one when given Nothing. Order matters here. The
    ''' tree keys come first because the size lookup uses the last key segment. The columns are
    ''' loaded before the graph-bar column is selected, and the enable states are toggled last so
    ''' they match the loaded check boxes.
    ''' </summary>
    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement

        Dim table As clsTable
        Dim graph As clsGraph
        Dim result As clsResult
        Dim i As Integer

        ' Both grids are emptied first so rows from the previous result never mix in.
        Me.grdTableColumns.Rows.Clear()
        Me.grdTablePagerRows.Rows.Clear()

        result = CType(mement, clsResult)
        If result Is Nothing Then
            result = New clsResult
        End If

        Me.mLastResult = result

        ' These set mLastNames and mLastKeys through the properties.
        Me.TreeName = result.TreeName
        Me.TreeKey = result.TreeKey

        Me.mGV2 = result.GV2

        ' With no runner, the tool button and its warning are left as they were.
        If Me.mGV2 IsNot Nothing Then

            ' A runner that cannot run disables the tool button, unchecks graph display and puts a
            ' warning on the button.
            If Me.mGV2.Runnable Then
                Me.btnGV2.Enabled = True
                warnProvider.SetError(btnGV2, "")
            Else
                Me.chkGraphView.Checked = False
                Me.btnGV2.Enabled = False
                warnProvider.SetError(btnGV2, "アイコンが実行済みでない場合、グラフ設定ツールは利用できません。")
            End If

        End If

        table = result.Table
        graph = result.Graph

        '
        '   GV2が最後に書き込んだファイルから値を取得し直す。
        '   GV2が起動されていない場合は前回の結果情報を反映する。
        '
        Call LoadGraphSize(Me.mGV2, graph)

        ' Setting a help radio button raises toggleHelpStatusChanged, which loads the text stored
        ' for that mode; the lines right after it then overwrite the text box with the result's
        ' own text. If the button was already checked, no event fires and only these lines apply.
        If result.HelpMode = "none" Then
            Me.rdoHelpDisable.Checked = True
        ElseIf result.HelpMode = "same" Then
            Me.rdoUseSameHelp.Checked = True
            Me.txtTableHelp.Text = result.HelpText
            Select Case result.HelpDisplay
                Case "inline" : Me.rdoShowTableHelpInline.Checked = True
                Case Else : Me.rdoShowTableHelpPopup.Checked = True
            End Select
        Else
            Me.rdoUseIndivisualHelp.Checked = True
            Me.txtTableHelp.Text = table.HelpText
            Select Case table.HelpDisplay
                Case "inline" : Me.rdoShowTableHelpInline.Checked = True
                Case Else : Me.rdoShowTableHelpPopup.Checked = True
            End Select
        End If
        ' Graph help text is loaded in every mode, so it is already in place if the user later
        ' switches to separate help.
        Me.txtGraphHelp.Text = graph.HelpText

        Select Case graph.HelpDisplay
            Case "inline" : Me.rdoShowGraphHelpInline.Checked = True
            Case Else : Me.rdoShowGraphHelpPopup.Checked = True
        End Select
        '
        ' 一度入力のあったHelpTextは使いまわせる
        '
        Me.mHelpTextForSame = result.HelpText
        Me.mHelpTextForTable = table.HelpText
        Me.mHelpDisplayForSame = result.HelpDisplay
        Me.mHelpDisplayForTable = table.HelpDisplay

        '
        '   結果情報をフォームにロードする
        '
        Me.chkTableView.Checked = table.View

        Me.txtTableTitle.Text = table.Title

        ' The status compares the saved columns with the result data: not yet run, names differ,
        ' or counts differ. Only the not-run case disables reloading the column names.
        Dim stat As Integer = result.LoadColumnInformation(False)

        Me.btnLoadColnames.Enabled = True

        Select Case stat
            Case ColumnStatus.OK : warnProvider.SetError(lblTableColumn, "")
            Case ColumnStatus.NotReady : warnProvider.SetError(lblTableColumn, "アイコンが実行済みでない場合、列情報が取得できません。") : Me.btnLoadColnames.Enabled = False
            Case ColumnStatus.ChangeColName : warnProvider.SetError(lblTableColumn, "設定の列名と結果データの列名が異なります。")
            Case ColumnStatus.ChangeNCol : warnProvider.SetError(lblTableColumn, "設定の列数と結果データの列数が異なります。")
        End Select

        ' Builds the grid from the saved table alone, without reusing rows; the grid was already
        ' cleared at the top.
        loadTableColumn(result, False, False)

        ' A value of 0 or less shows as an empty box, and GetMement turns an empty box back into
        ' 0.
        If table.Rows > 0 Then
            Me.txtTableRows.Text = table.Rows
        Else
            Me.txtTableRows.Text = ""
        End If

        Me.chkTableGraphBar.Checked = table.ViewGraphBar
        Me.txtTableGraphbarTitle.Text = table.GraphBarTitle

        modUtilForForm.SetSelectedValue(Me.cmbTableGraphbarColumn, table.GraphBarColname, True)
        Me.txtTableGraphbarWidth.Text = CStr(table.GraphBarWidth)

        Me.chkTablePager.Checked = table.ViewPager

        Dim row As DataGridViewRow
        Dim selectrow As DataGridViewRow
        Dim pageritem As Integer

        ' An empty pager list gets four default choices, and a missing default becomes 20 so that
        ' row is preselected. With these defaults, the rows are 10, 20, 50 and 100, row 20 becomes
        ' current, and the label reads "デフォルト=20".
        If table.PagerItemList.Count = 0 Then
            '
            ' ページ当たり出力行数選択候補が指定されていない場合
            ' デフォルト値としていくつかの行数を提示する
            '
            table.PagerItemList.Add(10)
            table.PagerItemList.Add(20)
            table.PagerItemList.Add(50)
            table.PagerItemList.Add(100)

            If table.PagerItemDefault <= 0 Then
                table.PagerItemDefault = 20
            End If
        End If

        selectrow = Nothing

        ' Each choice becomes a row; the last row whose value equals PagerItemDefault is the one
        ' remembered for selection.
        For i = 0 To table.PagerItemList.Count - 1

            pageritem = CInt(table.PagerItemList(i))
            row = New DataGridViewRow
            row.CreateCells(Me.grdTablePagerRows)
            row.Cells.Item(0).Value = CStr(pageritem)

            Me.grdTablePagerRows.Rows.Add(row)

            '
            ' 登録されている選択肢のうちデフォルト値にマッチする値があればその行を選択する。
            '
            If pageritem = table.PagerItemDefault Then
                selectrow = Me.grdTablePagerRows.Rows(i)
            End If
        Next

        ' The explicit call below updates mPagerItemDefault and its label even when the current
        ' cell did not change and no event fired.
        If selectrow IsNot Nothing Then
            selectrow.Selected = True
            grdTablePagerRows.CurrentCell = selectrow.Cells(0)
        End If

        Call setPagerRowsDefault()

        Me.chkGraphView.Checked = graph.View
        Me.chkFromPath.Checked = graph.FromPath
        modUtilForForm.SetSelectedValue(cmbGraphType, graph.GraphType, True)

        '
        ' 各ページに分かれているフォームの項目の情報をデータ情報である
        ' graph変数からロードする
        '

        Me.txtGraphTitle.Text = graph.GraphTitle

        ' Enable states are applied last so they follow the check boxes just loaded.
        Call toggleGraphView()
        Call toggleTableGraphBar()
        Call toggleTableView()

        ' Cancel is enabled for the freshly loaded state; GetMement disables it again.
        btnCancel.Enabled = True

    End Sub

    ''' <summary>
    ''' The observer list is held by mObservable, which the constructor creates with this form as
    ''' its source.
    ''' </summary>
    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach

        Me.mObservable.Attach(observer)

    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach

        Me.mObservable.Detach(observer)

    End Sub

    ''' <summary>
    ''' Handling the event keeps the grid from showing its default error dialog, for example for a
    ''' type cell whose value is not one of the listed strings.
    ''' </summary>
    Private Sub grdTableColumns_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdTableColumns.DataError
        e.ToString()
    End Sub

    ''' <summary>
    ''' Picks the pager default from the grid. With a current cell, its value is used, but on the
    ''' blank new row the last non-empty row's value is taken instead. With no current cell, the
    ''' first selected row's value is used. Only a non-empty value replaces mPagerItemDefault, so
    ''' otherwise the previous default stays; for example, rows 10, 20 and 50 with the cursor on the
    ''' new row give "50".
    ''' </summary>
    Private Sub setPagerRowsDefault()

        Dim grd As DataGridView = Me.grdTablePagerRows
        Dim cell As DataGridViewCell = grd.CurrentCell
        Dim row As DataGridViewRow = Nothing
        Dim val As String = ""
        Dim rowVal As String = ""

        If cell IsNot Nothing Then

            val = cell.Value

            If cell.OwningRow.IsNewRow Then
                For i As Integer = 0 To grd.Rows.Count - 1
                    row = grd.Rows.Item(i)
                    If row IsNot Nothing AndAlso row.IsNewRow = False Then
                        rowVal = row.Cells(0).Value
                        If rowVal IsNot Nothing AndAlso rowVal.Length > 0 Then
                            val = rowVal
                        End If
                    End If
                Next
            End If

        ElseIf grd.SelectedRows IsNot Nothing AndAlso grd.SelectedRows.Count > 0 Then
            row = grd.SelectedRows(0)
            If row.IsNewRow = False Then
                val = row.Cells(0).Value
            End If
        End If

        If val IsNot Nothing AndAlso val.Length > 0 Then
            mPagerItemDefault = val
            Me.lblPagerItemDefault.Text = "デフォルト=" + mPagerItemDefault
        End If

    End Sub

    Private Sub initGraphSizeGrid()

        Dim item As DataGridViewTextBoxColumn

        ' Rows come only from the info file and the saved graph, so the user cannot add or delete
        ' them; only width and height are editable.
        grdGraphSize.AllowUserToAddRows = False
        grdGraphSize.AllowUserToDeleteRows = False
        grdGraphSize.Columns.Clear()

        item = New DataGridViewTextBoxColumn
        item.HeaderText = "対象"
        item.Width = 150
        item.ReadOnly = True
        Me.grdGraphSize.Columns.Add(item)

        item = New DataGridViewTextBoxColumn
        item.HeaderText = "幅"
        item.Width = 70
        item.ReadOnly = False
        Me.grdGraphSize.Columns.Add(item)

        item = New DataGridViewTextBoxColumn
        item.HeaderText = "高さ"
        item.Width = 70
        item.ReadOnly = False
        Me.grdGraphSize.Columns.Add(item)

    End Sub

    ''' <summary>
    ''' Moving the cursor in the pager grid makes the row under it the default.
    ''' </summary>
    Private Sub grdTablePagerRows_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTablePagerRows.CurrentCellChanged
        Call setPagerRowsDefault()
    End Sub

    Private Sub chkTableView_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTableView.CheckedChanged

    End Sub

    ''' <summary>
    ''' Called from SetMement after the table view check box has been loaded.
    ''' </summary>
    Private Sub toggleTableView()

        If chkTableView.Checked Then
            txtTableTitle.Enabled = True
            grdTableColumns.Enabled = True
        Else
            txtTableTitle.Enabled = False
            grdTableColumns.Enabled = False
        End If

    End Sub

    Private Sub chkTableGraphBar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTableGraphBar.CheckedChanged
        Call toggleTableGraphBar()
    End Sub

    ''' <summary>
    ''' Also runs on every change of chkTableGraphBar, so the three graph-bar inputs follow the box
    ''' as it changes.
    ''' </summary>
    Private Sub toggleTableGraphBar()
        If Me.chkTableGraphBar.Checked Then
            Me.txtTableGraphbarTitle.Enabled = True
            Me.cmbTableGraphbarColumn.Enabled = True
            Me.txtTableGraphbarWidth.Enabled = True
        Else
            Me.txtTableGraphbarTitle.Enabled = False
            Me.cmbTableGraphbarColumn.Enabled = False
            Me.txtTableGraphbarWidth.Enabled = False
        End If
    End Sub

    Private Sub chkGraphView_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGraphView.CheckedChanged
    End Sub

    Private Sub toggleGraphView()
        If chkGraphView.Checked Then
            Me.txtGraphTitle.Enabled = True
            Me.cmbGraphType.Enabled = True
        Else
            Me.txtGraphTitle.Enabled = False
            Me.cmbGraphType.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Help text and display remembered per mode: the Same pair for shared help, the Table pair for
    ''' the table's own help. They are saved when a mode's radio button is unchecked and loaded when
    ''' it is checked.
    ''' </summary>
    Private mHelpTextForSame As String
    Private mHelpTextForTable As String
    Private mHelpDisplayForSame As String
    Private mHelpDisplayForTable As String

    ''' <summary>
    ''' Runs for both the button being unchecked and the one being checked. The unchecking call
    ''' saves the text box and the table inline or popup choice into the fields of the mode being
    ''' left. The checking call lays out the panels and loads that mode's saved text. The save has
    ''' to run before the load; otherwise the loaded text would be saved under the mode being left.
    ''' </summary>
    Private Sub toggleHelpStatusChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim rdo As RadioButton = DirectCast(sender, RadioButton)
        Dim helpDisplay As String

        If rdo.Checked = False Then

            If Me.rdoShowTableHelpInline.Checked Then
                helpDisplay = "inline"
            Else
                helpDisplay = "popup"
            End If

            ' Leaving "none" saves nothing, since that mode holds no text.
            Select Case rdo.Name
                Case Me.rdoUseSameHelp.Name : Me.mHelpTextForSame = Me.txtTableHelp.Text : Me.mHelpDisplayForSame = helpDisplay
                Case Me.rdoUseIndivisualHelp.Name : Me.mHelpTextForTable = Me.txtTableHelp.Text : Me.mHelpDisplayForTable = helpDisplay
            End Select

        Else

            Select Case rdo.Name

                Case Me.rdoHelpDisable.Name

                    Me.grpTableHelp.Visible = False
                    Me.txtTableHelp.Visible = False

                    Me.grpGraphHelp.Visible = False
                    Me.txtGraphHelp.Visible = False

                    Me.rdoShowTableHelpPopup.Visible = False
                    Me.rdoShowTableHelpInline.Visible = False
                    Me.rdoShowGraphHelpPopup.Visible = False
                    Me.rdoShowGraphHelpInline.Visible = False

                Case Me.rdoUseIndivisualHelp.Name

                    Me.grpTableHelp.Text = "表の説明"
                    SplitContainer1.Panel2Collapsed = False
                    SplitContainer1.IsSplitterFixed = False
                    ' Each pane gets at least a quarter of the split container's height. CType
                    ' rounds the Double, so a height of 402 gives 100.5 and then 100 under
                    ' round-half-to-even.
                    SplitContainer1.Panel1MinSize = CType(SplitContainer1.Size.Height / 4, Integer)
                    SplitContainer1.Panel2MinSize = CType(SplitContainer1.Size.Height / 4, Integer)

                    Me.grpTableHelp.Visible = True
                    Me.txtTableHelp.Visible = True
                    Me.txtTableHelp.Text = Me.mHelpTextForTable

                    Me.grpGraphHelp.Visible = True
                    Me.txtGraphHelp.Visible = True

                    Me.rdoShowTableHelpPopup.Visible = True
                    Me.rdoShowTableHelpInline.Visible = True

                    Select Case Me.mHelpDisplayForTable
                        Case "inline" : Me.rdoShowTableHelpInline.Checked = True
                        Case Else : Me.rdoShowTableHelpPopup.Checked = True
                    End Select
                    Me.rdoShowGraphHelpInline.Visible = True
                    Me.rdoShowGraphHelpPopup.Visible = True

                Case Me.rdoUseSameHelp.Name

                    ' Shared help collapses the lower pane and fixes the splitter. Panel2MinSize
                    ' goes back to 0, dropping the quarter-height minimum that separate help set.
                    SplitContainer1.Panel2Collapsed = True
                    SplitContainer1.IsSplitterFixed = True
                    SplitContainer1.Panel2MinSize = 0

                    Me.grpTableHelp.Text = "説明"

                    Me.grpTableHelp.Visible = True
                    Me.txtTableHelp.Visible = True
                    Me.txtTableHelp.Text = Me.mHelpTextForSame

                    Select Case Me.mHelpDisplayForSame
                        Case "inline" : Me.rdoShowTableHelpInline.Checked = True
                        Case Else : Me.rdoShowTableHelpPopup.Checked = True
                    End Select

                    Me.grpGraphHelp.Visible = False
                    Me.txtGraphHelp.Visible = False

                    Me.rdoShowTableHelpPopup.Visible = True
                    Me.rdoShowTableHelpInline.Visible = True
                    Me.rdoShowGraphHelpPopup.Visible = False
                    Me.rdoShowGraphHelpInline.Visible = False

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Starts the graph tool with Process_exited as its exit callback; the running flag and the
    ''' disabled button are set only when Run reports success.
    ''' </summary>
    Private Sub btnGV2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGV2.Click

        If Me.mGV2.Runnable AndAlso Me.mGV2.Run(AddressOf Process_exited, Me) Then
            Me.mFlgGV2Running = True
            Me.btnGV2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' When the tool exits, this re-enables the button and merges the rewritten info file into the
    ''' size grid with UpdateGraphSize. It then has the runner clean up and clears the error that
    ''' tabGraph_Validating may have shown.
    ''' </summary>
    Private Sub Process_exited(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.mFlgGV2Running = False
        Me.btnGV2.Enabled = True

        Call Me.UpdateGraphSize(Me.mGV2)
        Call Me.mGV2.CleanUp()

        Me.errProvider.SetError(Me.btnGV2, "")

    End Sub

    ''' <summary>
    ''' Keeps focus on the graph tab while the tool runs, with an error on the tool button asking
    ''' the user to close the tool first.
    ''' </summary>
    Private Sub tabGraph_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tabGraph.Validating

        If Me.mFlgGV2Running Then

            Me.errProvider.SetError(Me.btnGV2, "移動する前にグラフ設定ツールを終了してください。")
            e.Cancel = True
            mFlgGV2Runnable = False
        Else
            Me.errProvider.SetError(Me.btnGV2, "")
            e.Cancel = False
            mFlgGV2Runnable = True
        End If

    End Sub

    ''' <summary>
    ''' Reloads the column information with forceClear, keeps the user's settings for columns that
    ''' still exist, then clears the column warning. Nothing happens before the first SetMement.
    ''' </summary>
    Private Sub btnLoadColnames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadColnames.Click

        If Me.mLastResult IsNot Nothing Then

            loadTableColumn(Me.mLastResult, True, True)
            warnProvider.SetError(lblTableColumn, "")

        End If

    End Sub

    ''' <summary>
    ''' While chkFromPath is checked, chkGraphView and chkTableView are disabled; clearing it
    ''' enables them again.
    ''' </summary>
    Private Sub chkFromPath_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        If chk.Name = chkFromPath.Name Then
            Me.chkGraphView.Enabled = Not chk.Checked
            Me.chkTableView.Enabled = Not chk.Checked
        End If

    End Sub

    ''' <summary>
    ''' Drops the last segment of both tree paths to get the parent; for example, keys "K1\K2\K3"
    ''' become "K1\K2". Observers are then notified with RESTORE_TO_COMMAND, the parent name path,
    ''' the parent key path and the current key.
    ''' </summary>
    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Dim lastNames(mLastNames.Length - 2) As String
        Dim lastKeys(mLastKeys.Length - 2) As String

        Array.Copy(mLastNames, lastNames, mLastNames.Length - 1)
        Array.Copy(mLastKeys, lastKeys, mLastKeys.Length - 1)

        mObservable.Notify(NotifyCmd.RESTORE_TO_COMMAND, _
                           Join(lastNames, "\"), Join(lastKeys, "\"), TreeKey)

    End Sub

End Class
