''' <summary>
''' Builds a tree of proxies over the menu configuration. A menu group holds menus, a menu holds
''' icons plus one detail node, an icon holds five named command lists, and a command list holds
''' named contents such as parameters and results. GetInnerContent steps one level down this tree by
''' key, so a path of keys is resolved by calling it on each returned node in turn. HaveConfigured
''' asks the same question at every level and stops with True as soon as some content below reports
''' IsConfigured. Icon alias names live in one table that every icon shares, keyed by signature.
''' </summary>
Public MustInherit Class clsMementProxy
    Inherits clsMement
    Public Property IsConfigured As Boolean 'shortcutスクリプトが存在する場合 true
    ''' <summary>
    ''' Returns the child found under key, or Nothing when this node has none; each subclass decides
    ''' what the key is matched against.
    ''' </summary>
    Public MustOverride Function GetInnerContent(ByVal key As String) As Object
    Public Sub New()
        ' Starts False; among these proxies, clsCommandProxy.Add is where it becomes True.
        Me.IsConfigured = False
    End Sub
End Class

''' <summary>
''' Top of the tree: its menus are found by signature, not by name or alias.
''' </summary>
Public Class clsMenuGroupProxy
    Inherits clsMementProxy
    ''' <summary>
    ''' Holds clsMenuProxy items; GetInnerContent and HaveConfigured convert every element to that
    ''' type as they loop.
    ''' </summary>
    Public MenuList As ArrayList
    Public Key As String 'menu alias name
    Public Signature As String 'menu signature
    Private mName As String
    Private mTreeName As String
    Private mTreeKey As String
    Public Overrides Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            Me.mName = Value
        End Set
    End Property
    Public Overrides Property TreeName() As String
        Get
            Return Me.mTreeName
        End Get
        Set(ByVal Value As String)
            Me.mTreeName = Value
        End Set
    End Property
    Public Overrides Property TreeKey() As String
        Get
            Return Me.mTreeKey
        End Get
        Set(ByVal Value As String)
            Me.mTreeKey = Value
        End Set
    End Property
    Public Sub New()
        Me.Initialize()
    End Sub
    ''' <summary>
    ''' Assigns a new empty list instead of clearing the old one, so a reference to the old list
    ''' held elsewhere keeps its menus.
    ''' </summary>
    Public Overrides Sub Initialize()
        Me.MenuList = New ArrayList
        Me.IsConfigured = False
    End Sub
    Public Overrides Function GetInnerContent(ByVal key As String) As Object
        Dim content As Object = Nothing
        ' Linear search by Signature: when two menus share a signature the earlier one wins, and
        ' no match gives Nothing.
        For Each menuContent As clsMenuProxy In Me.MenuList
            If menuContent.Signature = key Then
                content = menuContent
                Exit For
            End If
        Next
        Return content
    End Function
    ''' <summary>
    ''' True once any menu has a configured icon; an empty group gives False.
    ''' </summary>
    Public Function HaveConfigured() As Boolean
        For Each menuContent As clsMenuProxy In Me.MenuList
            If menuContent.HaveConfigured Then
                Return True
            End If
        Next
        Return False
    End Function
End Class

