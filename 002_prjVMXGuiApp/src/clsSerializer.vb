' Reads per-node icon definitions from XML files in a project folder, reconciles them with the
' node collection, and builds an in-memory proxy tree of menu groups, menus, icon proxies and
' command lists that the GUI edits through observer notifications. Load deserializes and repairs
' the stored icons (duplicate signatures, clashing aliases, stale menus and variables), creates
' icons for nodes that have no file, then Build makes the proxies and sends INSTALL_MENU for each
' top-level menu. UpdateStatus takes commands from observers and edits the proxies; GetMement
' resolves backslash-separated key paths to proxies; checkConfigured pushes the configured flag up
' the tree and notifies. Dump writes proxy state back into the icons through Apply, rewrites the
' XML files and runs an external exporter. Load must run before any lookup, since it fills
' mKeyToIcon and mMenuGroupList.
Imports prjVMXGuiApp.clsMenu

Imports System.Xml.Serialization
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Generic

''' <summary>
''' Acts as an observer, receiving commands through UpdateStatus, and as an observable, forwarding
''' attach, detach and notifications to mObservable.
''' </summary>
Public Class clsSerializer
    Implements IObserver,IObservable

    Private mKeyToMement As New Hashtable

    ''' <summary>
    ''' Every icon held by the serializer: first those read from files in enumeration order, then
    ''' those created in Load for nodes without a file. Build, Apply and Dump walk it in this order.
    ''' </summary>
    Public IconList As ArrayList
    ''' <summary>
    ''' One clsMenuGroupProxy per icon, appended by Build. GetMement and installMenu find a group by
    ''' comparing its Key with the first segment of a key path.
    ''' </summary>
    Private mMenuGroupList As ArrayList
    ''' <summary>
    ''' Icon key to clsIcon. Cleared at the start of Load; installTargetIconList looks up the icon
    ''' of every node it enumerates here by CStr(n.Key), so each such node needs an entry.
    ''' </summary>
    Private mKeyToIcon As Hashtable
    ''' <summary>
    ''' Relays notifications to attached observers; its isNotifyMode flag is switched off by
    ''' UpdateStatus and on again by checkConfigured and the constructor.
    ''' </summary>
    Private mObservable As clsObservable
    ''' <summary>
    ''' Output folder for Dump and the folder handed to the exporter in installParamEntry; Load
    ''' reads from the folder given as its own argument instead.
    ''' </summary>
    Private mRootDir As String

    ''' <summary>
    ''' Only stores state and creates empty collections; nothing is read until Load is called.
    ''' </summary>
    Public Sub New(ByVal n As clsVdmNodeIfoCollection, _
                   ByVal rootDir As String)
        Nodes = n

        mMenuGroupList = New ArrayList
        mKeyToIcon = New Hashtable
        mObservable = New clsObservable(Me)
        mRootDir = rootDir

        IconList = New ArrayList()

        ' Notifications must be on when Build runs so the INSTALL_MENU notices reach observers.
        mObservable.isNotifyMode = True
    End Sub

    ''' <summary>
    ''' Groups the loaded file paths by icon Signature and keeps the signature only for the file
    ''' created first in each group; every other icon of that group receives a newly generated
    ''' signature, so later signature lookups can tell the icons apart.
    ''' </summary>
    Private Sub checkDuplicatedSignature(ByVal filenameToIcon As Hashtable)
        Dim icon As clsIcon
        Dim d As New Hashtable()
        ' The index maps a signature to the list of file paths whose icon carries it; a signature
        ' seen once yields a one-element list.
        For Each de As DictionaryEntry In filenameToIcon
            icon = DirectCast(de.Value, clsIcon)
            If Not d.ContainsKey(icon.Signature) Then
                d.Add(icon.Signature, New ArrayList())
            End If
            DirectCast(d(icon.Signature), ArrayList).Add(de.Key)
        Next

        Dim a As ArrayList
        Dim oldestTime, tmp As DateTime
        Dim oldestFilename, filename As String
        For Each a In d.Values
            ' Starting from the current time lets any earlier creation time replace it; the first
            ' path is the default, so a group of one keeps its signature untouched.
            oldestTime = System.DateTime.Now
            oldestFilename = a(0)
            For Each filename In a
                tmp = File.GetCreationTime(filename)
                ' A strict comparison means that of two files with equal creation times the one
                ' listed first stays the keeper.
                If tmp < oldestTime Then
                    oldestTime = tmp
                    oldestFilename = filename
                End If
            Next

            ' Example: files A and B share signature S and A was created first; A keeps S and B's
            ' icon gets a fresh signature, which is logged with the old and new values.
            For Each filename In a
                If filename <> oldestFilename Then
                    icon = DirectCast(filenameToIcon(filename), clsIcon)
                    Dim signature As String = GenerateSignature()
                    Log("Regenerate icon " & icon.Key & " signaute " & icon.Signature & " => " & signature)
                    icon.Signature = signature
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds all icon data from the folder in a fixed order: read files, resolve shared
    ''' signatures, make aliases pass the validator, drop stale menus and variables, check menu
    ''' names, add or refresh an icon per node, then build the proxies.
    ''' </summary>
    Public Sub Load(ByVal rootDir As String)
        Dim x As New XmlSerializer(GetType(clsIcon))

        mKeyToIcon.Clear()

        Dim filenameToIcon As New Hashtable

        '--- Load all
        Dim icon As clsIcon
        ' Only the top level of the folder is searched for files matching the pattern.
        For Each filepath As String In My.Computer.FileSystem.GetFiles(rootDir, FileIO.SearchOption.SearchTopLevelOnly, "vdmNode*.__result.for.vmxifo")
            Try
                ' Any path containing an undoStackFolder segment is passed over and never loaded.
                If filepath.Contains("\undoStackFolder\") Then
                    Continue For
                End If

                Dim xmlDoc As New System.Xml.XmlDocument()
                ' With no resolver, external entities or DTDs referenced by a file are not fetched
                ' while it is loaded.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.PreserveWhitespace = True ' Can remove if content not important
                xmlDoc.Load(filepath)
                ' The serializer reads from a node reader over the already parsed document, so
                ' parse errors surface as XmlException from Load above.
                Dim nr As New Xml.XmlNodeReader(xmlDoc.DocumentElement)

                Using nr
                    icon = CType(x.Deserialize(nr), clsIcon)
                    ' The key is renumbered from the file path before it is used below as the
                    ' lookup key for the node and for mKeyToIcon.
                    icon.ReNumberingKey(filepath)
                    icon.CreationTime = File.GetCreationTime(filepath)
                    Dim node As clsVdmNodeIfo = Nodes.GetNodeByKeyPath(icon.Key)
                    ' When the icon's node exists its ifo file name is refreshed from the node's
                    ' current path; otherwise the stored value stays.
                    If Not node Is Nothing Then
                        icon.IfoFileName = Path.GetFileName(node.IfoPath)
                    End If
                    ' Two files producing the same key make Hashtable.Add throw ArgumentException,
                    ' which the Catch filter below does not match, so it leaves Load.
                    mKeyToIcon.Add(icon.Key, icon)
                    IconList.Add(icon)
                    ' This path-to-icon map serves only the signature check that follows the loop.
                    filenameToIcon.Add(filepath, icon)
                End Using
            Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is Xml.XmlException
                ' XmlSerializer reports content it cannot map as InvalidOperationException, and a file
                ' that is not well-formed XML gives XmlException. Such a file is deleted, so it is not
                ' read again on the next load.
                My.Computer.FileSystem.DeleteFile(filepath)
            End Try
        Next

        '--- Get another icon file with the same icon id
        checkDuplicatedSignature(filenameToIcon)

        '--- Renumbering ID
        Dim c As ArrayList

        ' A shallow copy is sorted so IconList keeps its file order while aliases are validated in
        ' clsIcon's sort order; ArrayList.Sort requires clsIcon to be comparable.
        c = IconList.Clone()
        c.Sort()
        Dim baseAliasName As String
        Dim updatedNumber As Integer
        For Each icon In c
            baseAliasName = icon.AliasName
            updatedNumber = 2
            ' Each retry builds from the original alias: "Sum" rejected becomes "Sum2", then
            ' "Sum3", never "Sum23". The node's alias is kept equal to the icon's on every
            ' attempt.
            While Not IconIDValidator.CheckIconID(icon.AliasName, icon.Signature, Nothing)
                icon.AliasName = baseAliasName & CStr(updatedNumber)

                Dim node As clsVdmNodeIfo = Nodes.GetNodeByKeyPath(icon.Key)
                If Not node Is Nothing Then
                    node.AliasName = icon.AliasName
                End If

                updatedNumber = updatedNumber + 1
            End While
        Next

        '-- cleaning all
        cleaningMenu()


        For Each icon In IconList
            For Each menu As clsMenu In icon.MenuList
                ' Each remaining menu name is passed to the validator with its signature; the
                ' return value is not used here.
                MenuValidator.CheckMenuName(menu.Name, menu.Signature, Nothing)
            Next
        Next

        '--- build from flat data
        Dim nodeKey As Integer
        ' Every node in the collection ends up with an icon: a new one when no file supplied it,
        ' otherwise the loaded one refreshed from the node.
        If Not Nodes Is Nothing Then
            For Each nodeKey In Nodes.Keys
                Dim node As clsVdmNodeIfo = Nodes.GetNodeByKeyPath(nodeKey)

                If Not node Is Nothing Then
                    ' Icon keys are strings, so the integer node key is converted before the
                    ' lookup.
                    If Not mKeyToIcon.ContainsKey(CStr(nodeKey)) Then
                        icon = New clsIcon()
                        icon.Name = node.Name
                        icon.IfoFileName = Path.GetFileName(node.IfoPath)
                        icon.Key = node.Key
                        icon.AliasName = node.AliasName
                        ' The new icon gets its own signature, and the node is given the same
                        ' value so both sides match.
                        icon.GenerateSignature()

                        node.Signature = icon.Signature

                        mKeyToIcon.Add(icon.Key, icon)
                        IconList.Add(icon)
                    Else
                        Dim column As clsColumnInformation = Nothing

                        ' Name and alias come from the node, which Load may have renumbered above;
                        ' stored menus keep their lists but their runtime objects are rebuilt.
                        icon = CType(mKeyToIcon(CStr(nodeKey)), clsIcon)
                        icon.Name = node.Name
                        icon.AliasName = node.AliasName

                        For Each menu As clsMenu In icon.MenuList
                            For Each res As clsResult In menu.ResultList
                                ' Column information and the GV2 runner are recreated per result
                                ' from the node key and result name.
                                column = New clsInternalProjectColumnInformation(nodeKey, res.Name)
                                res.ColInformation = column

                                res.GV2 = New clsGV2Runner(nodeKey)
                                ' IsValidConfigure of every result, import, export, param and
                                ' cache item is reset to its stored IsConfigured value; SetMement
                                ' requires both to be True.
                                res.IsValidConfigure = res.IsConfigured
                            Next

                            For Each imp As clsImport In menu.ImportList
                                imp.IsValidConfigure = imp.IsConfigured
                            Next

                            For Each exp As clsExport In menu.ExportList
                                exp.IsValidConfigure = exp.IsConfigured
                            Next

                            For Each p As clsParam In menu.ParamList
                                p.IsValidConfigure = p.IsConfigured
                            Next

                            For Each cache As clsCache In menu.CacheList
                                cache.IsValidConfigure = cache.IsConfigured
                            Next
                        Next
                    End If
                End If
            Next
        End If
        ' Proxies are built only after all icons exist, since installTargetIconList needs an icon
        ' for every enumerated node.
        Build()
    End Sub


    ''' <summary>
    ''' Creates one group proxy per icon with its top-level menus, merges each icon's stored menu
    ''' lists into the matching icon proxies, announces each top-level menu to observers, and
    ''' finally recomputes the configured flags of every command list.
    ''' </summary>
    Private Sub Build()
        Dim groupNameList As New ArrayList
        Dim targetIconList As New ArrayList
        Dim titleList As New ArrayList
        Dim keyList As New ArrayList
        Dim i As Integer = 0

        Dim menuGroupProxy As clsMenuGroupProxy
        Dim menu As clsMenu

        Dim menuProxy As clsMenuProxy
        Dim icon As clsIcon
        Dim isBreak As Boolean
        Dim index As Integer

        '--- First step make clsIcon -> clsMenuGroupProxy
        For Each icon In Me.IconList
            menuGroupProxy = New clsMenuGroupProxy

            mMenuGroupList.Add(menuGroupProxy)

            menuGroupProxy.Name = icon.Name
            menuGroupProxy.Key = icon.Key
            menuGroupProxy.Signature = icon.Signature

            For index = 0 To icon.MenuList.Count - 1
                menu = CType(icon.MenuList(index), clsMenu)
                ' BreakList is indexed in step with MenuList, so it must hold at least as many
                ' entries as MenuList or this read throws.
                isBreak = CType(icon.BreakList(index), Boolean)
                '--- Find top most menu
                If menu.TargetIconSignature = icon.Signature Then
                    menuProxy = New clsMenuProxy

                    menuProxy.Name = menu.Name
                    menuProxy.Signature = menu.Signature
                    menuProxy.Detail.Comment = menu.Comment
                    menuProxy.Detail.LayoutType = menu.LayoutType
                    menuProxy.Detail.LayoutGridX = menu.LayoutGridX
                    menuProxy.Detail.LayoutGridY = menu.LayoutGridY
                    menuProxy.Detail.LayoutSubplot = menu.LayoutSubplot
                    menuProxy.Detail.LayoutOrder = menu.LayoutOrder
                    menuProxy.Detail.LayoutAddIndex = menu.LayoutAddIndex

                    ' Icon proxies come from enumerating this icon's node, each with default lists
                    ' built from the node variables.
                    installTargetIconList(menuProxy, icon.Key)

                    ' Four parallel lists and the counter i record each top-level menu so the
                    ' notices can be sent once every proxy is complete.
                    groupNameList.Add(menuGroupProxy.Name)
                    targetIconList.Add(menuGroupProxy.Key)

                    titleList.Add(menuProxy.Name)
                    keyList.Add(menuProxy.Signature)
                    i += 1

                    menuProxy.MenuIconKey = menuGroupProxy.Key
                    menuProxy.MenuIconName = menuGroupProxy.Name
                    menuGroupProxy.MenuList.Add(menuProxy)
                End If
            Next
        Next

        '--- fill menu's param
        Dim tmpMenuProxy As clsMenuProxy
        '--- fill other informations
        For Each icon In Me.IconList
            ' Every icon is tried against every menu proxy; applyMenu changes a proxy only where
            ' both the menu signature and the icon signature match.
            For Each menuGroupProxy In Me.mMenuGroupList
                For Each tmpMenuProxy In menuGroupProxy.MenuList
                    applyMenu(icon, tmpMenuProxy)
                Next
            Next
        Next


        ' Sent after the proxies are filled, so an observer that queries the tree while handling
        ' INSTALL_MENU sees complete menus.
        For index = 0 To i - 1
            mObservable.Notify(NotifyCmd.INSTALL_MENU, groupNameList(index), targetIconList(index), titleList(index), keyList(index))
        Next

        Dim menuProxyItem As clsMenuProxy
        Dim iconProxyItem As clsIconProxy
        Dim configureKey, configureTreeKey As String
        Dim menuGroupProxyItem As clsMenuGroupProxy
        '-- Checking configure every parameters
        For Each menuGroupProxyItem In mMenuGroupList
            For Each menuProxyItem In menuGroupProxyItem.MenuList
                For Each iconProxyItem In menuProxyItem.IconList
                    ' The name path and the key path describe the same node: group, menu, icon,
                    ' then the command list name, four segments that select the command-list level
                    ' of checkConfigured.
                    configureKey = menuGroupProxyItem.Name & "\" & menuProxyItem.Name & "\" & iconProxyItem.Name & "\"
                    configureTreeKey = menuGroupProxyItem.Key & "\" & menuProxyItem.Signature & "\" & iconProxyItem.Key & "\"
                    ' Passing False derives each flag from the stored items instead of forcing it
                    ' on.
                    checkConfigured(configureKey & iconProxyItem.ResultList.Name, _
                                    configureTreeKey & iconProxyItem.ResultList.Name, _
                                    False)
                    checkConfigured(configureKey & iconProxyItem.ImportList.Name, _
                                    configureTreeKey & iconProxyItem.ImportList.Name, _
                                    False)
                    checkConfigured(configureKey & iconProxyItem.ExportList.Name, _
                                    configureTreeKey & iconProxyItem.ExportList.Name, _
                                    False)
                    checkConfigured(configureKey & iconProxyItem.ParamList.Name, _
                                    configureTreeKey & iconProxyItem.ParamList.Name, _
                                    False)
                    checkConfigured(configureKey & iconProxyItem.CacheList.Name, _
                                    configureTreeKey & iconProxyItem.CacheList.Name, _
                                    False)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Removes menus whose target icon is gone or whose target node no longer reaches this icon,
    ''' then drops list entries whose variable the icon's node no longer has.
    ''' </summary>
    Private Sub cleaningMenu()
        Dim signatureToKey As New Hashtable()
        For Each icon As clsIcon In Me.IconList
            ' Signature to icon key; Add throws if two icons share a signature, which
            ' checkDuplicatedSignature prevents for icons read from files.
            signatureToKey.Add(icon.Signature, icon.Key)
        Next

        Dim node As clsVdmNodeIfo
        Dim targetIconSig As String
        For Each icon As clsIcon In Me.IconList
            ' The node supplies the variable names used to filter the lists; an icon that keeps
            ' any menu needs an existing node, since its variable lists are read below.
            node = Nodes.GetNodeByKey(icon.Key)
            ' Walking backwards keeps the indexes of unvisited menus valid after RemoveAt.
            For i As Integer = icon.MenuList.Count - 1 To 0 Step -1
                Dim menu As clsMenu = icon.MenuList(i)
                targetIconSig = menu.TargetIconSignature
                ' The target must be among the loaded icons; otherwise the menu has no owner and
                ' is removed.
                If Not signatureToKey.Contains(targetIconSig) Then
                    Log("Goal icon desn't found. Remove menu " & menu.Signature & " for icon " & icon.Key)
                    icon.MenuList.RemoveAt(i)
                    Continue For
                End If

                Dim found As Boolean = False
                Dim tmpNode As clsVdmNodeIfo = Nodes.GetNodeByKey(signatureToKey(targetIconSig))
                ' Enumerating the target icon's node must yield this icon's node. If it does not,
                ' the menu cannot show this icon and is removed.
                ' A target icon whose node no longer exists cannot be reached.
                If Not tmpNode Is Nothing Then
                    ' Enumerating the target node yields the same nodes installTargetIconList
                    ' turns into icon proxies, so this checks that the menu can still show this
                    ' icon.
                    For Each targetNode As clsVdmNodeIfo In tmpNode
                        If CStr(targetNode.Key) = icon.Key Then
                            found = True
                            Exit For
                        End If
                    Next
                End If
                If Not found Then
                    Log("Cannot reach to goal. Remove menu " & menu.Signature & " for icon " & icon.Key & "/" & icon.Signature)
                    icon.MenuList.RemoveAt(i)
                    Continue For
                End If
            Next

            Dim content As clsMement
            For Each menu As clsMenu In icon.MenuList
                ' Imports are kept only for names in the node's ParentVars; results, exports and
                ' caches only for names in ChildVars; params are not filtered. Example: imports
                ' "x" and "y" with ParentVars holding only "x" leaves just "x".
                For i As Integer = menu.ImportList.Count - 1 To 0 Step -1
                    content = CType(menu.ImportList(i), clsMement)
                    If Not node.ParentVars.Contains(content.Name) Then
                        menu.ImportList.RemoveAt(i)
                    End If
                Next
                For i As Integer = menu.ResultList.Count - 1 To 0 Step -1
                    content = CType(menu.ResultList(i), clsMement)
                    If Not node.ChildVars.Contains(content.Name) Then
                        menu.ResultList.RemoveAt(i)
                    End If
                Next
                For i As Integer = menu.ExportList.Count - 1 To 0 Step -1
                    content = CType(menu.ExportList(i), clsMement)
                    If Not node.ChildVars.Contains(content.Name) Then
                        menu.ExportList.RemoveAt(i)
                    End If
                Next
                For i As Integer = menu.CacheList.Count - 1 To 0 Step -1
                    content = CType(menu.CacheList(i), clsMement)
                    If Not node.ChildVars.Contains(content.Name) Then
                        menu.CacheList.RemoveAt(i)
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Makes a menu proxy with icon proxies for the node at iconKey; stored lists are merged in
    ''' only when an icon is given, and installMenu passes none, so menus it creates start from the
    ''' defaults.
    ''' </summary>
    Private Function CreateMenu(ByVal name As String, _
                                ByVal menuSignature As String, _
                                ByVal icon As clsIcon, _
                                ByVal iconKey As String, _
                                ByVal iconSignature As String) As clsMenuProxy

        Dim menuProxy As New clsMenuProxy

        '--- new
        menuProxy.Name = name
        menuProxy.Signature = menuSignature

        If Not icon Is Nothing Then
            installTargetIconList(menuProxy, iconKey)

            applyMenu(icon, menuProxy)
        Else
            installTargetIconList(menuProxy, iconKey)
        End If

        Return menuProxy
    End Function


    ''' <summary>
    ''' Copies the stored menu with the proxy's signature into the proxy: the break flag and all
    ''' command lists go to the icon proxy whose signature equals this icon's, while order,
    ''' layout-free detail and help settings go to the menu detail.
    ''' </summary>
    Private Sub applyMenu(ByVal icon As clsIcon, _
                          ByVal menuProxy As clsMenuProxy)
        Dim menu As clsMenu
        Dim isBreak As Boolean
        Dim index As Integer


        For index = 0 To icon.MenuList.Count - 1
            menu = CType(icon.MenuList(index), clsMenu)
            isBreak = CType(icon.BreakList(index), Boolean)
            If menu.Signature = menuProxy.Signature Then
                For Each iconProxy As clsIconProxy In menuProxy.IconList
                    If iconProxy.Signature = icon.Signature Then
                        iconProxy.Break = isBreak
                        ' AddRange appends the stored items after the default entries
                        ' installTargetIconList has already created.
                        iconProxy.ResultList.AddRange(menu.ResultList)
                        iconProxy.ImportList.AddRange(menu.ImportList)
                        iconProxy.ExportList.AddRange(menu.ExportList)
                        iconProxy.ParamList.AddRange(menu.ParamList)
                        iconProxy.CacheList.AddRange(menu.CacheList)
                    End If
                Next

                menuProxy.Detail.ResultOrderItemList.AddRange(menu.ResultOrderItemList)
                menuProxy.Detail.NewlineAfterEachItem = menu.NewlineAfterEachItem

                menuProxy.Detail.HelpText = menu.HelpText
                menuProxy.Detail.ShowHelp = menu.ShowHelp
                menuProxy.Detail.HelpDisplay = menu.HelpDisplay
                menuProxy.Detail.ParaDisplay = menu.ParaDisplay
                menuProxy.Detail.AutoShowWindow = menu.AutoShowWindow
                menuProxy.Detail.PauseMessage = menu.PauseMessage
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds one icon proxy for each node yielded by enumerating the node at key, with a validated
    ''' alias and default import, result, export and cache entries built from the node's variables;
    ''' nothing is added when the node does not exist.
    ''' </summary>
    Private Sub installTargetIconList(ByVal menuProxy As clsMenuProxy, _
                                      ByVal key As String)
        Dim iconProxy As clsIconProxy
        Dim column As clsColumnInformation
        Dim var As String

        Dim node As clsVdmNodeIfo = Nodes.GetNodeByKeyPath(key)
        Dim v As clsMement = Nothing
        column = Nothing
        If Not node Is Nothing Then
            For Each n As clsVdmNodeIfo In node
                ' Every enumerated node must have an icon in mKeyToIcon, which Load guarantees for
                ' nodes in the collection.
                Dim icon As clsIcon = CType(mKeyToIcon(CStr(n.Key)), clsIcon)

                iconProxy = New clsIconProxy
                iconProxy.Key = n.Key
                iconProxy.Break = False ' default value

                iconProxy.Name = n.Name
                iconProxy.Signature = icon.Signature
                If Not iconProxy.HaveAliasName() Then
                    iconProxy.AliasName = icon.AliasName
                End If

                Dim num As Integer = 2
                Dim pre As String = iconProxy.AliasName
                ' Same numbering as in Load: the base alias plus 2, 3 and so on until the
                ' validator accepts it.
                While Not IconIDValidator.CheckIconID(iconProxy.AliasName, iconProxy.Signature, Nothing)
                    iconProxy.AliasName = pre & CStr(num)
                    num = num + 1
                End While

                ' Each parent variable becomes an import entry unless one with that name already
                ' exists.
                For Each var In n.ParentVars
                    If Not iconProxy.ImportList.ContentTable.ContainsKey(var) Then
                        v = New clsImport()
                        v.Name = var
                        iconProxy.ImportList.Add(v)
                    End If
                Next

                Dim res As clsResult

                For Each var In n.ChildVars
                    ' The variable "model" gets no result entry, but it still receives export and
                    ' cache entries below.
                    If var <> "model" AndAlso Not iconProxy.ResultList.ContentTable.ContainsKey(var) Then
                        column = New clsInternalProjectColumnInformation(n.Key, var)

                        res = New clsResult()
                        res.GV2 = New clsGV2Runner(n.Key)
                        res.ColInformation = column
                        ' Graph and table titles start as the icon's alias, taken before the
                        ' proxy's own alias numbering.
                        res.Graph.GraphTitle = icon.AliasName
                        res.Table.Title = icon.AliasName
                        v = res
                        v.Name = var
                        iconProxy.ResultList.Add(v)
                    End If
                    If Not iconProxy.ExportList.ContentTable.ContainsKey(var) Then
                        v = New clsExport()
                        v.Name = var
                        iconProxy.ExportList.Add(v)
                    End If
                    If Not iconProxy.CacheList.ContentTable.ContainsKey(var) Then
                        v = New clsCache()
                        v.Name = var
                        iconProxy.CacheList.Add(v)
                    End If
                Next

                menuProxy.IconList.Add(iconProxy)
            Next

            ' The proxies end up in reverse enumeration order.
            menuProxy.IconList.Reverse()
        End If
    End Sub

    ''' <summary>
    ''' Writes proxy state back into the icons, replaces all icon files in the output folder and
    ''' launches the external exporter, showing a message box when the export cannot be confirmed.
    ''' </summary>
    Public Sub Dump()
        Dim filename, baseName As String
        Dim dirOfFileName As String = Me.mRootDir
        ' Must run before serializing, since the icons receive the edits only through Apply.
        Apply()
        Dim x As New XmlSerializer(GetType(clsIcon))

        ' Deletion covers subfolders too, including files Load skips or never searches.
        For Each filename In My.Computer.FileSystem.GetFiles(dirOfFileName, FileIO.SearchOption.SearchAllSubDirectories, "vdmNode*.__result.for.vmxifo")
            My.Computer.FileSystem.DeleteFile(filename)
        Next

        Dim icon As clsIcon

        For Each icon In Me.IconList
            baseName = icon.GetBaseIfoFileName()

            filename = My.Computer.FileSystem.CombinePath(dirOfFileName, baseName)

            Try
                ' FileMode.Create truncates an existing file; a file left half-written by a
                ' serializer error is deleted by the Catch.
                Using fs As New FileStream(filename, FileMode.Create)
                    x.Serialize(fs, icon)
                End Using
            Catch ex As InvalidOperationException
                My.Computer.FileSystem.DeleteFile(filename)
            End Try
        Next

        Dim vmxGUIConfigExeFilePath As String = GetVAPRootDir() & "\VMXGUIConfig.exe"
        Dim exported As Boolean = True
        ' Without the exporter, a message box is shown and exported stays True, so the outcome
        ' then rests on the definition file check below.
        If My.Computer.FileSystem.FileExists(vmxGUIConfigExeFilePath) = True Then
            Dim args As ArrayList
            Dim argStr As String = Nothing
            Dim vmxGuiProc As Process

            args = New ArrayList
            ' The exporter receives the Python path, a log file, the export command and the output
            ' folder.
            args.Add("--pythonpath=" & getPythonLoadPath())
            args.Add("--logfile=" & getGUIConfigLogPath())
            args.Add("export")
            args.Add("-d")
            args.Add(dirOfFileName)

            argStr = buildArgs(args)

            Log("Launch:" & vmxGUIConfigExeFilePath & " " & argStr)
            vmxGuiProc = Process.Start(vmxGUIConfigExeFilePath, argStr)
            ' Waits at most 100000 ms (100 s). On timeout the method continues and the exporter
            ' keeps running; a timeout or a non-zero exit code counts as a failed export.
            exported = vmxGuiProc.WaitForExit(100000) AndAlso vmxGuiProc.ExitCode = 0
            vmxGuiProc.Dispose()
        Else
            MsgBox("VMXGUIConfig.exeが見つかりません。正しくインストールされていない可能性があります。", MsgBoxStyle.OkOnly, "Web分析メニュー設定")
        End If

        ' The exporter's output is expected as this file in the output folder.
        Dim definitionFilePath As String = dirOfFileName & "\" & "VMXGuiDefinition.txt"

        ' Success is judged by the exporter's exit and by whether the definition file exists. The
        ' message points the user to the exporter log.
        If exported = False OrElse My.Computer.FileSystem.FileExists(definitionFilePath) = False Then
            Dim message As String

            message = "設定ファイルの出力に失敗しました。"
            message = message & getGUIConfigLogPath()
            message = message & "を参照してください。"

            MsgBox(message, MsgBoxStyle.OkOnly, "Web分析メニュー設定")
        End If
    End Sub


    ''' <summary>
    ''' Writes every icon proxy back into its icon, passing the signature of the group's icon as the
    ''' menu's target so Build later recognizes which icon defines the menu.
    ''' </summary>
    Private Sub Apply()
        Dim base As String
        For Each menuGroupProxy As clsMenuGroupProxy In mMenuGroupList
            base = menuGroupProxy.Signature
            For Each menu As clsMenuProxy In menuGroupProxy.MenuList
                For Each iconProxy As clsIconProxy In menu.IconList
                    applyIconSetting(base, iconProxy, menu)
                Next
            Next
        Next
    End Sub

    '--- Apply signature of icon to real object
    Private Sub applyIconSetting(ByVal targetIconSignature As String, _
                                 ByVal iconProxy As clsIconProxy, _
                                 ByVal menuProxy As clsMenuProxy)
        ' The icon is found by signature; a proxy whose signature matches no icon is skipped.
        Dim icon As clsIcon = Nothing
        For Each tmpIcon As clsIcon In IconList
            If iconProxy.Signature = tmpIcon.Signature Then
                icon = tmpIcon
                Exit For
            End If
        Next
        If icon Is Nothing Then
            Exit Sub
        End If

        icon.Name = iconProxy.Name
        icon.Key = iconProxy.Key
        icon.AliasName = iconProxy.AliasName

        Dim menu As clsMenu = Nothing
        Dim index As Integer = -1
        ' The menu is matched by signature; when none matches, a new one is appended and index
        ' becomes its position.
        For i As Integer = 0 To icon.MenuList.Count - 1
            If icon.MenuList(i).Signature = menuProxy.Signature Then
                menu = CType(icon.MenuList(i), clsMenu)
                index = i
                Exit For
            End If
        Next

        If menu Is Nothing Then
            index = icon.MenuList.Count
            menu = New clsMenu()
            icon.MenuList.Add(menu)
        End If

        ' Keeping BreakList as long as MenuList makes Add land exactly at the new menu's index;
        ' otherwise the existing entry is overwritten.
        If icon.BreakList.Count <= index Then
            icon.BreakList.Add(iconProxy.Break)
        Else
            icon.BreakList(index) = iconProxy.Break
        End If

        menu.Name = menuProxy.Name
        menu.Signature = menuProxy.Signature
        menu.TargetIconSignature = targetIconSignature

        menu.Comment = menuProxy.Detail.Comment

        menu.LayoutType = menuProxy.Detail.LayoutType
        menu.LayoutGridX = menuProxy.Detail.LayoutGridX
        menu.LayoutGridY = menuProxy.Detail.LayoutGridY
        menu.LayoutSubplot = menuProxy.Detail.LayoutSubplot
        ' The layout order is always stored as "custom", whatever the detail holds.
        menu.LayoutOrder = "custom"
        menu.LayoutAddIndex = menuProxy.Detail.LayoutAddIndex

        menu.ResultOrderItemList.Clear()
        menuProxy.Detail.GetAllResultsOrder()
        For Each resultOrderItem As clsResultOrderItem In menuProxy.Detail.ResultOrderItemList
            ' An empty or missing label is replaced with the icon name before the item is stored.
            If resultOrderItem.Label Is Nothing OrElse _
               resultOrderItem.Label = "" Then

                resultOrderItem.Label = resultOrderItem.IconName
            End If


            menu.ResultOrderItemList.Add(resultOrderItem)
        Next


        menu.NewlineAfterEachItem = menuProxy.Detail.NewlineAfterEachItem

        menu.ShowHelp = menuProxy.Detail.ShowHelp
        menu.HelpText = menuProxy.Detail.HelpText

        menu.HelpDisplay = menuProxy.Detail.HelpDisplay
        menu.ParaDisplay = menuProxy.Detail.ParaDisplay

        menu.PauseMessage = menuProxy.Detail.PauseMessage

        menu.AutoShowWindow = menuProxy.Detail.AutoShowWindow

        ' Each command list of the stored menu is replaced by a snapshot of the proxy's list.
        menu.ResultList.Clear()
        menu.ResultList.AddRange(iconProxy.ResultList.ToArray())

        menu.ImportList.Clear()
        menu.ImportList.AddRange(iconProxy.ImportList.ToArray())

        menu.ExportList.Clear()
        menu.ExportList.AddRange(iconProxy.ExportList.ToArray())

        menu.ParamList.Clear()
        menu.ParamList.AddRange(iconProxy.ParamList.ToArray())

        menu.CacheList.Clear()
        menu.CacheList.AddRange(iconProxy.CacheList.ToArray())
    End Sub

    ''' <summary>
    ''' Resolves a path such as "group\menu\icon\list\item" by matching the group key, then asking
    ''' each proxy for the next segment; m keeps every level found. Returns the deepest object
    ''' reached, or Nothing when the group key matches no group.
    ''' </summary>
    Public Function GetMement(ByVal treePath As String, _
                              Optional ByVal onlyGet As Boolean = False) As clsMement
        Dim a() As String = Split(treePath, "\", 2)
        Dim o As Object = Nothing
        ' m has one slot per segment, so installParamEntry can read group, menu, icon and command
        ' from slots 0 to 3.
        Dim m(Split(treePath, "\").Length - 1) As clsMement
        Dim count As Integer = 0
        For Each menuGroupProxy As clsMenuGroupProxy In mMenuGroupList
            If menuGroupProxy.Key = a(0) Then
                o = menuGroupProxy
                m(count) = CType(o, clsMement)
                count = count + 1
                Exit For
            End If
        Next

        Dim c As clsCommandProxy
        ' Descent stops when a segment yields Nothing or the path is used up; the last object
        ' reached is returned.
        While Not o Is Nothing AndAlso a.Length > 1
            a = Split(a(1), "\", 2)
            o = CType(o, clsMementProxy).GetInnerContent(a(0))
            m(count) = CType(o, clsMement)
            count = count + 1
        End While

        ' Outside onlyGet, resolving a command proxy named "PARAM" fills its parameters from the
        ' node; checkConfigured passes onlyGet True to avoid this.
        If onlyGet = False Then
            c = TryCast(o, clsCommandProxy)

            If Not c Is Nothing Then
                If c.Name = "PARAM" Then
                    Try
                        installParamEntry(m)
                    Catch ex As Exception
                        MsgBox(ex.ToString())
                        Log(ex.ToString())
                    End Try
                End If
            End If
        End If

        Return CType(o, clsMement)
    End Function

    ''' <summary>
    ''' Fills the PARAM command of an icon proxy from its node: for script functions that declare a
    ''' "定義" parameter, by running the exporter once to extract parameters into a CSV; otherwise
    ''' from the node's parameter names, adding missing ones and refreshing all.
    ''' </summary>
    Private Sub installParamEntry(ByVal mements() As clsMement)
        Dim menuGroupProxy As clsMenuGroupProxy
        Dim menuProxy As clsMenuProxy
        Dim iconProxy As clsIconProxy
        Dim commandProxy As clsCommandProxy
        menuGroupProxy = CType(mements(0), clsMenuGroupProxy)
        menuProxy = CType(mements(1), clsMenuProxy)
        iconProxy = CType(mements(2), clsIconProxy)
        commandProxy = CType(mements(3), clsCommandProxy)

        Dim node As clsVdmNodeIfo = Nodes.GetNodeByKey(iconProxy.Key)
        If node Is Nothing Then
            Exit Sub
        End If

        ' The ifo file is reread so ParamNames, ParentVars and FunctionName reflect the file's
        ' current contents.
        node.ReadIfoFile()
        Dim realParams As ArrayList = node.ParamNames

        ' Column information per parent variable is built once and shared by every param of this
        ' node.
        Dim varToColInfo As New Hashtable()
        Dim column As clsColumnInformation
        For Each var As String In node.ParentVars
            If varToColInfo.ContainsKey(var) = False Then
                column = GetInputColumnInformation(node.Key, var, Nothing)
                varToColInfo.Add(var, column)
            End If
        Next

        If realParams Is Nothing Then
            Exit Sub
        End If

        If (Not node Is Nothing AndAlso _
            Not node.FunctionName Is Nothing AndAlso _
            node.FunctionName.EndsWith("Script") AndAlso _
            realParams.Contains("定義")) Then
            ' IsConfiguredScriptParam limits the extraction to once per command proxy; it is set
            ' after the run even when no CSV was read.
            If Not commandProxy.IsConfiguredScriptParam Then
                Dim vmxGUIConfigExeFilePath As String = GetVAPRootDir() & "\VMXGUIConfig.exe"
                If My.Computer.FileSystem.FileExists(vmxGUIConfigExeFilePath) = True Then
                    Dim ifoFilePath As String
                    Dim tempFilePath As String

                    If My.Computer.FileSystem.FileExists(node.IfoPath) = True Then
                        Dim args As ArrayList
                        Dim argStr As String = Nothing
                        Dim vmxGuiProc As Process
                        Dim fileCsv As TextFieldParser
                        Dim currLine() As String

                        ifoFilePath = node.IfoPath
                        ' GetTempFileName creates an empty file, so the existence check below
                        ' passes even when the exporter writes nothing; then only ClearName runs
                        ' and no params are added.
                        tempFilePath = Path.GetTempFileName()

                        argStr = Nothing

                        args = New ArrayList
                        args.Add("--pythonpath=" & getPythonLoadPath())
                        args.Add("--logfile=" & getGUIConfigLogPath())
                        args.Add("extractscriptparams")
                        args.Add("-s")
                        args.Add(ifoFilePath)
                        args.Add("-r")
                        args.Add(tempFilePath)
                        args.Add("-d")
                        args.Add(mRootDir)

                        argStr = buildArgs(args)

                        Log("Launch:" & vmxGUIConfigExeFilePath & " " & argStr)
                        vmxGuiProc = Process.Start(vmxGUIConfigExeFilePath, argStr)
                        ' The exporter gets up to 100 s; its result is not checked, only the
                        ' temporary file is read.
                        vmxGuiProc.WaitForExit(100000)
                        vmxGuiProc.Dispose()


                        If My.Computer.FileSystem.FileExists(tempFilePath) = True Then
                            fileCsv = New TextFieldParser(tempFilePath, System.Text.Encoding.Default)

                            Using fileCsv
                                Dim currName As String
                                Dim dataType As String
                                Dim defaultValue As String
                                Dim param As clsParam

                                fileCsv.SetDelimiters(",")

                                ' Names are cleared before reading so AddName below rebuilds the
                                ' list from this run.
                                commandProxy.ClearName()


                                While Not fileCsv.EndOfData
                                    Try
                                        currLine = fileCsv.ReadFields()

                                        ' Each record is name, type code, default; records with
                                        ' another field count are skipped. Example: "rate,3,0.5"
                                        ' yields param "rate" of type float with default and only
                                        ' choice "0.5".
                                        If currLine.Length = 3 Then
                                            currName = currLine(0)
                                            dataType = currLine(1)
                                            defaultValue = currLine(2)
                                            If commandProxy.ContentTable.ContainsKey(currName) = False Then
                                                param = New clsParam

                                                param.Name = currName
                                                param.FieldLabel = currName
                                                param.NodeKey = node.Key
                                                param.ColInformation = varToColInfo
                                                param.IconFunction = node.FunctionName

                                                Select Case dataType
                                                    Case "1"
                                                        param.FieldDataType = "string"
                                                    Case "2"
                                                        param.FieldDataType = "integer"
                                                    Case "3"
                                                        param.FieldDataType = "float"
                                                    Case Else
                                                        ' Codes other than 1, 2 and 3 are stored as given.
                                                        param.FieldDataType = dataType
                                                End Select

                                                param.FieldDefault = defaultValue


                                                param.FieldChoice.Add(defaultValue)

                                                commandProxy.Add(param)
                                            Else
                                                ' An existing param keeps its settings; only its
                                                ' name is registered again.
                                                commandProxy.AddName(currName)
                                            End If
                                        End If
                                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                                        MsgBox(ex.Message)
                                        Log(ex.ToString())
                                    End Try
                                End While
                            End Using

                            My.Computer.FileSystem.DeleteFile(tempFilePath)
                        End If

                        commandProxy.IsConfiguredScriptParam = True
                    End If
                Else
                    MsgBox("VMXGUIConfig.exeが見つかりません。正しくインストールされていない可能性があります。", MsgBoxStyle.OkOnly, "Web分析メニュー設定")
                End If
            End If
        Else
            Dim isNew As Boolean
            Dim param As clsParam

            ' Each real parameter gets an entry, labelled with its name when new; existing ones
            ' keep their label but have name, node key, column information and function refreshed.
            For Each param_name As String In realParams
                isNew = False
                If commandProxy.ContentTable.ContainsKey(param_name) = False Then
                    param = New clsParam

                    param.FieldLabel = param_name
                    isNew = True
                Else
                    param = CType(commandProxy.ContentTable(param_name), clsParam)
                End If

                param.Name = param_name
                param.NodeKey = node.Key
                param.ColInformation = varToColInfo
                param.IconFunction = node.FunctionName

                If isNew Then
                    commandProxy.Add(param)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Acts only on items that implement IConfigured and are both configured and valid; then forces
    ''' the configured flag on along the item's tree path. The passed object is not stored.
    ''' </summary>
    Public Sub SetMement(ByVal treePath As String, ByVal mement As clsMement)
        Dim o As IConfigured = TryCast(mement, IConfigured)
        If Not o Is Nothing AndAlso _
           o.IsConfigured = True AndAlso _
           o.IsValidConfigure = True Then

            checkConfigured(mement.TreeName, mement.TreeKey, True)
        End If
    End Sub

    ''' <summary>
    ''' Always reports active; assigned values are ignored.
    ''' </summary>
    Public Property IsActive() As Boolean Implements IObserver.IsActive
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' Adds a new menu proxy to the group whose key equals the first segment of key; when no group
    ''' matches, nothing is added.
    ''' </summary>
    Private Sub installMenu(ByVal name As String, _
                            ByVal key As String, _
                            ByVal menuName As String, _
                            ByVal menuKey As String, _
                            Optional ByVal icon As clsIcon = Nothing)
        Dim menuGroupProxy As clsMenuGroupProxy
        Dim menuProxy As clsMenuProxy
        Dim a() As String = Split(key, "\")
        '--- algorithm to install
        For Each menuGroupProxy In mMenuGroupList
            If menuGroupProxy.Key = a(0) Then
                menuProxy = CreateMenu(menuName, menuKey, icon, a(0), menuGroupProxy.Signature)
                menuProxy.MenuIconKey = menuGroupProxy.Key
                menuProxy.MenuIconName = menuGroupProxy.Name
                ' A new menu's comment starts as its name.
                menuProxy.Detail.Comment = menuProxy.Name


                menuGroupProxy.MenuList.Add(menuProxy)
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Removes the menu named oldMenuName from the group at key and from every icon, then
    ''' recomputes the configured state from key.
    ''' </summary>
    Private Sub uninstallMenu(ByVal name As String, _
                       ByVal key As String, _
                       ByVal oldMenuName As String)

        Dim menu As clsMenu
        Dim menuGroupProxy As clsMenuGroupProxy = CType(GetMement(key), clsMenuGroupProxy)
        Dim menuProxy As clsMenuProxy = Nothing

        If Not menuGroupProxy Is Nothing Then
            For Each mp As clsMenuProxy In menuGroupProxy.MenuList
                ' Without an Exit, the last menu with that name is the one removed.
                If mp.Name = oldMenuName Then
                    menuProxy = mp
                End If
            Next

            If Not menuProxy Is Nothing Then
                menuGroupProxy.MenuList.Remove(menuProxy)
            End If
        End If

        Dim icon As clsIcon
        For Each icon In Me.IconList
            menu = Nothing
            For Each m As clsMenu In icon.MenuList
                If m.Name = oldMenuName Then
                    menu = m
                End If
            Next
            If Not menu Is Nothing Then
                ' The BreakList entry at the same index is removed too, keeping both lists
                ' aligned.
                Dim i As Integer = icon.MenuList.IndexOf(menu)
                If 0 <= i Then
                    icon.MenuList.RemoveAt(i)
                    icon.BreakList.RemoveAt(i)
                End If
            End If
        Next

        checkConfigured(name, key, False)
    End Sub

    ''' <summary>
    ''' Dispatches a command from an observer: args(0) is the command, args(1) a name path and
    ''' args(2) a key path, with command-specific values after them. Returns the requested object
    ''' for the query commands, otherwise Nothing.
    ''' </summary>
    Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus
        Dim ret As Object = Nothing
        ' Notifications are off while a command is handled and back on in Finally; checkConfigured
        ' turns them on itself, so its SET and CLEAR notices still go out.
        mObservable.isNotifyMode = False
        Try

            Dim cmd As String = CStr(args(0))
            Dim name, key, menuName, menuKey, oldMenuName, pauseMessage As String
            Select Case cmd
                Case modUtilForForm.NotifyCmd.INSTALL_MENU
                    name = CStr(args(1))
                    key = CStr(args(2))
                    menuName = CStr(args(3))
                    menuKey = CStr(args(4))

                    installMenu(name, key, menuName, menuKey)
                Case modUtilForForm.NotifyCmd.UNINSTALL_MENU
                    name = CStr(args(1))
                    key = CStr(args(2))
                    oldMenuName = CStr(args(3))

                    uninstallMenu(name, key, oldMenuName)
                Case modUtilForForm.NotifyCmd.CHANGE_MENU_NAME
                    name = CStr(args(1))
                    key = CStr(args(2))
                    pauseMessage = CStr(args(3))
                    menuKey = CStr(args(4))
                Case modUtilForForm.NotifyCmd.REMOVE_RESULT,
                     modUtilForForm.NotifyCmd.REMOVE_CACHE,
                     modUtilForForm.NotifyCmd.REMOVE_IMPORT,
                     modUtilForForm.NotifyCmd.REMOVE_EXPORT,
                     modUtilForForm.NotifyCmd.REMOVE_PARAM
                    name = CStr(args(1))
                    key = CStr(args(2))
                    ' The key resolves to the command list; args(3) is the key of the entry to
                    ' remove.
                    Dim commandProxy As clsCommandProxy = CType(GetMement(key), clsCommandProxy)
                    Dim contentKey As String = CStr(args(3))
                    commandProxy.Remove(contentKey)

                Case modUtilForForm.NotifyCmd.SET_MENU_TITLE
                    name = CStr(args(1))
                    key = CStr(args(2))
                    menuName = CStr(args(3))
                    menuKey = CStr(args(4))

                    Dim menuProxy As clsMenuProxy = CType(GetMement(key), clsMenuProxy)

                    ' The title changes only when the resolved menu's signature equals the given
                    ' menu key.
                    If Not menuProxy Is Nothing AndAlso menuProxy.Signature = menuKey Then
                        menuProxy.Name = menuName
                    End If
                Case modUtilForForm.NotifyCmd.GROUP_MENU_GET_MENU_LIST
                    name = CStr(args(1))
                    key = CStr(args(2))

                    Dim menuGroupProxy As clsMenuGroupProxy = CType(GetMement(key), clsMenuGroupProxy)
                    ' The group's live menu list is returned, so the caller sees later changes.
                    ret = menuGroupProxy.MenuList
                Case modUtilForForm.NotifyCmd.MENU_GET_INFORMATION
                    name = CStr(args(1))
                    key = CStr(args(2))

                    Dim menuProxy As clsMenuProxy = CType(GetMement(key), clsMenuProxy)

                    ret = menuProxy
                Case modUtilForForm.NotifyCmd.SET_CONFIGURED, modUtilForForm.NotifyCmd.CHECK_CONFIGURED
                    name = CStr(args(1))
                    key = CStr(args(2))

                    ' args(3) True forces the flag on along the path; False derives it from the
                    ' children.
                    checkConfigured(name, key, CBool(args(3)))

                Case modUtilForForm.NotifyCmd.CHANGE_ICON_NAME
                    name = CStr(args(1))
                    key = CStr(args(2))
                    Dim newname As String = CStr(args(3))

                    Dim items() As String = Split(key, "\")
                    ' The last key segment is read as an integer node key; only the node's alias
                    ' changes, not the proxies.
                    Dim node As clsVdmNodeIfo = Nodes.GetNodeByKey(CInt(items(items.Length - 1)))
                    node.AliasName = newname

            End Select

        Finally
            mObservable.isNotifyMode = True
        End Try
        Return ret
    End Function

    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        mObservable.Attach(observer)
    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        mObservable.Detach(observer)
    End Sub

    ''' <summary>
    ''' Sets and propagates the configured flag; the number of key levels picks the level: 5 item, 4
    ''' command list, 3 icon, 2 menu, 1 group. Each level derives its flag from its children or is
    ''' forced on, notifies only when it changes, and recurses to its parent.
    ''' </summary>
    Private Sub checkConfigured(ByVal name As String, ByVal key As String, Optional ByVal enableHaveConfigure As Boolean = False)
        Log("checkConfigured(" & name & "," & key & "," & CStr(enableHaveConfigure) & ")")

        ' Re-enables notifications even when called from inside UpdateStatus.
        mObservable.isNotifyMode = True

        ' Level i of the tree is read through keyList(i), so each entry must be the path from the
        ' root down to that level.
        Dim nameList() As String = modUtilForForm.splitStepPath(name, "\")
        Dim keyList() As String = modUtilForForm.splitStepPath(key, "\")
        Dim isConfigured As Boolean = False

        Dim commandProxy As clsCommandProxy = Nothing
        Dim iconProxy As clsIconProxy = Nothing
        Dim menuProxy As clsMenuProxy = Nothing
        Dim menuGroupProxy As clsMenuGroupProxy = Nothing


        Select Case keyList.Length
            Case 5
                commandProxy = CType(GetMement(keyList(3), [onlyGet]:=True), clsCommandProxy)
                Dim i As IConfigured
                Dim keys() As String = Split(key, "\")
                Dim itemKey As String = keys(keys.Length - 1)
                ' The item is looked up by the last key segment; a True request marks it
                ' configured, while False never clears it here.
                i = CType(commandProxy.ContentTable(itemKey), IConfigured)
                If enableHaveConfigure = True Then
                    i.IsConfigured = enableHaveConfigure
                End If
                Dim noticeCmd As NotifyCmd
                If i.IsConfigured Then
                    noticeCmd = NotifyCmd.SET_CONFIGURED
                Else
                    noticeCmd = NotifyCmd.CLEAR_CONFIGURED
                End If

                ' The item's state is always announced, whether or not it changed.
                mObservable.Notify(noticeCmd, nameList(3) & "\" & itemKey, keyList(3) & "\" & itemKey)

                '-- Set commandProxy
                For Each result In commandProxy.ContentTable.Values
                    Dim i2 As IConfigured = CType(result, IConfigured)
                    If i2.IsConfigured = True Then
                        isConfigured = True
                    End If
                Next

                ' A command list counts as configured when any of its items is. Example: setting
                ' one result on an unconfigured list flips the list, then forces the icon, menu
                ' and group on, each notifying once.
                If commandProxy.IsConfigured() <> isConfigured Then
                    commandProxy.IsConfigured() = isConfigured

                    If isConfigured Then
                        mObservable.Notify(NotifyCmd.SET_CONFIGURED, nameList(3), keyList(3))
                    Else
                        mObservable.Notify(NotifyCmd.CLEAR_CONFIGURED, nameList(3), keyList(3))
                    End If

                    ' Passing the new state up: True forces the parent on, while False makes the
                    ' parent rescan its children, so another configured sibling keeps it on.
                    checkConfigured(nameList(2), keyList(2), isConfigured)
                End If
            Case 4
                commandProxy = CType(GetMement(keyList(3), [onlyGet]:=True), clsCommandProxy)
                ' At list level the state is only propagated when already configured; this case
                ' never clears anything.
                If commandProxy.IsConfigured = True Then
                    mObservable.Notify(NotifyCmd.SET_CONFIGURED, nameList(3), keyList(3))
                    checkConfigured(nameList(2), keyList(2), True)
                End If
            Case 3
                iconProxy = CType(GetMement(keyList(2), [onlyGet]:=True), clsIconProxy)
                '-- Set iconProxy
                If enableHaveConfigure Then
                    isConfigured = True
                Else
                    ' An icon is configured when any of its command lists is, unless the caller
                    ' forces it on.
                    For Each commandProxy In iconProxy.Commands
                        If commandProxy.IsConfigured = True Then
                            isConfigured = True
                            Exit For
                        End If
                    Next
                End If
                If iconProxy.IsConfigured() <> isConfigured Then
                    iconProxy.IsConfigured() = isConfigured

                    If isConfigured Then
                        mObservable.Notify(NotifyCmd.SET_CONFIGURED, nameList(2), keyList(2))
                    Else
                        mObservable.Notify(NotifyCmd.CLEAR_CONFIGURED, nameList(2), keyList(2))
                    End If

                    checkConfigured(nameList(1), keyList(1), isConfigured)
                End If
            Case 2
                menuProxy = CType(GetMement(keyList(1), [onlyGet]:=True), clsMenuProxy)
                '-- Set menuProxy
                If enableHaveConfigure Then
                    isConfigured = True
                Else
                    ' A menu is configured when any of its icon proxies is, unless forced on.
                    For Each iconProxy In menuProxy.IconList
                        If iconProxy.IsConfigured = True Then
                            isConfigured = True
                            Exit For
                        End If
                    Next
                End If
                If menuProxy.IsConfigured() <> isConfigured Then
                    menuProxy.IsConfigured() = isConfigured

                    If isConfigured Then
                        mObservable.Notify(NotifyCmd.SET_CONFIGURED, nameList(1), keyList(1))
                    Else
                        mObservable.Notify(NotifyCmd.CLEAR_CONFIGURED, nameList(1), keyList(1))
                    End If

                    checkConfigured(nameList(0), keyList(0), isConfigured)
                End If
            Case 1
                menuGroupProxy = CType(GetMement(keyList(0), [onlyGet]:=True), clsMenuGroupProxy)
                '-- Set menuGroupProxy
                If enableHaveConfigure Then
                    isConfigured = True
                Else
                    ' A group is configured when any of its menus is; as the root, it notifies
                    ' without recursing further.
                    For Each menuProxy In menuGroupProxy.MenuList
                        If menuProxy.IsConfigured = True Then
                            isConfigured = True
                            Exit For
                        End If
                    Next
                End If
                If menuGroupProxy.IsConfigured() <> isConfigured Then
                    menuGroupProxy.IsConfigured() = isConfigured

                    If isConfigured Then
                        mObservable.Notify(NotifyCmd.SET_CONFIGURED, nameList(0), keyList(0))
                    Else
                        mObservable.Notify(NotifyCmd.CLEAR_CONFIGURED, nameList(0), keyList(0))
                    End If
                End If
        End Select
    End Sub
End Class
