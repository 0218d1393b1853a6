Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports prjVMXGuiApp

''' <summary>
''' The main window's jobs (保存, エクスポート, 初期化, 終了), the host-call test screen, and the
''' rules the jobs rest on, in the started editor on the host stand-in's sample flow
''' (Sales(1) -> Sort(2) -> Summary(3), Sort -> Score(4)) with the helper stand-ins in the install folder.
''' </summary>
Public Class JobsTests

    ''' <summary>
    ''' Searches the root and every folder below it for per-icon settings files and returns bare
    ''' names sorted by name, so the result compares item by item with AllSaved whatever order the
    ''' directory listing gives; a stray file in a subfolder would show up here too.
    ''' </summary>
    Private Shared Function Saved(ByVal root As String) As String()
        Return Directory.GetFiles(root, "vdmNode*.__result.for.vmxifo", SearchOption.AllDirectories).Select(AddressOf Path.GetFileName).OrderBy(Function(f) f).ToArray()
    End Function

    ''' <summary>
    ''' One settings file for each node of the sample flow, keys 1 to 4, in the order Saved returns
    ''' them; index 0 is Sales's file, 1 Sort's and 2 Summary's, which later tests rely on.
    ''' </summary>
    Private Shared ReadOnly AllSaved() As String = {"vdmNode1.__result.for.vmxifo", "vdmNode2.__result.for.vmxifo", "vdmNode3.__result.for.vmxifo", "vdmNode4.__result.for.vmxifo"}

    ''' <summary>The labels in the editor's window, the shown pane's rows among them.</summary>
    Private Shared Function Shown(ByVal ed As EditorHarness) As IEnumerable(Of String)
        ' Walks every nested control of the main window, so the rows of whichever pane is docked
        ' count; a text missing from the result means no shown pane has that label.
        Return EditorHarness.AllControls(ed.Main).OfType(Of Label).Select(Function(l) l.Text)
    End Function

    <Fact>
    Public Sub SaveWritesOneFilePerIconAndTheRestartedEditorShowsTheMenu()
        ' Kept outside the first Using so the second editor opens the same folder after the first
        ' has closed, where only what save wrote remains, since Dispose answers No.
        Dim root As String
        Using ed As New EditorHarness
            root = ed.Root
            ' With no names, the dialog's proposed name is taken, which for the Summary group is
            ' Summary.
            ed.AddMenu()
            ' OnDialog returns Nothing when no modal dialog appeared during the click, so this
            ' shows that save raised no message; the OK answer only matters if one had come.
            Assert.Null(EditorHarness.OnDialog(AddressOf ed.Main.saveToolStripMenuItem.PerformClick, EditorHarness.Click("OK")))
            Assert.Equal(AllSaved, Saved(root))
            ' The definition file written on save is tab-separated; the menu's line carries the
            ' word menu followed by its name.
            Assert.Contains(vbTab & "menu" & vbTab & "Summary", File.ReadAllText(Path.Combine(root, "VMXGuiDefinition.txt")))
        End Using
        ' A second harness on the same root loads from the saved files, so finding Summary among
        ' the labels shows the menu was restored from disk.
        Using ed As New EditorHarness(root)
            Assert.Contains("Summary", Shown(ed))
        End Using
    End Sub

    <Fact>
    Public Sub ExportListsThePackagesSavesAndHandsTheDefaultFolderToTheHost()
        Using ed As New EditorHarness
            ' Declared outside the lambda so the dialog answer can hand back what it read before
            ' it clicked OK and closed the dialog.
            Dim packages() As Object = Nothing, folder As String = Nothing
            EditorHarness.OnDialog(AddressOf ed.Main.exportToolStripMenuItem.PerformClick,
                                   Sub(f)
                                       Dim dlg As dlgDataExport = CType(f, dlgDataExport)
                                       ' The items of the package combo, copied before the dialog
                                       ' closes and disposes them.
                                       packages = dlg.cmbPkgSelect.Items.Cast(Of Object).ToArray()
                                       folder = dlg.txtExportFolder.Text
                                       dlg.btnOK.PerformClick()
                                   End Sub)
            Assert.Contains("vapws", packages)
            ' The default is the ini's VAPDATA_PATH and the project's name.
            Assert.EndsWith("/vapdata\" & Path.GetFileName(ed.Root), folder)
            Assert.Equal(AllSaved, Saved(ed.Root))
            Assert.Contains("host: mnuPrjFlowExportIcon(" & folder & ")", ed.Output.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub ClearDeletesTheSavedFilesAndReloadsEmptyAndCancelKeepsThem()
        Using ed As New EditorHarness
            ed.AddMenu()
            ' Saved directly, with no answer ready, since a save here is expected to open no
            ' dialog.
            ed.Main.saveToolStripMenuItem.PerformClick()
            ' Cancel on the clear confirmation must leave all four files in place, as the next
            ' line checks.
            EditorHarness.OnDialog(AddressOf ed.Main.clearToolStripMenuItem.PerformClick, EditorHarness.Click("Cancel"))
            Assert.Equal(AllSaved, Saved(ed.Root))
            ' A pane in error when the editor is cleared does not hold up the reloaded editor's save.
            Dim param As frmParam = ed.Field("mParamForm")
            ' Sets the error straight on the provider, skipping the field's own validation, to
            ' leave a pane in error when the clear runs.
            param.errProvider.SetError(param.txtMax, "abc")
            ' The first dialog's texts include the confirmation's message, so this also proves the
            ' clear asked before acting.
            Assert.Contains("全ての設定を削除し初期状態に戻します。", EditorHarness.OnDialog(AddressOf ed.Main.clearToolStripMenuItem.PerformClick, EditorHarness.Click("OK")))
            Assert.Empty(Saved(ed.Root))
            Assert.DoesNotContain("Summary", Shown(ed))
            ed.AddMenu()
            ' A null here shows that the error set before the clear did not carry over and trigger
            ' the fix-errors message.
            Assert.Null(EditorHarness.OnDialog(AddressOf ed.Main.saveToolStripMenuItem.PerformClick, EditorHarness.Click("OK")))
            Assert.Equal(AllSaved, Saved(ed.Root))
        End Using
    End Sub

    <Fact>
    Public Sub QuitYesStaysOnAFieldInErrorElseSavesAndStopsTheBlinkAndNoClosesUnsaved()
        Using ed As New EditorHarness
            ed.AddMenu()
            ' The group pane maps each menu name to its signature, which the key path sent below
            ' needs.
            Dim sig As String = CStr(CType(EditorHarness.Member(ed.Field("mMenuGroupForm"), "mMenuNameToKey"), Hashtable)("Summary"))
            ' Opens the Sort icon pane as the group pane would: backslash-joined names for group,
            ' menu and icon, and the matching keys 3, the menu's signature and 2.
            EditorHarness.Send(ed.Field("mMenuGroupForm"), NotifyCmd.OPEN_ICON_FORM, "Summary\Summary\Sort", "3\" & sig & "\2", "3")
            Dim param As frmParam = ed.Field("mParamForm")
            param.errProvider.SetError(param.txtLabel, "empty")
            ' Yes to the save question finds the field in error, and the message that then opens
            ' from it is answered with OK; seen holds both dialogs' texts joined by bars.
            Dim seen As String = EditorHarness.OnDialogs(AddressOf ed.Main.quitToolStripMenuItem.PerformClick, EditorHarness.Click("Yes"), EditorHarness.Click("OK"))
            Assert.Contains("先にエラーを修正してください", seen)
            Assert.True(ed.Main.Visible)
            Assert.Empty(Saved(ed.Root))
            ' An empty string clears the provider's error for that field.
            param.errProvider.SetError(param.txtLabel, "")
            ' With no error left, Yes saves and closes; the host is also told to stop blinking
            ' icon 2, the icon opened above.
            EditorHarness.OnDialog(AddressOf ed.Main.quitToolStripMenuItem.PerformClick, EditorHarness.Click("Yes"))
            Assert.False(ed.Main.Visible)
            Assert.Equal(AllSaved, Saved(ed.Root))
            Assert.Contains("host: stopBlink(2)", ed.Output.ToString())

            ' No, from the start path: nothing is saved, and the host redraws once the window has closed.
            Dim other As New vmxhost.SampleHost(Path.Combine(ed.Root, "other"))
            ' LayOut builds the second host's flow and gives the icon list text that startUp
            ' takes.
            Dim iconList As String = other.LayOut()
            ' Cleared so the final check sees only the host calls of this second run.
            ed.Output.GetStringBuilder().Clear()
            ' startUp shows the main window as a modal form, so OnDialogs hands it to the first
            ' answer, which quits; the save question that follows gets No.
            EditorHarness.OnDialogs(Sub() Call New clsStart().startUp(other, other.RootPath, iconList),
                                    Sub(f) CType(f, frmMain).quitToolStripMenuItem.PerformClick(), EditorHarness.Click("No"))
            Assert.Empty(Saved(other.RootPath))
            ' EndsWith makes the redraw the last call the host logged, after the window had
            ' closed.
            Assert.EndsWith("host: reDrawAllArrow()", ed.Output.ToString().TrimEnd())
        End Using
    End Sub

    <Fact>
    Public Sub TestScreenRunsEachHostFunctionAndShowsWhatItReturned()
        ' The test screen is given the host, the root and the icon list file in that root.
        Using ed As New EditorHarness, t As New frmTest(ed.Host, ed.Root, Path.Combine(ed.Root, "iconList.txt"))
            t.Show()
            Dim shown As New List(Of String)
            ' Each entry is the function name and two arguments split by bars; an empty field
            ' leaves that box blank.
            For Each c As String In {"startBlink|2|", "stopBlink|2|", "getAllMyParentList|3|", "getDataColInfomation|1|sales", "changeArrowColorForVMX|1|2",
                                     "reDrawAllArrow||", "makeListOfIconName||", "makeListOfSysProcCallSpec||", "makeListOfIconLinkInfo||"}
                Dim a() As String = c.Split("|"c)
                t.funcname.Text = a(0) : t.arg1.Text = a(1) : t.arg2.Text = a(2)
                t.run.PerformClick()
                ' Only checks that the host was reached under that name; the arguments are not
                ' compared.
                Assert.Contains("host: " & a(0) & "(", ed.Output.ToString())
                ' Two entries start with get; for them readFile fills the result box, whose text
                ' is collected for the check below.
                If a(0).StartsWith("get") Then
                    t.readFile.PerformClick()
                    shown.Add(t.result.Text.Trim())
                End If
            Next
            ' Summary's parents, Sort then Sales as key and name, then the sales data's columns,
            ' each with its number.
            Assert.Equal({"2,Sort" & vbCrLf & "1,Sales", "region,1" & vbCrLf & "month,1" & vbCrLf & "amount,2"}, shown)
            ' Only the steps are logged: no call failed.
            Assert.All(t.log.Lines.Where(Function(l) l <> ""), Sub(l) Assert.Matches("^(run_Click|funcname: '\w+'|run \w+)$", l))
        End Using
    End Sub

    <Fact>
    Public Sub ASettingsFileThatFailsToLoadIsDeleted()
        ' A fresh root made by hand, since the bad files must exist before the editor first loads.
        Dim root As String = Path.Combine(Path.GetTempPath(), "vmxedit-" & Guid.NewGuid().ToString("N"))
        Dim bad As String = Path.Combine(root, "vdmNode9.__result.for.vmxifo")
        Dim truncated As String = Path.Combine(root, "vdmNode8.__result.for.vmxifo")
        Directory.CreateDirectory(root)
        ' Well-formed XML whose root element is not clsIcon, while the next file is cut off
        ' mid-element and does not parse at all.
        File.WriteAllText(bad, "<menu/>")
        File.WriteAllText(truncated, "<clsIcon><Key>8")
        ' The editor opens with no message or error dialog.
        Dim ed As EditorHarness = Nothing
        ' The editor is built inside OnDialog so a dialog would be closed instead of blocking, and
        ' a null result proves none opened.
        Assert.Null(EditorHarness.OnDialog(Sub() ed = New EditorHarness(root), Sub(f) f.Close()))
        Using ed
            Assert.False(File.Exists(bad))
            Assert.False(File.Exists(truncated))
        End Using
    End Sub

    <Fact>
    Public Sub AnIconWhoseNodeIsGoneLosesItsMenusAndTheRestLoads()
        Dim root As String
        Using ed As New EditorHarness
            root = ed.Root
            ed.AddMenu()
            ' Dump writes the settings files directly, with no save dialog involved.
            CType(ed.Field("mSerializer"), clsSerializer).Dump()
        End Using
        ' Summary's file, with the menu that targets it, now names a node the flow does not have.
        File.Move(Path.Combine(root, AllSaved(2)), Path.Combine(root, "vdmNode9.__result.for.vmxifo"))
        Dim ed2 As EditorHarness = Nothing
        ' Any dialog on load is closed; null shows the orphaned icon raised none.
        Assert.Null(EditorHarness.OnDialog(Sub() ed2 = New EditorHarness(root), Sub(f) f.Close()))
        Using ed2
            Dim icons As IEnumerable(Of clsIcon) = CType(ed2.Field("mSerializer"), clsSerializer).IconList.Cast(Of clsIcon)
            ' The icon read from the renamed file keeps key 9 even though the flow has no such
            ' node.
            Assert.Contains("9", icons.Select(Function(i) i.Key))
            ' Every icon's menu list is empty: the only menu added belonged to Summary's file,
            ' whose node is now gone.
            Assert.All(icons, Sub(i) Assert.Empty(i.MenuList))
        End Using
    End Sub

    <Fact>
    Public Sub SignaturesAndAliasesAreRenumberedOnLoad()
        Dim root As String
        Using ed As New EditorHarness
            root = ed.Root
            ' Only the four icons are written, with no menu added.
            CType(ed.Field("mSerializer"), clsSerializer).Dump()
        End Using
        ' Sort's file takes Sales's signature and alias, as a copy of Sales's file would have them.
        Dim sales As New XmlDocument, sort As New XmlDocument
        sales.Load(Path.Combine(root, AllSaved(0)))
        sort.Load(Path.Combine(root, AllSaved(1)))
        For Each name As String In {"/clsIcon/Signature", "/clsIcon/AliasName"}
            ' Copies Sales's signature and alias elements into Sort's document, giving two files
            ' that clash on both.
            sort.SelectSingleNode(name).InnerText = sales.SelectSingleNode(name).InnerText
        Next
        sort.Save(Path.Combine(root, AllSaved(1)))
        Using ed As New EditorHarness(root)
            Dim icons As IEnumerable(Of clsIcon) = CType(ed.Field("mSerializer"), clsSerializer).IconList.Cast(Of clsIcon)
            ' After loading, the four icons again have four different signatures.
            Assert.Equal(4, icons.Select(Function(i) i.Signature).Distinct().Count())
            ' Sort's alias is gone; one of the two icons that both claimed Sales gets Sales2,
            ' while Score and Summary keep theirs.
            Assert.Equal({"Sales", "Sales2", "Score", "Summary"}, icons.Select(Function(i) i.AliasName).OrderBy(Function(a) a))
        End Using
    End Sub

    <Fact>
    Public Sub DumpDeletesStaleSettingsFilesInSubfoldersToo()
        Using ed As New EditorHarness
            ' A file with key 7, not in the flow, under a subfolder of the root.
            Dim stale As String = Path.Combine(ed.Root, "undoStackFolder", "vdmNode7.__result.for.vmxifo")
            Directory.CreateDirectory(Path.GetDirectoryName(stale))
            File.WriteAllText(stale, "old")
            CType(ed.Field("mSerializer"), clsSerializer).Dump()
            ' After Dump only the four current files remain anywhere below the root, since Saved
            ' searches recursively.
            Assert.Equal(AllSaved, Saved(ed.Root))
        End Using
    End Sub

    <Fact>
    Public Sub NoDefinitionFileFromTheHelpersExportGivesTheMessage()
        Using ed As New EditorHarness
            ' A folder in the definition file's place: the helper cannot write it.
            Directory.CreateDirectory(Path.Combine(ed.Root, "VMXGuiDefinition.txt"))
            Dim seen As String = EditorHarness.OnDialog(AddressOf ed.Main.saveToolStripMenuItem.PerformClick, EditorHarness.Click("OK"))
            ' The expected message names the log file path taken from getGUIConfigLogPath.
            Assert.Contains("設定ファイルの出力に失敗しました。" & getGUIConfigLogPath() & "を参照してください。", seen)
        End Using
    End Sub
End Class