''' <summary>
''' A menu node: icons are found by Key, and the reserved key __DETAIL__ returns the detail node
''' instead.
''' </summary>
Public Class clsMenuProxy
    Inherits clsMementProxy
    Public IconList As ArrayList
    Public Signature As String 'menu signature
    Public MenuIconName As String
    Public MenuIconKey As String
    Public Detail As clsMenuDetailProxy

    Private mName As String
    Private mTreeName As String
    Private mTreeKey As String
    Public Overrides Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            Me.mName = Value
        End Set
    End Property
    Public Overrides Property TreeName() As String
        Get
            Return Me.mTreeName
        End Get
        Set(ByVal Value As String)
            Me.mTreeName = Value
        End Set
    End Property
    Public Overrides Property TreeKey() As String
        Get
            Return Me.mTreeKey
        End Get
        Set(ByVal Value As String)
            Me.mTreeKey = Value
        End Set
    End Property

    Public Sub New()
        Me.Initialize()
    End Sub
    Public Overrides Sub Initialize()
        Me.IconList = New ArrayList
        Me.Detail = New clsMenuDetailProxy
        Me.Detail.Name = "詳細設定"
        ' The detail node gets this same ArrayList object, so icons added to IconList later are
        ' seen by Detail.GetAllResultsOrder; if IconList is replaced afterwards, the detail still
        ' walks the old list.
        Me.Detail.IconList = Me.IconList
    End Sub
    Public Overrides Function GetInnerContent(ByVal key As String) As Object
        Dim content As Object = Nothing
        ' __DETAIL__ is tested first, so an icon whose Key is __DETAIL__ cannot be reached through
        ' this method.
        If key = "__DETAIL__" Then
            content = Me.Detail
        Else
            ' The first icon with a matching Key wins; no match gives Nothing.
            For Each iconContent As clsIconProxy In Me.IconList
                If iconContent.Key = key Then
                    content = iconContent
                    Exit For
                End If
            Next
        End If
        Return content
    End Function
    ''' <summary>
    ''' True as soon as one icon has a configured command list; the detail node is not consulted.
    ''' </summary>
    Public Function HaveConfigured() As Boolean
        For Each iconContent As clsIconProxy In Me.IconList
            If iconContent.HaveConfigured Then
                Return True
            End If
        Next
        Return False
    End Function
End Class

''' <summary>
''' Leaf node holding a menu's layout, help and display settings, plus the ordered result list built
''' from that menu's icons.
''' </summary>
Public Class clsMenuDetailProxy
    Inherits clsMementProxy
    ''' <summary>
    ''' Link to the owning menu's icon list; GetAllResultsOrder loops over it, so it must be set
    ''' before that call.
    ''' </summary>
    Public WriteOnly Property IconList() As ArrayList
        Set(ByVal value As ArrayList)
            Me.mIconList = value
        End Set
    End Property
    Public Sub New()
        Me.Initialize()
    End Sub
    ''' <summary>
    ''' No children: every key gives Nothing.
    ''' </summary>
    Public Overrides Function GetInnerContent(ByVal key As String) As Object
        Dim content As Object = Nothing
        Return content
    End Function
    ''' <summary>
    ''' Restores layout and help defaults, starts an empty result order and drops the icon list
    ''' link, while Name, TreeName, TreeKey and Comment keep their values. The constructor runs
    ''' this, which is why clsMenuProxy assigns IconList only after New.
    ''' </summary>
    Public Overrides Sub Initialize()
        Me.LayoutType = "grid"
        Me.LayoutGridX = 2
        Me.LayoutGridY = 0
        Me.LayoutSubplot = False
        Me.LayoutOrder = "custom"
        Me.LayoutAddIndex = True
        Me.ResultOrderItemList = New ArrayList
        Me.NewlineAfterEachItem = True
        Me.HelpText = ""
        Me.HelpDisplay = "popup"

        Me.ParaDisplay = "window"
        Me.PauseMessage = ""
        Me.AutoShowWindow = "para"
        Me.ShowHelp = True
        Me.mIconList = Nothing
    End Sub
    Public Comment As String
    Public LayoutType As String
    Public LayoutGridX As Integer
    Public LayoutGridY As Integer
    Public LayoutSubplot As Boolean
    Public LayoutOrder As String
    Public LayoutAddIndex As Boolean
    ''' <summary>
    ''' clsResultOrderItem entries, one per icon alias and result name pair, in display order.
    ''' </summary>
    Public ResultOrderItemList As ArrayList
    Public NewlineAfterEachItem As Boolean
    Public HelpText As String
    Public ShowHelp As Boolean
    Public HelpDisplay As String

    Public ParaDisplay As String
    Public PauseMessage As String
    Public AutoShowWindow As String

    Private mIconList As ArrayList
    Private mName As String
    Public Overrides Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            Me.mName = Value
        End Set
    End Property

    Private mTreeKey As String
    Public Overrides Property TreeKey() As String
        Get
            Return Me.mTreeKey
        End Get
        Set(ByVal Value As String)
            Me.mTreeKey = Value
        End Set
    End Property

    Private mTreeName As String
    Public Overrides Property TreeName() As String
        Get
            Return Me.mTreeName
        End Get
        Set(ByVal Value As String)
            Me.mTreeName = Value
        End Set
    End Property

    ''' <summary>
    ''' Brings ResultOrderItemList in step with the results now listed in each icon's RESULT list:
    ''' matching items stay in place and are refreshed, new pairs are appended, and items with no
    ''' result are removed. Example: items [A.x, B.y] with icons now giving A.x and C.z produce
    ''' flags [True, False, True], B.y is dropped, and the list becomes [A.x, C.z].
    ''' </summary>
    Public Sub GetAllResultsOrder()
        Dim orderItem As clsResultOrderItem
        Dim result As clsResult
        Dim allChecks As New ArrayList
        Dim newItemOrder As Boolean
        Dim index As Integer

        ' Only a list that started empty is sorted at the end, so an order that already exists is
        ' kept.
        newItemOrder = (Me.ResultOrderItemList.Count = 0)
        ' allChecks holds one flag per existing item at the same index; createResultOrderItem sets
        ' a flag when it reuses an item and appends True for each item it adds, so both lists stay
        ' the same length.
        For index = 0 To Me.ResultOrderItemList.Count - 1
            allChecks.Add(False)
        Next
        For Each icon As clsIconProxy In Me.mIconList
            ' Names are visited in ContentNameList order; a name with no ContentTable entry is
            ' skipped.
            For Each resultName As String In icon.ResultList.ContentNameList
                If icon.ResultList.ContentTable.ContainsKey(resultName) Then
                    result = icon.ResultList.ContentTable(resultName)
                    orderItem = Me.createResultOrderItem(icon, result, allChecks)
                    orderItem.IsConfigured = result.IsConfigured
                End If
            Next
        Next
        ' Walks backwards so RemoveAt does not shift items whose flags are still to be checked.
        For index = Me.ResultOrderItemList.Count - 1 To 0 Step -1
            If Not allChecks(index) Then
                Me.ResultOrderItemList.RemoveAt(index)
            End If
        Next
        If newItemOrder Then
            Try
                ' If the items cannot be compared, ArrayList.Sort throws
                ' InvalidOperationException; it is caught, and the list keeps the order built
                ' above.
                Me.ResultOrderItemList.Sort()
            Catch ex As InvalidOperationException

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reuses the item whose IconName and VarName equal the icon's alias and the result's name and
    ''' marks its flag; otherwise appends a new item labelled with the alias. Either way graph and
    ''' table visibility are copied from the result on every pass. If two items match, only the
    ''' first is marked, so the caller removes the other.
    ''' </summary>
    Private Function createResultOrderItem(ByVal icon As clsIconProxy, ByVal result As clsResult, ByVal check As ArrayList) As clsResultOrderItem
        Dim orderItem As clsResultOrderItem = Nothing
        Dim item As clsResultOrderItem
        Dim index As Integer
        For index = 0 To Me.ResultOrderItemList.Count - 1
            item = CType(Me.ResultOrderItemList(index), clsResultOrderItem)
            If item.IconName = icon.AliasName AndAlso item.VarName = result.Name Then
                orderItem = item
                check(index) = True
                Exit For
            End If
        Next
        If orderItem Is Nothing Then
            orderItem = New clsResultOrderItem
            orderItem.IconName = icon.AliasName
            orderItem.VarName = result.Name
            orderItem.Label = icon.AliasName
            Me.ResultOrderItemList.Add(orderItem)
            check.Add(True)
        End If
        orderItem.GraphEnable = result.Graph.View
        orderItem.TableEnable = result.Table.View
        Return orderItem
    End Function

