Imports prjVMXGuiApp

''' <summary>
''' The paths a user takes through the panes, in the started editor on the sample flow
''' Sales(1) -> Sort(2) -> Summary(3): notices in, pane and serializer state out.
''' </summary>
Public Class NavigationTests

    Private Shared Function MenuNames(ByVal ed As EditorHarness) As IEnumerable(Of String)
        ' The serializer's snapshot of group 3, the Summary group, whose MenuList holds menu
        ' proxies.
        Dim group As clsMenuGroupProxy = CType(ed.Field("mSerializer"), clsSerializer).GetMement("3")
        Return group.MenuList.Cast(Of clsMenuProxy)().Select(Function(m) m.Name)
    End Function

    Private Shared Function TreeNode(ByVal ed As EditorHarness, ByVal text As String) As TreeNode
        Dim tree As frmTree = ed.Field("mTreeView")
        ' Looks only at the direct children of group node 3 and returns Nothing when no child has
        ' the text, which the delete test relies on.
        Return tree.TreeView1.Nodes.Find("3", False)(0).Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text = text)
    End Function

    ''' <summary>Opens the Summary menu, then the Sort icon in it.</summary>
    Private Shared Function OpenSortIcon(ByVal ed As EditorHarness) As frmIcon
        ' A double-click on the Sort row of the menu pane's table opens that icon's pane, which
        ' then becomes current.
        EditorHarness.Row(OpenMenu(ed), "Sort", True)
        Return ed.Current
    End Function

    ''' <summary>Adds the Summary menu and opens it from the group pane.</summary>
    Private Shared Function OpenMenu(ByVal ed As EditorHarness) As frmMenu
        ed.AddMenu()
        ' A double-click on the Summary row opens the menu pane.
        EditorHarness.Row(ed.Field("mMenuGroupForm"), "Summary", True)
        Return ed.Current
    End Function

    <Fact>
    Public Sub ChoosingATerminalIconShowsItsGroupAndLightsItsRoute()
        Using ed As New EditorHarness
            Dim group As frmMenuGroup = ed.Field("mMenuGroupForm")
            ' The group pane is current right after start.
            Assert.Same(group, ed.Current)
            ed.Output.GetStringBuilder().Clear()
            ' Index 1 of the group combo picks the group with key 2, Sort; the route lit is 1 to 2
            ' only, not on to Summary.
            group.cmbMenuGroup.SelectedIndex = 1
            Application.DoEvents()
            Assert.Equal("2", group.TreeKey)
            Assert.Contains("changeArrowColorForVMX(1, 2)", ed.Output.ToString())
            Assert.DoesNotContain("changeArrowColorForVMX(2, 3)", ed.Output.ToString())
            ' The same from the tree, before any command pane has opened.
            ed.Output.GetStringBuilder().Clear()
            Dim tree As TreeView = CType(ed.Field("mTreeView"), frmTree).TreeView1
            ' Choosing group node 3 from the tree lights the route into Summary, arrow 2 to 3.
            tree.SelectedNode = tree.Nodes.Find("3", False)(0)
            Application.DoEvents()
            Assert.Contains("changeArrowColorForVMX(2, 3)", ed.Output.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub AddingAMenuChecksItsNameAndShowsItInTableTreeAndSerializer()
        Using ed As New EditorHarness
            ed.AddMenu()
            ' Tried in turn: the empty name and the taken Summary are refused, then Second is
            ' accepted and the dialog closes, so only two reasons are returned.
            Dim errors As List(Of String) = ed.AddMenu({"", "Summary", "Second"})
            Assert.Equal("メニュー名を指定してください。", errors(0))
            Assert.Contains("すでに使用されています", errors(1))
            ' Menus come back in the order they were added.
            Assert.Equal({"Summary", "Second"}, MenuNames(ed))
            Assert.NotNull(TreeNode(ed, "Second"))
            Assert.NotNull(EditorHarness.Row(ed.Field("mMenuGroupForm"), "Second"))
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAMenuRemovesItFromTableTreeAndSerializer()
        Using ed As New EditorHarness
            Dim group As frmMenuGroup = ed.Field("mMenuGroupForm")
            ed.AddMenu()
            ' A single click selects the row; the delete button acts on the selection.
            EditorHarness.Row(group, "Summary")
            ' The delete confirmation is answered with OK.
            EditorHarness.OnDialog(Sub() group.btnDeleteMenu.PerformClick(), EditorHarness.Click("OK"))
            Assert.Empty(MenuNames(ed))
            ' FindRowByLabelText gives -1 when no label in column 0 has the text.
            Assert.Equal(-1, CType(EditorHarness.Member(group, "mPanel"), clsTableLayoutPanel).FindRowByLabelText(0, "Summary"))
            Assert.Null(TreeNode(ed, "Summary"))
        End Using
    End Sub

    <Fact>
    Public Sub RemovingTheOnlyMenuFromTheMenuPaneEmptiesItsList()
        Using ed As New EditorHarness
            Dim menu As frmMenu = OpenMenu(ed)
            ' RemoveMenu is called straight on the pane, not through a notice.
            menu.RemoveMenu("Summary")
            Assert.Empty(menu.cmbMenuName.Items)
        End Using
    End Sub

    <Fact>
    Public Sub AMenuRegisteredAgainOrUnderAnUnknownGroupAddsNoTreeNodes()
        Using ed As New EditorHarness
            ed.AddMenu()
            Dim sig As String = CStr(CType(EditorHarness.Member(ed.Field("mMenuGroupForm"), "mMenuNameToKey"), Hashtable)("Summary"))
            ' Sent from the serializer's observable: name, group key, name and signature; the
            ' first repeats the Summary menu already installed.
            EditorHarness.Send(ed.Field("mSerializer"), NotifyCmd.INSTALL_MENU, "Summary", "3", "Summary", sig)
            ' The second names group 9, which the flow does not have.
            EditorHarness.Send(ed.Field("mSerializer"), NotifyCmd.INSTALL_MENU, "Other", "9", "Other", "sigO")
            ' Summary's node still has exactly one child labelled 詳細設定, so the repeat added
            ' nothing, and group 9 had no node to take one.
            Assert.Single(TreeNode(ed, "Summary").Nodes.Cast(Of TreeNode).Where(Function(n) n.Text = "詳細設定"))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAMenuAndItsDetailAndGoingBack()
        Using ed As New EditorHarness
            Dim menu As frmMenu = OpenMenu(ed)
            ' The pane opened is the main window's own menu pane field, not a new form.
            Assert.Same(ed.Field("mMenuForm"), menu)
            ' The name combo lists only Summary, and the table has a row for each icon on the
            ' route to Summary.
            Assert.Equal({"Summary"}, menu.cmbMenuName.Items.Cast(Of String)())
            For Each icon In {"Sales", "Sort", "Summary"}
                Assert.NotNull(EditorHarness.Row(menu, icon))
            Next
            menu.btnDetail.PerformClick()
            Dim detail As frmMenuDetail = ed.Current
            Assert.Same(ed.Field("mMenuDetailForm"), detail)
            ' Cancel on the detail pane returns to the menu pane that opened it.
            detail.btnCancel.PerformClick()
            Assert.Same(menu, ed.Current)
        End Using
    End Sub

    <Fact>
    Public Sub AnIconsAliasMustNotBeTakenByAnotherAndARefusedOneBlocksSave()
        Using ed As New EditorHarness
            Dim icon As frmIcon = OpenSortIcon(ed)
            ' Leaving the box validates it, and an accepted alias is then validated, as the control does.
            Dim validating = Function(text As String)
                                 ' The lambda returns whether validation cancelled; Validated is
                                 ' only run for an accepted alias, as the control would.
                                 icon.txtIconID.Text = text
                                 Dim e As New ComponentModel.CancelEventArgs
                                 EditorHarness.Member(icon, "txtIconID_Validating", icon.txtIconID, e)
                                 If Not e.Cancel Then EditorHarness.Member(icon, "txtIconID_Validated", icon.txtIconID, EventArgs.Empty)
                                 Return e.Cancel
                             End Function
            ' Sales is taken by icon 1, so it is refused.
            Assert.True(validating("Sales"))
            ' With the alias refused, save shows the fix-errors message.
            Assert.Contains("先にエラーを修正してください", EditorHarness.OnDialog(AddressOf ed.Main.saveToolStripMenuItem.PerformClick, EditorHarness.Click("OK")))
            ' An empty alias is refused too.
            Assert.True(validating(""))
            ' An alias changed twice in one visit frees the first.
            Assert.False(validating("Alpha1"))
            Assert.False(validating("Sorted"))
            ' Once Sorted replaced Alpha1, the static alias-to-signature map no longer holds
            ' Alpha1.
            Assert.False(IconIDValidator.IconIDToSignature.ContainsKey("Alpha1"))
            ' After the icon pane hands over to the group pane, node 2 carries the last alias
            ' accepted.
            EditorHarness.Send(icon, NotifyCmd.OPEN_MENU_GROUP_FORM, "Summary", "3", "")
            Dim nodes As clsVdmNodeIfoCollection = ed.Field("mNodes")
            Assert.Equal("Sorted", nodes.GetNodeByKey(2).AliasName)
        End Using
    End Sub

    <Fact>
    Public Sub EachCommandOfAnIconNamesItselfListsItsVariablesAndBlinksTheIcon()
        Using ed As New EditorHarness
            Dim icon As frmIcon = OpenSortIcon(ed)
            ' The column header first, then the variables.
            Dim expected As New Dictionary(Of Button, String()) From {
                {icon.btnResult, {"出力結果名", "sorted"}}, {icon.btnImport, {"入力データ名", "sales"}}, {icon.btnExport, {"出力結果名", "sorted"}},
                {icon.btnParam, {"パラメータ", "order", "column"}}, {icon.btnCache, {"出力結果名", "sorted"}}}
            ' Each pass first sends the icon pane back to current, since the previous pass left
            ' the command pane shown and the buttons belong to the icon pane.
            For Each pair In expected
                ed.Output.GetStringBuilder().Clear()
                EditorHarness.Send(ed.Field("mCommandForm"), NotifyCmd.OPEN_ICON_FORM, icon.TreeName, icon.TreeKey, "")
                pair.Key.PerformClick()
                Dim command As frmCommand = ed.Current
                Assert.Same(ed.Field("mCommandForm"), command)
                ' The header of the table's name column, read from the pane's nameLabel field.
                Assert.Equal(pair.Value(0), CType(EditorHarness.Member(command, "nameLabel"), Label).Text)
                Assert.StartsWith(pair.Value(0) & "をダブルクリックして", command.lblFormDescription.Text)
                For Each v In pair.Value.Skip(1)
                    Assert.NotNull(EditorHarness.Row(command, v))
                Next
                ' Opening a command makes the host blink icon 2, the Sort icon.
                Assert.Contains("startBlink(2)", ed.Output.ToString())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ACommandPaneShowingAnotherCommandHasNoRowSelected()
        Using ed As New EditorHarness
            Dim icon As frmIcon = OpenSortIcon(ed)
            icon.btnParam.PerformClick()
            Dim command As frmCommand = ed.Current
            ' Selects the column row in the parameter command before leaving it.
            EditorHarness.Row(command, "column")
            EditorHarness.Send(command, NotifyCmd.OPEN_ICON_FORM, icon.TreeName, icon.TreeKey, "")
            ' The result command shares the command pane, so the earlier selection must not carry
            ' over.
            icon.btnResult.PerformClick()
            ' The setting button's handler opens the selected variable's pane.
            EditorHarness.Member(command, "settingButton_Click", Nothing, EventArgs.Empty)
            Assert.Same(command, ed.Current)
        End Using
    End Sub

    <Fact>
    Public Sub EachKindOfVariableOpensItsPaneFromTheCommandPaneAndTheTreeAndGoesBack()
        Using ed As New EditorHarness
            Dim icon As frmIcon = OpenSortIcon(ed)
            Dim tree As frmTree = ed.Field("mTreeView")
            ' For each command button, a variable name and the main window field of the pane that
            ' variable opens in.
            Dim kinds As New Dictionary(Of Button, String()) From {
                {icon.btnResult, {"sorted", "mResultForm"}}, {icon.btnImport, {"sales", "mImportForm"}},
                {icon.btnExport, {"sorted", "mExportForm"}}, {icon.btnParam, {"order", "mParamForm"}},
                {icon.btnCache, {"sorted", "mCacheForm"}}}
            For Each kind In kinds
                EditorHarness.Send(ed.Field("mCommandForm"), NotifyCmd.OPEN_ICON_FORM, icon.TreeName, icon.TreeKey, "")
                kind.Key.PerformClick()
                Dim command As frmCommand = ed.Current
                Dim pane As Form = ed.Field(kind.Value(1))
                ' A double-click on the variable's row opens its pane.
                EditorHarness.Row(command, kind.Value(0), True)
                Assert.Same(pane, ed.Current)
                ' btnCancel is fetched through Member, which also finds a WithEvents control as a
                ' property.
                CType(EditorHarness.Member(pane, "btnCancel"), Button).PerformClick()
                Assert.Same(command, ed.Current)
                ' The same variable from the tree, where the command pane registered it.
                tree.TreeView1.SelectedNode = tree.TreeView1.Nodes.Find(command.TreeKey & "\" & kind.Value(0), True)(0)
                Application.DoEvents()
                Assert.Same(pane, ed.Current)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheTreeSelectsTheNodeOfThePaneThatOpensAndRenamesAMenusOwnNode()
        Using ed As New EditorHarness
            ed.AddMenu({"Second"})
            Dim menu As frmMenu = OpenMenu(ed)
            Dim tree As TreeView = CType(ed.Field("mTreeView"), frmTree).TreeView1
            ' A sibling chosen in the menu pane's combo, which has the focus, then renamed.
            menu.cmbMenuName.Focus()
            ' Picks the sibling Second in the combo that has the focus.
            menu.cmbMenuName.SelectedIndex = menu.cmbMenuName.Items.IndexOf("Second")
            Application.DoEvents()
            menu.cmbMenuName.Text = "Renamed"
            ' The combo's Validating handler renames the selected menu, Second, not the one the
            ' pane opened on.
            EditorHarness.Member(menu, "menuNameComboBox_Validating", menu.cmbMenuName, New ComponentModel.CancelEventArgs)
            ' Sorted so the check does not depend on the order of the tree's children.
            Assert.Equal({"Renamed", "Summary"}, tree.Nodes.Find("3", False)(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
            EditorHarness.Row(menu, "Sort", True)
            Dim icon As frmIcon = ed.Current
            icon.btnResult.PerformClick()
            Dim command As frmCommand = ed.Current
            EditorHarness.Row(command, "sorted", True)
            ' Tree node names are backslash-joined key paths, so the variable's node is the
            ' command's key plus its name.
            Assert.Equal(command.TreeKey & "\sorted", tree.SelectedNode.Name)
            ' So a click on the command's node goes back to the command pane.
            tree.SelectedNode = tree.Nodes.Find(command.TreeKey, True)(0)
            Application.DoEvents()
            Assert.Same(command, ed.Current)
        End Using
    End Sub

    <Fact>
    Public Sub AScriptIconsParameterCommandListsTheParametersOfItsDefinition()
        Using ed As New EditorHarness
            Dim group As frmMenuGroup = ed.Field("mMenuGroupForm")
            ' Index 3 picks the Score group, so the proposed menu name is Score, which the next
            ' row lookup uses.
            group.cmbMenuGroup.SelectedIndex = 3
            Application.DoEvents()
            ed.AddMenu()
            EditorHarness.Row(group, "Score", True)
            ' In the menu pane, the Score icon's row opens the script icon's pane.
            EditorHarness.Row(ed.Current, "Score", True)
            CType(ed.Current, frmIcon).btnParam.PerformClick()
            Dim command As frmCommand = ed.Current
            For Each name In {"title", "top", "ratio"}
                Assert.NotNull(EditorHarness.Row(command, name))
            Next
            ' With the type and default that the helper computed from each line, and saving keeps them.
            Dim expected() As String = {"string Top regions", "integer 5", "float 0.25"}
            ' The serializer's proxy for the command key; ContentNameList gives the parameter
            ' order, and ContentTable holds a clsParam for each.
            Dim params As clsCommandProxy = CType(ed.Field("mSerializer"), clsSerializer).GetMement(command.TreeKey)
            Assert.Equal(expected, params.ContentNameList.Cast(Of String).Select(Function(n) CType(params.ContentTable(n), clsParam).FieldDataType & " " & CType(params.ContentTable(n), clsParam).FieldDefault))
            ed.Main.saveToolStripMenuItem.PerformClick()
            Dim saved As New Xml.XmlDocument
            saved.Load(IO.Path.Combine(ed.Root, "vdmNode4.__result.for.vmxifo"))
            ' Node 4's saved file holds the clsParam elements in the same order with the same type
            ' and default.
            Assert.Equal(expected, saved.SelectNodes("//clsParam").Cast(Of Xml.XmlNode).Select(Function(x) x("FieldDataType").InnerText & " " & x("FieldDefault").InnerText))
        End Using
    End Sub

    <Fact>
    Public Sub TickingAConfiguredVariableMarksItsCommandIconMenuAndGroup()
        Using ed As New EditorHarness
            Dim icon As frmIcon = OpenSortIcon(ed)
            icon.btnResult.PerformClick()
            Dim command As frmCommand = ed.Current
            Dim commandKey As String = command.TreeKey
            ' Leaving the result pane for the command pane keeps its settings, which makes the variable valid.
            EditorHarness.Row(command, "sorted", True)
            ' Sent from the result pane's observable to return to the command pane under its name
            ' and key.
            EditorHarness.Send(ed.Field("mResultForm"), NotifyCmd.OPEN_COMMAND_FORM, command.TreeName, commandKey, "")
            Dim table As clsTableLayoutPanel = EditorHarness.Member(command, "mPanel")
            ' Column 1 of the variable's row holds its check box, which is enabled only once the
            ' variable is valid.
            Dim check As CheckBox = table.GetControlFromPosition(1, table.FindRowByLabelText(0, "sorted"))
            Assert.True(check.Enabled)
            check.Checked = True
            Application.DoEvents()
            Dim tree As frmTree = ed.Field("mTreeView")
            ' splitStepPath splits the command key into the keys of its ancestors, each of which
            ' must turn green.
            Dim keys() As String = splitStepPath(commandKey)
            For Each key In keys
                Assert.Equal(Color.Green, tree.TreeView1.Nodes.Find(key, True)(0).ForeColor)
            Next
            ' The second key is the menu's; opening the menu pane through it shows the Sort row's
            ' marks.
            EditorHarness.Send(command, NotifyCmd.OPEN_MENU_FORM, "Summary\Summary", keys(1), "")
            Dim menuTable As clsTableLayoutPanel = EditorHarness.Member(ed.Current, "mPanel")
            ' The RESULT mark of the Sort row.
            Assert.True(CType(menuTable.GetControlFromPosition(2, menuTable.FindRowByLabelText(1, "Sort")), clsCheckImage).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub RenamingAMenuFromItsPaneOrTheTreeFreesTheOldNameAndRefusesATakenOne()
        Using ed As New EditorHarness
            Dim menu As frmMenu = OpenMenu(ed)
            menu.cmbMenuName.Text = "Renamed"
            ' The combo's Validating handler performs the rename.
            EditorHarness.Member(menu, "menuNameComboBox_Validating", menu.cmbMenuName, New ComponentModel.CancelEventArgs)
            Assert.Equal({"Renamed"}, MenuNames(ed))
            ' The new name is taken and the old one free, for every group.
            Assert.Contains("すでに使用されています", ed.AddMenu({"Renamed", "Summary"})(0))
            Dim tree As TreeView = CType(ed.Field("mTreeView"), frmTree).TreeView1
            ' The menu's node, searched across all levels by its key.
            Dim node As TreeNode = tree.Nodes.Find(menu.TreeKey, True)(0)
            tree.SelectedNode = node
            ' A label edit as a user types it, in the tree's edit box.
            Dim edit = Sub(text As String)
                           node.BeginEdit()
                           tree.Controls.OfType(Of TextBox)().First().Text = text
                           ' EndEdit(False) commits the text typed in the tree's edit box, as a
                           ' user pressing Enter would.
                           node.EndEdit(False)
                           Application.DoEvents()
                       End Sub
            edit("FromTree")
            ' FromTree replaced Renamed, and Summary is the menu just added back.
            Assert.Equal({"FromTree", "Summary"}, MenuNames(ed))
            ' A sibling's name is refused with the registry's message, and the editor stays open.
            Assert.Contains("Summaryはすでに使用されています", EditorHarness.OnDialog(Sub() edit("Summary"), EditorHarness.Click("OK")))
            Assert.Equal({"FromTree", "Summary"}, MenuNames(ed))
            Assert.Equal("FromTree", node.Text)
            Assert.True(ed.Main.Visible)
        End Using
    End Sub
End Class
