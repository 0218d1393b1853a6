Imports System.IO
Imports prjVMXGuiApp

' The panes share the module-wide Nodes, ProjectRoot and host fields, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each settings pane's job: GetMement writes the pane into the serializer's proxy, and a fresh
''' pane's SetMement shows it again. The flow is Sales(1) -> Sort(2) -> Summary(3), with a menu on
''' Summary, laid out in a temp folder by the host stand-in.
''' </summary>
Public Class PanesTests

    ''' <summary>
    ''' The sample host that lays out the Sales, Sort, Summary and Score flow under this test's temp
    ''' root; the constructor hands it to the node and column classes as their VMSObj.
    ''' </summary>
    Private ReadOnly mHost As vmxhost.SampleHost
    ''' <summary>
    ''' Takes everything written to the console, because the host's column lookups print their calls
    ''' and the Result test looks for one of them here.
    ''' </summary>
    Private ReadOnly mOutput As New StringWriter
    ''' <summary>
    ''' Built over the temp root and loaded once per test; every proxy the tests edit comes from its
    ''' GetMement.
    ''' </summary>
    Private ReadOnly mSerializer As clsSerializer
    ''' <summary>
    ''' Tree-key prefix for the menu installed on icon 3 with signature sigM; for example Menu &amp;
    ''' "3\RESULT\summary" gives "3\sigM\3\RESULT\summary", the summary result of icon 3 under that
    ''' menu.
    ''' </summary>
    Private Const Menu As String = "3\sigM\"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own temp root, host and
    ''' serializer; the files are laid out and the shared state is reset and pointed at the root
    ''' before the serializer is built, loaded and given its menu.
    ''' </summary>
    Public Sub New()
        ' The "N" format writes the GUID as 32 hex digits with no hyphens, so each test's folder
        ' name is unique.
        Dim root As String = Path.Combine(Path.GetTempPath(), "panes." & Guid.NewGuid().ToString("N"))
        ' The host stand-in's sample flow; its column lookups print their calls.
        mHost = New vmxhost.SampleHost(root)
        mHost.LayOut()
        ' Console.SetOut is process-wide, one more reason the assembly runs its tests one at a
        ' time.
        Console.SetOut(mOutput)
        ' The validators and the icon proxy keep signatures in shared registries; clearing them
        ' keeps names taken in an earlier test from being refused here.
        MenuValidator.ClearSignature()
        IconIDValidator.ClearSignature()
        clsIconProxy.ClearSignature()
        ' Set before the serializer is built so that it and the node classes see this test's root
        ' and host.
        modUtilForForm.ProjectRoot = root
        clsVdmNodeIfo.VMSObj = mHost
        clsInternalProjectColumnInformation.VMSObj = mHost
        mSerializer = New clsSerializer(New clsVdmNodeIfoCollection(root), root)
        mSerializer.Load(root)
        ' Installs a menu named Menu with signature sigM on the Summary icon, key 3, which is
        ' where the Menu prefix points.
        mSerializer.UpdateStatus(NotifyCmd.INSTALL_MENU, "Summary", "3", "Menu", "sigM")
    End Sub

    ''' <summary>The proxy at the tree key, stamped with the key as frmMain's loadRightPain does.</summary>
    Private Function Proxy(ByVal key As String) As clsMement
        Dim m As clsMement = mSerializer.GetMement(key)
        m.TreeKey = key
        m.TreeName = key
        Return m
    End Function

    <Fact>
    Public Sub MenuGroupSavedTwiceKeepsOneProxyPerMenu()
        ' Key 3 alone is the Summary icon's menu group, which already holds sigM from the
        ' constructor.
        Dim m As clsMenuGroupProxy = Proxy("3")
        Using f As New frmMenuGroup
            f.SetMement(m)
            f.AddMenu("Second", "sigS")
            ' Saving twice must not add the menus again; the list ends as sigM from the install,
            ' then sigS from AddMenu.
            f.GetMement(m)
            f.GetMement(m)
        End Using
        Assert.Equal({"sigM", "sigS"}, m.MenuList.Cast(Of clsMenuProxy).Select(Function(p) p.Signature))
    End Sub

    <Fact>
    Public Sub IconWithoutAProxyGivesItsOwnSignature()
        ' Key "3\sigM\2" is icon entry 2 under the menu; GetMement without a proxy must build one
        ' carrying the same signature.
        Dim m As clsIconProxy = Proxy(Menu & "2")
        Using f As New frmIcon
            f.SetMement(m)
            Assert.Equal(m.Signature, CType(f.GetMement(), clsIconProxy).Signature)
        End Using
    End Sub

    <Fact>
    Public Sub MenuDetailKeepsTitleLayoutPauseAndResultOrder()
        Dim m As clsMenuDetailProxy = Proxy(Menu & "__DETAIL__")
        ' Only configured results show in the order grid, so marking the summary and sorted
        ' results gives two order rows.
        CType(mSerializer.GetMement(Menu & "3\RESULT\summary"), clsResult).IsConfigured = True
        CType(mSerializer.GetMement(Menu & "2\RESULT\sorted"), clsResult).IsConfigured = True
        Using f As New frmMenuDetail
            f.SetMement(m)
            ' Two order rows; the count less one leaves out the grid's trailing row.
            Assert.Equal(2, f.grdOrder.Rows.Count - 1)
            f.txtMenuComment.Text = "by region"
            f.rdoPulldownLayout.Checked = True
            f.cmbGridDirection.SelectedIndex = 1
            f.txtGridSize.Text = "3"
            f.txtPauseMessage.Text = "check the sort"
            f.rdoShowParaWindowAlways.Checked = True
            f.grdOrder.Item(0, 1).Value = "Sorted sales"
            ' Passing the proxy in fills it in place and hands back the same object.
            Assert.Same(m, f.GetMement(m))
        End Using
        Assert.Equal("pulldown", m.LayoutType)
        ' A new pane on a fresh lookup of the same key shows that every field went through the
        ' proxy and back.
        Using f As New frmMenuDetail
            f.SetMement(Proxy(Menu & "__DETAIL__"))
            Assert.Equal("by region", f.txtMenuComment.Text)
            Assert.True(f.rdoPulldownLayout.Checked)
            Assert.Equal(1, f.cmbGridDirection.SelectedIndex)
            Assert.Equal("3", f.txtGridSize.Text)
            Assert.Equal("check the sort", f.txtPauseMessage.Text)
            Assert.True(f.rdoShowParaWindowAlways.Checked)
            Assert.Equal("Sorted sales", f.grdOrder.Item(0, 1).Value)
        End Using
    End Sub

    <Fact>
    Public Sub MenuDetailTakesTwoForAGridSizeTooLargeForAnInteger()
        Dim m As clsMenuDetailProxy = Proxy(Menu & "__DETAIL__")
        Using f As New frmMenuDetail
            f.SetMement(m)
            f.cmbGridDirection.SelectedIndex = 0
            ' 99999999999 is past Integer.MaxValue, 2147483647, so it cannot be read as a grid
            ' size; with direction index 0 the pane saves 2 to LayoutGridX instead.
            f.txtGridSize.Text = "99999999999"
            f.GetMement(m)
        End Using
        Assert.Equal(2, m.LayoutGridX)
    End Sub

    <Fact>
    Public Sub ResultLoadsColumnsFromTheHostAndKeepsTableGraphAndHelp()
        Dim m As clsResult = Proxy(Menu & "3\RESULT\summary")
        Using f As New frmResult
            f.SetMement(m)
            ' SetMement asks the host for the columns of icon 3's summary var, and the host prints
            ' that call to the captured console.
            Assert.Contains("getDataColInfomation(3, summary)", mOutput.ToString())
            Assert.Equal({"region", "total"}, m.Table.ColNameList.ToArray())
            Assert.Equal("3", f.grdTableColumns.Item(2, 1).Value)
            ' The graph size grid starts with one row.
            Assert.Equal(1, f.grdGraphSize.Rows.Count)
            f.txtTableTitle.Text = "Totals"
            f.grdTableColumns.Item(6, 1).Value = "Total"
            f.txtTableRows.Text = "50"
            f.chkTableGraphBar.Checked = True
            f.cmbTableGraphbarColumn.SelectedItem = "total"
            SetSelectedValue(f.cmbGraphType, "line", True)
            f.txtGraphTitle.Text = "Total by region"
            f.grdGraphSize.Item(1, 0).Value = "640"
            f.rdoUseIndivisualHelp.Checked = True
            f.txtTableHelp.Text = "table help"
            f.rdoShowTableHelpInline.Checked = True
            f.txtGraphHelp.Text = "graph help"
            f.chkFromPath.Checked = True
            Assert.False(f.chkGraphView.Enabled)
            ' Every edit above goes into m here; the second pane below must read all of it back.
            f.GetMement(m)
        End Using
        Using f As New frmResult
            f.SetMement(Proxy(Menu & "3\RESULT\summary"))
            Assert.Equal("Totals", f.txtTableTitle.Text)
            Assert.Equal("Total", f.grdTableColumns.Item(6, 1).Value)
            Assert.Equal("50", f.txtTableRows.Text)
            Assert.Equal("total", GetSelectedValue(f.cmbTableGraphbarColumn))
            Assert.Equal("line", GetSelectedValue(f.cmbGraphType))
            Assert.Equal("Total by region", f.txtGraphTitle.Text)
            Assert.Equal("640", f.grdGraphSize.Item(1, 0).Value)
            Assert.True(f.rdoUseIndivisualHelp.Checked)
            Assert.Equal("table help", f.txtTableHelp.Text)
            Assert.True(f.rdoShowTableHelpInline.Checked)
            Assert.Equal("graph help", f.txtGraphHelp.Text)
            Assert.True(f.chkFromPath.Checked)
            Assert.False(f.chkTableView.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ResultLeavesOutSizesAndPagerRowsThatAreNotNumbers()
        Dim m As clsResult = Proxy(Menu & "3\RESULT\summary")
        Using f As New frmResult
            f.SetMement(m)
            ' Keeps the width shown from the info file so it can be compared after reloading.
            Dim width As Object = f.grdGraphSize.Item(1, 0).Value
            f.grdGraphSize.Item(1, 0).Value = ""
            f.grdTablePagerRows.Item(0, 0).Value = "ten"
            f.grdTablePagerRows.CurrentCell = f.grdTablePagerRows.Item(0, 0)
            ' A blank width and a pager row of "ten" are not numbers, so saving leaves no image
            ' entry and keeps only the pager rows 20, 50 and 100.
            f.GetMement(m)
            Assert.Empty(m.Graph.ImageName)
            Assert.Equal({20, 50, 100}, m.Table.PagerItemList.Cast(Of Integer))
            ' The size left out comes back from the info file.
            f.SetMement(m)
            Assert.Equal(width, f.grdGraphSize.Item(1, 0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ResultWithoutAGraphRunnerKeepsItsSavedSizes()
        Dim m As clsResult = Proxy(Menu & "3\RESULT\summary")
        ' With no graph runner the pane shows no size rows, so saving must leave the one saved
        ' sheet, 640 by 480, as it was.
        m.GV2 = Nothing
        m.Graph.ImageName.Add("sheet1") : m.Graph.ImageWidth.Add(640) : m.Graph.ImageHeight.Add(480)
        Using f As New frmResult
            f.SetMement(m)
            Assert.Equal(0, f.grdGraphSize.Rows.Count)
            f.GetMement(m)
        End Using
        Assert.Equal({640}, m.Graph.ImageWidth.Cast(Of Integer))
    End Sub

    <Fact>
    Public Sub ResultPagerDefaultStaysWhenTheTableTabIsFirstShown()
        Dim m As clsResult = Proxy(Menu & "3\RESULT\summary")
        m.Table.PagerItemDefault = 50
        Using f As New frmResult
            f.SetMement(m)
            ' Showing the form, switching to the table tab and pumping messages with DoEvents lets
            ' the tab's first-show handlers run before saving; the default of 50 must survive
            ' them.
            f.Show()
            f.TabControl1.SelectedTab = f.tabTable
            Application.DoEvents()
            f.GetMement(m)
        End Using
        Assert.Equal(50, m.Table.PagerItemDefault)
    End Sub

    <Fact>
    Public Sub ImportFillsIconsFromTheProjectAndRejectsEmptyModes()
        Dim m As clsImport = Proxy(Menu & "3\IMPORT\sorted")
        Using f As New frmImport
            f.SetMement(m)
            ' Server-file mode with an empty path is saved but marked as not valid.
            f.radioFileOnServer.Checked = True
            f.txtServerFilePath.Text = ""
            Assert.False(CType(f.GetMement(m), clsImport).IsValidConfigure)
            f.radioAnotherIcon.Checked = True
            f.radioThisPrj.Checked = True
            ' The icon list comes from the project's nodes, keys 1 to 4, shown by name.
            Assert.Equal({"Sales", "Sort", "Summary", "Score"}, CType(f.cmbIconName.DataSource, clsDataSource()).Select(Function(d) d.Display).ToArray())
            ' Picking icon 2, Sort, fills the var list with its output var, sorted.
            SetSelectedValue(f.cmbIconName, "2", True)
            Assert.Equal("sorted", GetSelectedValue(f.cmbVarName))
            f.GetMement(m)
        End Using
        ' The another-icon, this-project choice is saved as Mode 2.
        Assert.Equal(2, m.Mode)
        Assert.True(m.IsValidConfigure)
        Using f As New frmImport
            f.SetMement(Proxy(Menu & "3\IMPORT\sorted"))
            Assert.True(f.radioAnotherIcon.Checked AndAlso f.radioThisPrj.Checked)
            Assert.Equal("2", GetSelectedValue(f.cmbIconName))
            Assert.Equal("sorted", GetSelectedValue(f.cmbVarName))
            ' The icon list is enabled again when the saved mode is reloaded.
            Assert.True(f.cmbIconName.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ExportAndCacheKeepTheirPathsAndExpiry()
        ' Both proxies are fetched first; each is then saved in one pane and read back in another.
        Dim ex As clsExport = Proxy(Menu & "3\EXPORT\summary")
        Dim ca As clsCache = Proxy(Menu & "3\CACHE\summary")
        Using f As New frmExport
            f.SetMement(ex)
            f.txtServerFilePath.Text = "/srv/out/summary.csv"
            f.GetMement(ex)
        End Using
        Using f As New frmCache
            f.SetMement(ca)
            ' Choosing a user-specified path enables the path box, and after reloading it must
            ' still be enabled.
            f.radioCachePathUserSpecify.Checked = True
            f.txtCacheFilePath.Text = "/srv/cache/summary"
            f.radioExpirationUserSpecify.Checked = True
            f.txtExpirationUserSpecify.Text = "3600"
            f.GetMement(ca)
        End Using
        Using f As New frmExport
            f.SetMement(Proxy(Menu & "3\EXPORT\summary"))
            Assert.Equal("/srv/out/summary.csv", f.txtServerFilePath.Text)
        End Using
        Using f As New frmCache
            f.SetMement(Proxy(Menu & "3\CACHE\summary"))
            Assert.True(f.radioCachePathUserSpecify.Checked)
            Assert.True(f.txtCacheFilePath.Enabled)
            Assert.Equal("/srv/cache/summary", f.txtCacheFilePath.Text)
            Assert.True(f.radioExpirationUserSpecify.Checked)
            Assert.Equal("3600", f.txtExpirationUserSpecify.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ParamOffersCandidatesAndKeepsItsSettings()
        ' Each Param test fetches icon 2's PARAM level before any single parameter under it.
        mSerializer.GetMement(Menu & "2\PARAM")
        Dim m As clsParam = Proxy(Menu & "2\PARAM\order")
        ' The icon function is taken from the Sort node.
        Assert.Equal("sort", m.IconFunction)
        Using f As New frmParam
            f.SetMement(m)
            ' order: a static list from SelectionCandidateData, which also seeds the choices.
            Assert.Equal({"asc", "desc"}, f.cmbDefaultStatic.Items.Cast(Of String).ToArray())
            Assert.Equal({"asc", "desc"}, m.FieldChoice.ToArray())
            f.txtLabel.Text = "Order"
            SetSelectedValue(f.cmbControl, "radio", True)
            f.cmbDefaultStatic.Text = "desc"
            f.chkHelpDisable.Checked = True
            f.GetMement(m)
        End Using
        Using f As New frmParam
            f.SetMement(Proxy(Menu & "2\PARAM\order"))
            Assert.Equal("Order", f.txtLabel.Text)
            Assert.Equal("radio", GetSelectedValue(f.cmbControl))
            Assert.Equal("desc", f.cmbDefaultStatic.Text)
            Assert.True(f.chkHelpDisable.Checked)
        End Using
        ' column: the columns of the icon's input var, through the host.
        Using f As New frmParam
            f.SetMement(Proxy(Menu & "2\PARAM\column"))
            ' The sales var's columns, as the host gives them.
            Assert.Equal({"region", "month", "amount"}, f.cmbDefaultStatic.Items.Cast(Of String).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ParamTurnsADefaultTooLargeForAnIntegerIntoTrue()
        mSerializer.GetMement(Menu & "2\PARAM")
        Using f As New frmParam
            f.SetMement(Proxy(Menu & "2\PARAM\order"))
            ' 99999999999 cannot be an integer, so switching the data type to boolean turns the
            ' default into "true" rather than keeping the number.
            f.cmbDefaultStatic.Text = "99999999999"
            SetSelectedValue(f.cmbDataType, "boolean", True)
            Assert.Equal("true", f.cmbDefaultStatic.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ParamOpensTheFileDialogForAnEmptyServerPath()
        mSerializer.GetMement(Menu & "2\PARAM")
        Using f As New frmParam
            f.SetMement(Proxy(Menu & "2\PARAM\order"))
            f.Show()
            f.tbParam.SelectedTab = f.tbDefault
            f.rdoDefaultServerFile.Checked = True
            ' The button opens the file dialog when the server path is empty; answering Cancel
            ' leaves the path empty.
            Assert.NotNull(EditorHarness.OnDialog(AddressOf f.btnDefaultOpenFileDialog.PerformClick, EditorHarness.Click("Cancel")))
            Assert.Equal("", f.txtDefaultServerFilePath.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ParamMarksLimitsThatAreNotNumbers()
        mSerializer.GetMement(Menu & "2\PARAM")
        Using f As New frmParam
            f.SetMement(Proxy(Menu & "2\PARAM\order"))
            ' Boolean first, then integer, so the default sources that boolean turns off must come
            ' back.
            SetSelectedValue(f.cmbDataType, "boolean", True)
            SetSelectedValue(f.cmbDataType, "integer", True)
            ' The default sources that boolean turns off come back for a number.
            Assert.True(f.rdoDefaultIcon.Enabled AndAlso f.rdoDefaultServerFile.Enabled)
            f.chkMax.Checked = True
            f.txtMax.Text = "ten"
            ' A word is not a number, so txtMax gets the not-a-number message.
            Assert.Equal("数値を入力してください", f.errProvider.GetError(f.txtMax))
            f.txtMax.Text = "99999999999"
            ' The same message for a value past Integer.MaxValue.
            Assert.Equal("数値を入力してください", f.errProvider.GetError(f.txtMax))
            f.chkMin.Checked = True
            f.txtMin.Text = "5"
            f.txtMax.Text = "3"
            ' A maximum of 3 under a minimum of 5 gets the too-large message on txtMax; a maximum
            ' of 10 clears it.
            Assert.EndsWith("が大きいです", f.errProvider.GetError(f.txtMax))
            f.txtMax.Text = "10"
            Assert.Equal("", f.errProvider.GetError(f.txtMax))
        End Using
    End Sub
End Class