End Class

''' <summary>
''' An icon node with five fixed command lists; its alias name is stored per signature in a table
''' shared by all icons.
''' </summary>
Public Class clsIconProxy
    Inherits clsMementProxy
    Private mName As String
    Private mTreeName As String
    Private mTreeKey As String
    Public Key As String 'icon alias name
    Public Signature As String ' icon signature
    Public Break As Boolean ' break on enter the icon
    Public ResultList As clsCommandProxy
    Public ImportList As clsCommandProxy
    Public ExportList As clsCommandProxy
    Public ParamList As clsCommandProxy
    Public CacheList As clsCommandProxy
    ''' <summary>
    ''' Shared by every instance and keyed by Signature, so icons with the same signature read and
    ''' write one alias; ClearSignature empties it for all of them.
    ''' </summary>
    Private Shared mSignatureToAliasName As Hashtable = New Hashtable

    Public Overrides Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            Me.mName = Value
        End Set
    End Property
    Public Overrides Property TreeName() As String
        Get
            Return Me.mTreeName
        End Get
        Set(ByVal Value As String)
            Me.mTreeName = Value
        End Set
    End Property
    Public Overrides Property TreeKey() As String
        Get
            Return Me.mTreeKey
        End Get
        Set(ByVal Value As String)
            Me.mTreeKey = Value
        End Set
    End Property
    Shared Sub ClearSignature()
        mSignatureToAliasName.Clear()
    End Sub
    ''' <summary>
    ''' True only when an alias is already stored; unlike reading AliasName, it never stores Name as
    ''' the alias.
    ''' </summary>
    Function HaveAliasName() As Boolean
        If Me.Signature Is Nothing Then
            Return False
        End If
        If Not mSignatureToAliasName.ContainsKey(Me.Signature) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' On the first read for a signature, the current Name is stored as the alias, so later changes
    ''' to Name no longer change AliasName. An empty or missing Name gives Nothing and stores
    ''' nothing. The setter adds or overwrites the entry for Signature.
    ''' </summary>
    Public Property AliasName() As String
        Get
            If Me.Signature Is Nothing Then
                Return Nothing
            End If
            If Not mSignatureToAliasName.ContainsKey(Me.Signature) Then
                If Me.Name Is Nothing OrElse Me.Name.Length = 0 Then
                    Return Nothing
                End If
                mSignatureToAliasName.Add(Me.Signature, Me.Name)
            End If
            Return CType(mSignatureToAliasName(Me.Signature), String)
        End Get
        Set(ByVal value As String)
            If mSignatureToAliasName.ContainsKey(Me.Signature) Then
                mSignatureToAliasName(Me.Signature) = value
            Else
                mSignatureToAliasName.Add(Me.Signature, value)
            End If
        End Set
    End Property
    Public Sub New()
        Me.Initialize()
    End Sub
    ''' <summary>
    ''' Builds a new list on each read, in the order RESULT, IMPORT, EXPORT, PARAM, CACHE.
    ''' </summary>
    Public ReadOnly Property Commands() As ArrayList
        Get
            Dim commandList As New ArrayList
            commandList.Add(Me.ResultList)
            commandList.Add(Me.ImportList)
            commandList.Add(Me.ExportList)
            commandList.Add(Me.ParamList)
            commandList.Add(Me.CacheList)
            Return commandList
        End Get
    End Property
    ''' <summary>
    ''' Each list is named with the key GetInnerContent answers to, so a list's Name is also its
    ''' lookup key. Key, Break, TreeName and TreeKey are not reset here.
    ''' </summary>
    Public Overrides Sub Initialize()
        Me.Signature = ""
        Me.Name = ""
        Me.ResultList = New clsCommandProxy
        Me.ResultList.Name = "RESULT"
        Me.ImportList = New clsCommandProxy
        Me.ImportList.Name = "IMPORT"
        Me.ExportList = New clsCommandProxy
        Me.ExportList.Name = "EXPORT"
        Me.ParamList = New clsCommandProxy
        Me.ParamList.Name = "PARAM"
        Me.CacheList = New clsCommandProxy
        Me.CacheList.Name = "CACHE"
    End Sub
    Public ReadOnly Property IsResultConfigured() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Any other key falls through the Select and gives Nothing.
    ''' </summary>
    Public Overrides Function GetInnerContent(ByVal key As String) As Object
        Dim content As Object = Nothing
        Select Case key
            Case "RESULT"
                content = Me.ResultList
            Case "IMPORT"
                content = Me.ImportList
            Case "EXPORT"
                content = Me.ExportList
            Case "PARAM"
                content = Me.ParamList
            Case "CACHE"
                content = Me.CacheList
        End Select
        Return content
    End Function
    ''' <summary>
    ''' Checks the five lists in Commands order and stops at the first configured one.
    ''' </summary>
    Public Function HaveConfigured() As Boolean
        If Me.ResultList.HaveConfigured() Then
            Return True
        End If
        If Me.ImportList.HaveConfigured() Then
            Return True
        End If
        If Me.ExportList.HaveConfigured() Then
            Return True
        End If
        If Me.ParamList.HaveConfigured() Then
            Return True
        End If
        If Me.CacheList.HaveConfigured() Then
            Return True
        End If
        Return False
    End Function
