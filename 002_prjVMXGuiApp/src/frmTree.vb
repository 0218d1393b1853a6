''' <summary>
''' Shows the menu hierarchy as a tree of menu groups, menus, icons, per-icon setting nodes and
''' variables. It works with other forms both as an observer and as an observable. Other forms send
''' commands to UpdateStatus, which finds nodes by the backslash-joined key stored in each node's
''' Name, adds, removes or renames nodes, and then selects the affected node through selectNode.
''' User selection flows the other way: AfterSelect calls notifyOpenForm, which maps the node's
''' depth to an open-form command and sends it through clsObservable with mLastKey attached. Label
''' edits are allowed only on menu nodes and are reported as SET_MENU_TITLE, and SetMement moves the
''' selection to a memento's key.
''' </summary>
Public Class frmTree
    Implements IObservable
    Implements IObserver
    Implements IOriginator

    Private iconIndex As Integer
    Private mTree As TreeView
    Private mLastSelectedNode As TreeNode
    ''' <summary>
    ''' Holds the memento most recently passed to SetMement.
    ''' </summary>
    Private mLastMement As clsMement
    Private mImageList As ImageList
    ''' <summary>
    ''' Counts the group nodes added through AddMenuGroupNode.
    ''' </summary>
    Private mMenuGroupIndex As Integer
    Private mLastKey As String
    ''' <summary>
    ''' Every outgoing notification passes through this; selectNode clears its isNotifyMode flag
    ''' while the selection changes in code.
    ''' </summary>
    Private observable As clsObservable
    Private Const MENU_PREFIX = "menu"
    Private Const MENU_GROUP_PREFIX = "root"
    ''' <summary>
    ''' mBaseFont and mHilightFont are swapped by AfterSelect so that only the current selection is
    ''' underlined.
    ''' </summary>
    Private mBaseFont As Font
    Private mHilightFont As Font
    Public controllist() As Control

    Private mIsActive As Boolean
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
        controllist = New Control(Me.Controls("topPanel").Controls.Count - 1) {}
        ' Copies the child controls of the control named "topPanel" into an array sized to their
        ' exact count.
        Me.Controls("topPanel").Controls.CopyTo(controllist, 0)

        mTree = TreeView1
        mMenuGroupIndex = 0
        mLastSelectedNode = Nothing
        mLastMement = Nothing
        ' Sent as the last key of a choice in the tree, which frmMain needs to light the route
        ' even before any key is registered.
        mLastKey = ""

        ' Notifications are enabled from the start, so selections made by the user are reported at
        ' once.
        observable = New clsObservable(Me)
        observable.isNotifyMode = True
        mImageList = New ImageList
        ' Each image is registered under a string key, and the nodes refer to it through ImageKey
        ' and SelectedImageKey.
        mImageList.Images.Add("MENUGROUP", My.Resources.menu_16)
        mImageList.Images.Add("MENU", My.Resources.play)
        mImageList.Images.Add("ICON", My.Resources.icon_16)
        mImageList.Images.Add("RESULT", My.Resources.bar_chart_16)
        mImageList.Images.Add("PARAM", My.Resources.configure_16)
        mImageList.Images.Add("EXPORT", My.Resources.file_export_16)
        mImageList.Images.Add("IMPORT", My.Resources.file_import_16)
        mImageList.Images.Add("CACHE", My.Resources.cache_16)
        mImageList.Images.Add("CONFIG", My.Resources.gear_16)

        mImageList.Images.Add("MENUGROUP_C", My.Resources.menu_16c)
        mImageList.Images.Add("MENU_C", My.Resources.playc)
        mImageList.Images.Add("ICON_C", My.Resources.icon_16c)
        mImageList.Images.Add("RESULT_C", My.Resources.bar_chart_16c)
        mImageList.Images.Add("PARAM_C", My.Resources.configure_16c)
        mImageList.Images.Add("EXPORT_C", My.Resources.file_export_16c)
        mImageList.Images.Add("IMPORT_C", My.Resources.file_import_16c)
        mImageList.Images.Add("CACHE_C", My.Resources.cache_16c)
        mImageList.Images.Add("CONFIG_C", My.Resources.gear_16c)
        mTree.ImageList = mImageList
        mTree.LabelEdit = True
        mBaseFont = mTree.Font
        ' The highlight font is derived from the tree's own font, so only underlining separates
        ' the selected node from the others.
        mHilightFont = New Font(mTree.Font, FontStyle.Underline)

        ' The handlers are attached only after the image list and fonts exist, because AfterSelect
        ' uses both fonts.
        AddHandler Me.mTree.AfterSelect, AddressOf Me.AfterSelect
        AddHandler Me.mTree.BeforeLabelEdit, AddressOf Me.BeforeLabelEdit
        AddHandler Me.mTree.AfterLabelEdit, AddressOf Me.AfterLabelEdit

        IsActive = True

    End Sub

    '----------------------------------------------------
    '　登録
    '----------------------------------------------------
    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        observable.Attach(observer)

    End Sub
    '----------------------------------------------------
    '　登録解除
    '----------------------------------------------------
    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        observable.Detach(observer)

    End Sub

    '----------------------------------------------------
    '　状態を更新
    '----------------------------------------------------
    Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus
        ' Only SELECT_CURRENT_MENUGROUP_NODE sets this; every other command returns Nothing.
        Dim ret As Object = Nothing
        ' An inactive form ignores all commands and returns Nothing, so it neither changes nor
        ' selects anything.
        If Not IsActive Then Return Nothing

        Dim node As TreeNode = Nothing
        ' The args layout is args(0) for the command, args(1) for the display path and args(2) for
        ' the key; some commands add more values from args(3) onward.
        Dim cmd As Integer = args(0)
        Select Case cmd
            Case modUtilForForm.NotifyCmd.CHANGE_TITLE
                Dim title As String = args(3)
                Dim name As String = args(4)
                ' The sender's key names the renamed menu's own node, whatever the tree shows.
                node = SearchNodeByKey(args(2))
                If node IsNot Nothing Then
                    ' This climbs to the menu node at level 1. If the key is a group node at
                    ' level 0, the check below fails and nothing is renamed.
                    While node.Level > 1
                        node = node.Parent
                    End While
                    ' The rename replaces only the last key segment; for example, the key "g1\m1"
                    ' with name "m2" becomes "g1\m2". The child nodes keep the names they already
                    ' had.
                    If node.Level = 1 AndAlso node.Text <> title Then
                        Dim tmp() As String = Split(node.Name, "\")
                        tmp(tmp.Length - 1) = name
                        node.Name = Join(tmp, "\")
                        node.Text = title
                    End If
                End If

            Case modUtilForForm.NotifyCmd.REGIST_MENUGROUP, modUtilForForm.NotifyCmd.REGIST_RELATION_ALL, _
                        modUtilForForm.NotifyCmd.REGIST_MENU, modUtilForForm.NotifyCmd.REGIST_RELATION_MENUGROUP, _
                        modUtilForForm.NotifyCmd.REGIST_RELATION_ICON
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                ' Each registration command records its key here, and notifyOpenForm sends that
                ' key along with every later open-form notification.
                mLastKey = sys_key
                ' These commands build nothing; they only select the existing node when its key is
                ' found.
                node = SearchNodeByKey(sys_key)

            Case modUtilForForm.NotifyCmd.SELECT_CURRENT_MENUGROUP_NODE
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                mLastKey = sys_key
                node = Nothing
                node = SearchNodeByKey(sys_key)
                If node IsNot Nothing Then
                    ' Returns the node's Name, which is the key that the tree actually holds.
                    ret = node.Name
                End If

            Case modUtilForForm.NotifyCmd.REGIST_ICON
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                Dim tmp() As String
                mLastKey = sys_key

                node = SearchNodeByKey(sys_key)
                If node Is Nothing Then
                    tmp = key_path.Split("\")
                    ' A new icon is placed under whichever node was last selected, and its display
                    ' text is the last segment of key_path.
                    node = AddIconNode(mLastSelectedNode, tmp(tmp.Length - 1), sys_key)
                End If

            Case modUtilForForm.NotifyCmd.REGIST_SINGLEICON, modUtilForForm.NotifyCmd.REGIST_RESULT_ICON, _
                        modUtilForForm.NotifyCmd.REGIST_RELATION_SINGLEICON, modUtilForForm.NotifyCmd.REGIST_RELATION_VARIABLE, _
                        modUtilForForm.NotifyCmd.REGIST_VARIABLE
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                mLastKey = sys_key

                node = SearchNodeByKey(sys_key)
                If node Is Nothing Then
                    ' The parent key is the key with its last segment removed; for example,
                    ' "g\m\i\PARAM\x" looks up "g\m\i\PARAM".
                    node = SearchNodeByKey(sys_key.Substring(0, sys_key.LastIndexOf("\")))
                    node = AddVariableNode(node, sys_key)
                End If


            Case modUtilForForm.NotifyCmd.REGIST_MENUGROUP_NODE
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                ' Node stays Nothing here, so the new group is added without being selected.
                AddMenuGroupNode(key_path, sys_key)

            Case modUtilForForm.NotifyCmd.REGIST_MENU_NODE
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                Dim title As String = args(3)
                Dim menu_key As String = args(4)

                ' メニューグループをセレクト
                node = SearchNodeByKey(sys_key)

                ' メニュートップノードを探す
                Dim menu_node As TreeNode = SearchNodeByKey(sys_key & "\" & menu_key)

                ' メニューグループトップノードが見つかっている場合、もし見つからなかったらメニュー階層を作成
                If node IsNot Nothing AndAlso menu_node Is Nothing Then
                    ' The menu node is built only when its group exists and the menu is absent, so
                    ' repeating the command adds nothing twice.
                    menu_node = AddMenuNode(node, title, menu_key)
                    ' メニューアイコンノードを問い合わせ
                    Dim ret_icons() As Object = observable.Notify(modUtilForForm.NotifyCmd.GET_MENU, key_path & "\" & title, sys_key & "\" & menu_key)
                    For i As Integer = 0 To ret_icons.Length - 1
                        If ret_icons(i) IsNot Nothing Then
                            Dim menu As clsMenuProxy = ret_icons(i)
                            For Each icon As clsIconProxy In menu.IconList
                                AddIconNode(menu_node, icon.Name, icon.Key)
                            Next
                        End If
                    Next
                    'メニュー詳細ノードを追加
                    AddMenuDetailNode(menu_node)
                    node.Expand()
                End If

            Case modUtilForForm.NotifyCmd.REGIST_DETAIL_NODE, _
                    modUtilForForm.NotifyCmd.REGIST_RESULT_NODE, _
                    modUtilForForm.NotifyCmd.REGIST_IMPORT_NODE, _
                    modUtilForForm.NotifyCmd.REGIST_EXPORT_NODE, _
                    modUtilForForm.NotifyCmd.REGIST_PARAM_NODE, _
                    modUtilForForm.NotifyCmd.REGIST_CACHE_NODE

                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                Dim node_name As String = args(3)
                ' アイコンをセレクト
                node = SearchNodeByKey(sys_key)

                'ノードを探す
                Dim tmp As TreeNode = SearchNodeByName(node.Nodes, node_name)

                If Not tmp Is Nothing Then
                    ' The node that is removed is the child; the parent icon node is still
                    ' selected at the end.
                    node.Nodes.Remove(tmp)
                End If

            Case modUtilForForm.NotifyCmd.SET_MARK_MENUGROUP_FORM
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)

                Dim menugroup_node As TreeNode = SearchNodeByKey(sys_key)
                If Not menugroup_node Is Nothing Then
                    ' Green marks a group whose form is open, and RELEASE_MARK_MENUGROUP_FORM sets
                    ' it back to black.
                    menugroup_node.ForeColor = Color.Green
                End If

            Case modUtilForForm.NotifyCmd.RELEASE_MARK_MENUGROUP_FORM
                Dim key_path As String = args(1)
                Dim sys_key As String = args(2)
                Dim menugroup_node As TreeNode = SearchNodeByKey(sys_key)
                If Not menugroup_node Is Nothing Then
                    menugroup_node.ForeColor = Color.Black
                End If

        End Select

        If Not node Is Nothing Then
            ' Every command that leaves a node in this variable ends by selecting that node.
            selectNode(node)
        End If


        Return ret
    End Function

    '----------------------------------------------------
    '　メニューグループノードを追加
    '----------------------------------------------------
    Public Function AddMenuGroupNode(ByVal name As String, ByVal key As String) As TreeNode
        Dim root_node As TreeNode
        root_node = New TreeNode(name)
        ' A group's Name is the raw key, and every node below it builds its Name on top of this
        ' key.
        root_node.Name = key
        root_node.ImageKey = "MENUGROUP"
        root_node.SelectedImageKey = "MENUGROUP"
        mTree.Nodes.Add(root_node)
        ' The count goes up on every call, including one made for a key that already exists in the
        ' tree.
        mMenuGroupIndex = mMenuGroupIndex + 1

        Return root_node
    End Function
    '----------------------------------------------------
    '　メニューノードを追加
    '----------------------------------------------------
    Public Function AddMenuNode(ByVal root As TreeNode, ByVal name As String, ByVal key As String) As TreeNode
        Dim node As TreeNode

        'メニューノードの追加
        node = New TreeNode(name)
        ' A menu node's key is its group's key plus the menu key, for example "g1" and "m1" give
        ' "g1\m1".
        node.Name = root.Name & "\" & key
        node.ImageKey = "MENU"
        node.SelectedImageKey = "MENU"
        root.Nodes.Add(node)

        Return node
    End Function
    '----------------------------------------------------
    '　メニュー詳細ノードを追加
    '----------------------------------------------------
    Public Function AddMenuDetailNode(ByVal root As TreeNode) As TreeNode
        Dim node As TreeNode = Nothing

        'メニューノードの追加
        node = New TreeNode("詳細設定")
        ' The fixed segment "__DETAIL__" is how notifyOpenForm tells this level-2 node apart from
        ' an icon node.
        node.Name = root.Name & "\" & "__DETAIL__"
        node.ImageKey = "CONFIG"
        node.SelectedImageKey = "CONFIG"
        root.Nodes.Add(node)

        Return node
    End Function


    '----------------------------------------------------
    '　アイコンノードを追加
    '----------------------------------------------------
    Public Function AddIconNode(ByVal root As TreeNode, ByVal name As String, ByVal key As String) As TreeNode
        Dim node As TreeNode
        'アイコンノードの追加
        Dim tmp() As String = Split(key, "\")
        node = New TreeNode(name)
        ' Only the last segment of the icon's key is appended; for example, the menu "g1\m1" and
        ' the key "x\y\i7" give "g1\m1\i7".
        node.Name = root.Name & "\" & tmp(tmp.Length - 1)
        node.ImageKey = "ICON"
        node.SelectedImageKey = "ICON"
        root.Nodes.Add(node)

        '親ノードの詳細情報
        Dim icon As TreeNode

        '結果表示ノードの追加
        icon = New TreeNode("結果表示")
        ' The five child keys RESULT, IMPORT, EXPORT, PARAM and CACHE are the segments that
        ' notifyOpenForm reads back when a level-4 node is selected.
        icon.Name = node.Name & "\RESULT"
        icon.ImageKey = "RESULT"
        icon.SelectedImageKey = "RESULT"
        node.Nodes.Add(icon)

        'データインポートノードの追加
        icon = New TreeNode("データ入力")
        icon.Name = node.Name & "\IMPORT"
        icon.ImageKey = "IMPORT"
        icon.SelectedImageKey = "IMPORT"
        node.Nodes.Add(icon)

        'データエクスポートノードの追加
        icon = New TreeNode("データ出力")
        icon.Name = node.Name & "\EXPORT"
        icon.ImageKey = "EXPORT"
        icon.SelectedImageKey = "EXPORT"
        node.Nodes.Add(icon)

        'パラメータ設定
        icon = New TreeNode("パラメータ")
        icon.Name = node.Name & "\PARAM"
        icon.ImageKey = "PARAM"
        icon.SelectedImageKey = "PARAM"
        node.Nodes.Add(icon)

        'キャッシュ設定
        icon = New TreeNode("キャッシュ")
        icon.Name = node.Name & "\CACHE"
        icon.ImageKey = "CACHE"
        icon.SelectedImageKey = "CACHE"
        node.Nodes.Add(icon)

        Return node

    End Function

    '----------------------------------------------------
    '　ノードを追加
    '----------------------------------------------------
    Public Function AddVariableNode(ByVal parent As TreeNode, ByVal key As String) As TreeNode
        Dim buf() As String = key.Split("\")
        Dim name As String = buf(buf.Length - 1)
        'パラメータ設定
        Dim node As TreeNode = New TreeNode(name)
        ' Unlike the other nodes, a variable node stores the full key it was given rather than its
        ' parent's Name plus a segment.
        node.Name = key
        node.ImageKey = "CONFIG"
        node.SelectedImageKey = "CONFIG"
        parent.Nodes.Add(node)
        parent.Expand()
        ' Selecting the node here happens before UpdateStatus selects the same node again.
        selectNode(node)
        Return node
    End Function


    '----------------------------------------------------
    '　ノード検索(key)
    '----------------------------------------------------
    Protected Function SearchNodeByKey(ByVal key As String)
        ' Find compares against node Name at all depths, and only the first match is returned.
        Dim node() As TreeNode = mTree.Nodes.Find(key, True)
        If node.Length > 0 Then
            Return node(0)
        End If
        Return Nothing
    End Function

    '----------------------------------------------------
    '　ノード検索(name)
    '----------------------------------------------------
    Protected Function SearchNodeByName(ByVal nodes As TreeNodeCollection, ByVal name As String) As TreeNode
        ' Only the given collection is searched, not its descendants.
        For Each node As TreeNode In nodes
            If node.Text = name Then
                Return node
            End If
        Next
        Return Nothing
    End Function

    '----------------------------------------------------
    '　フォームオープン通知
    '----------------------------------------------------
    Protected Sub notifyOpenForm(ByVal node As TreeNode)
        ' The depth decides which form opens: 0 opens the group form, 1 the menu form, 2 the
        ' detail or icon form, 3 one of the five per-icon nodes and 4 a variable.
        Select Case node.Level
            Case 0
                observable.Notify( _
                    modUtilForForm.NotifyCmd.OPEN_MENU_GROUP_FORM, _
                    node.FullPath, _
                    node.Name, _
                    mLastKey)
            Case 1
                observable.Notify( _
                    modUtilForForm.NotifyCmd.OPEN_MENU_FORM, _
                    node.FullPath, _
                    node.Name, _
                    mLastKey)
            Case 2
                If node.Name.EndsWith("\__DETAIL__") Then
                    observable.Notify( _
                    modUtilForForm.NotifyCmd.OPEN_MENU_DETAIL_FORM, _
                    node.FullPath, _
                    node.Name, mLastKey)
                Else
                    observable.Notify( _
                    modUtilForForm.NotifyCmd.OPEN_ICON_FORM, _
                    node.FullPath, _
                    node.Name, _
                    mLastKey)

                End If
            Case 3
                observable.Notify( _
                    modUtilForForm.NotifyCmd.OPEN_COMMAND_FORM, _
                    node.FullPath, _
                    node.Name, _
                    mLastKey)
            Case 4
                'メニュー詳細
                Dim tmp() As String = node.Name.Split("\")
                Dim cmd As Integer = 0
                ' The second-to-last segment is the setting node that the variable sits under; for
                ' example, "g\m\i\CACHE\v" gives "CACHE".
                Dim paramKey As String = tmp(tmp.Length - 2)
                If paramKey = "RESULT" Then
                    cmd = modUtilForForm.NotifyCmd.OPEN_RESULT_CONF_FORM
                ElseIf paramKey = "IMPORT" Then
                    cmd = modUtilForForm.NotifyCmd.OPEN_IMPORT_CONF_FORM
                ElseIf paramKey = "EXPORT" Then
                    cmd = modUtilForForm.NotifyCmd.OPEN_EXPORT_CONF_FORM
                ElseIf paramKey = "PARAM" Then
                    cmd = modUtilForForm.NotifyCmd.OPEN_PARAM_CONF_FORM
                ElseIf paramKey = "CACHE" Then
                    cmd = modUtilForForm.NotifyCmd.OPEN_CACHE_CONF_FORM
                End If
                ' When no segment matches, cmd stays 0 and is sent as it is.
                observable.Notify( _
                    cmd, _
                    node.FullPath, _
                    node.Name, _
                    mLastKey)
        End Select
    End Sub

    '----------------------------------------------------
    '　ラベル編集前のイベント
    '----------------------------------------------------
    Private Sub BeforeLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs)
        Dim tree As TreeView = sender
        Dim node As TreeNode = tree.SelectedNode
        ' Only level-1 menu nodes can be renamed, and groups, icons and their children are
        ' refused.
        If node.Level <> 1 Then
            e.CancelEdit = True
        End If
    End Sub

    '----------------------------------------------------
    '　ラベル編集後のイベント
    '----------------------------------------------------
    Private Sub AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs)
        Dim tree As TreeView = sender
        Dim node As TreeNode = tree.SelectedNode
        ' WinForms gives a Label of Nothing when the edit ended without a change, so the old text
        ' is kept.
        If e.Label Is Nothing Then
            e.CancelEdit = True
        ElseIf e.Label.Trim().Length = 0 Then
            MsgBox("メニュー名を指定してください。", MsgBoxStyle.OkOnly, "Web分析メニュー設定")
            e.CancelEdit = True
        Else
            Dim tmp() As String = Split(node.Name, "\")
            Dim name As String = tmp(tmp.Length - 1)
            ' The last key segment is the menu's signature in the menu-name registry of all
            ' groups; a name that another menu holds is refused like a blank one.
            Dim msg As String = MenuValidator.CheckMenuName(e.Label, name, node.Text)
            If msg IsNot Nothing Then
                MsgBox(msg, MsgBoxStyle.OkOnly, "Web分析メニュー設定")
                e.CancelEdit = True
                Return
            End If
            ' The node itself is not renamed here; observers receive the path, the key, the new
            ' label and the last key segment.
            observable.Notify( _
                    modUtilForForm.NotifyCmd.SET_MENU_TITLE, _
                    node.FullPath, _
                    node.Name, _
                    e.Label, _
                    name)
        End If
    End Sub

    '----------------------------------------------------
    '　ノード選択
    '----------------------------------------------------
    Private Sub AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        ' Observers are notified before the fonts and the expansion change.
        notifyOpenForm(e.Node)
        Dim node As TreeNode = e.Node
        node.Expand() 'ノード階層を展開

        node.NodeFont = mHilightFont
        If mLastSelectedNode Is Nothing Then
            mLastSelectedNode = node
        Else

            ' The previous selection loses its underline; on the first selection there is no
            ' previous node, so nothing is reset.
            mLastSelectedNode.NodeFont = mBaseFont
        End If
        ' The loop walks the new and the previous node up until they share an ancestor, expanding
        ' the new node's ancestors on the way. For example, if the previous node is "g\m1\i1" and
        ' the new one is "g\m2", the previous node first climbs to "g\m1", then both climb to "g".
        Do
            If node.Name <> mLastSelectedNode.Name Then
                If node.Level > mLastSelectedNode.Level Then
                    node = node.Parent
                    node.Expand()
                ElseIf node.Level < mLastSelectedNode.Level Then
                    mLastSelectedNode = mLastSelectedNode.Parent
                Else
                    node.Expand() 'ノード階層を展開
                    If node.Level > 0 Then
                        node = node.Parent
                    End If
                    If mLastSelectedNode.Level > 0 Then
                        mLastSelectedNode = mLastSelectedNode.Parent
                    End If

                End If
            Else
                Exit Do
            End If
        Loop While node.Level > 0 OrElse mLastSelectedNode.Level > 0
        ' The previous node was walked up during the loop, so the real selection is restored here.
        mLastSelectedNode = e.Node
    End Sub

    '----------------------------------------------------
    '　ルートノードの取得
    '----------------------------------------------------
    Protected Function GetCurrentRootNode() As TreeNode
        ' The root is found by climbing from the last selected node to level 0.
        Dim root As TreeNode = mLastSelectedNode
        If Not root Is Nothing Then
            While root.Level > 0
                root = root.Parent
            End While
        End If
        If root Is Nothing Then
            ' With nothing selected yet, the first top-level node is used instead.
            root = mTree.Nodes.Item(0)
        End If

        Return root
    End Function

    ''--------------------------------------------------------------------
    ''　指定された形状と値を文字列の配列に変換してメメント形式にする
    ''--------------------------------------------------------------------
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
        ' The given memento is returned unchanged, and this form adds nothing to it.
        Return mement
    End Function

    ''--------------------------------------------------------------------
    ''　キャプチャーされているメメント形式の値で形状と値を再現する
    ''--------------------------------------------------------------------
    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement
        mLastMement = mement
        ' The tree follows the pane that opens: the node of its key becomes the selection.
        selectNode(SearchNodeByKey(mement.TreeKey))
    End Sub
    '----------------------------------------------------
    '　メニューノードの選択
    '----------------------------------------------------
    Private Sub selectNode(ByVal node As TreeNode)
        If Not node Is Nothing Then
            Try
                ' Setting SelectedNode raises AfterSelect, and through it notifyOpenForm, so those
                ' Notify calls run with the flag cleared. Finally restores the flag even if the
                ' assignment throws.
                observable.isNotifyMode = False
                mTree.SelectedNode = node
            Finally
                observable.isNotifyMode = True
            End Try

        End If

    End Sub
End Class