End Class

''' <summary>
''' Named contents of one command: ContentTable maps each name to its content, and ContentNameList
''' keeps the names in first-added order without duplicates.
''' </summary>
Public Class clsCommandProxy
    Inherits clsMementProxy
    Public ContentNameList As ArrayList
    Public ContentTable As Hashtable
    Public IsConfiguredScriptParam As Boolean
    Private mName As String
    Private mTreeName As String
    Private mTreeKey As String
    Public Overrides Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            Me.mName = Value
        End Set
    End Property
    Public Overrides Property TreeName() As String
        Get
            Return Me.mTreeName
        End Get
        Set(ByVal Value As String)
            Me.mTreeName = Value
        End Set
    End Property
    Public Overrides Property TreeKey() As String
        Get
            Return Me.mTreeKey
        End Get
        Set(ByVal Value As String)
            Me.mTreeKey = Value
        End Set
    End Property
    Public Sub New()
        Me.Initialize()
    End Sub
    Public Overrides Sub Initialize()
        Me.ContentTable = New Hashtable
        Me.ContentNameList = New ArrayList
        Me.IsConfiguredScriptParam = False
    End Sub
    Public Overrides Function GetInnerContent(ByVal key As String) As Object
        Dim content As Object = Nothing
        ' A key that is not in the table gives Nothing from the Hashtable indexer.
        content = Me.ContentTable(key)
        Return content
    End Function
    ''' <summary>
    ''' Recomputes from the current contents, unlike IsConfigured, which Add sets and nothing here
    ''' clears. A list with no contents counts as empty. Each value is converted to IConfigured as
    ''' the loop reads it.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Dim configured As Boolean = False
        Dim content As IConfigured
        For Each content In Me.ContentTable.Values
            configured = configured Or content.IsConfigured
        Next
        Return Not configured
    End Function
    Public Function HaveConfigured() As Boolean
        Return Not IsEmpty()
    End Function
    ''' <summary>
    ''' Each element is converted to clsMement by the loop and passed to Add in list order, so for a
    ''' repeated name the last element stays in the table.
    ''' </summary>
    Public Sub AddRange(ByVal contentList As ArrayList)
        Dim content As clsMement
        For Each content In contentList
            Me.Add(content)
        Next
    End Sub
    ''' <summary>
    ''' A duplicate name replaces the stored content but keeps the name's first position in
    ''' ContentNameList. Contents that do not implement IConfigured are stored but never set
    ''' IsConfigured.
    ''' </summary>
    Public Sub Add(ByVal content As clsMement)
        Dim configurable As IConfigured = TryCast(content, IConfigured)
        If configurable IsNot Nothing Then
            If configurable.IsConfigured Then
                Me.IsConfigured = True
            End If
        End If
        Me.AddName(content.Name)
        If Me.ContentTable.ContainsKey(content.Name) Then
            Me.ContentTable(content.Name) = content
        Else
            Me.ContentTable.Add(content.Name, content)
        End If
    End Sub
    Public Sub AddName(ByVal name As String)
        If Me.ContentNameList.Contains(name) = False Then
            Me.ContentNameList.Add(name)
        End If
    End Sub
    ''' <summary>
    ''' Removes nothing: the content is reset through its own Initialize and stays in both the table
    ''' and the name list. An unknown name is ignored.
    ''' </summary>
    Public Sub Remove(ByVal name As String)
        If Me.ContentTable.ContainsKey(name) Then
            Dim content As clsMement = Me.ContentTable(name)
            content.Initialize()
        End If
    End Sub
    ''' <summary>
    ''' Clears only the order; the table keeps its contents, so ToArray returns an empty array until
    ''' names are added again with AddName.
    ''' </summary>
    Public Sub ClearName()
        Me.ContentNameList.Clear()
    End Sub
    ''' <summary>
    ''' Returns contents in ContentNameList order. A count of 0 gives an empty array, and a name
    ''' that AddName added without a table entry leaves a Nothing slot.
    ''' </summary>
    Public Function ToArray() As clsMement()
        Dim contentList(Me.ContentNameList.Count - 1) As clsMement
        Dim index As Integer
        For index = 0 To Me.ContentNameList.Count - 1
            contentList(index) = Me.ContentTable(Me.ContentNameList(index))
        Next
        Return contentList
    End Function
End Class
