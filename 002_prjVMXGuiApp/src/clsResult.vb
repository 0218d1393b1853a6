' Describes one result of an icon and how it is shown as a table and a graph.
' LoadColumnInformation reads the actual columns through column information assigned beforehand.
' It either builds the table's per-column lists from them or reports how they differ from the
' columns saved earlier. clsTable keeps those per-column settings as parallel lists, one index per
' column, alongside its pager and bar-graph options.
Imports System.Xml.Serialization

''' <summary>
''' Implements IConfigured so command lists and the detail node's result order can read whether this
''' result is set up.
''' </summary>
Public Class clsResult
    Inherits clsMement
    Implements IConfigured
    Private mName As String
    Private mColInformation As clsColumnInformation
    Private mGV2 As clsGV2Runner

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

    Private mIsConfigured As Boolean
    Public Property IsConfigured() As Boolean Implements IConfigured.IsConfigured
        Get
            Return Me.mIsConfigured
        End Get
        Set(ByVal Value As Boolean)
            Me.mIsConfigured = Value
        End Set
    End Property
    Private mIsValidConfigure As Boolean
    Public Property IsValidConfigure() As Boolean Implements IConfigured.IsValidConfigure
        Get
            Return Me.mIsValidConfigure
        End Get
        Set(ByVal Value As Boolean)
            Me.mIsValidConfigure = Value
        End Set
    End Property
    Public IconName As String
    Public Table As clsTable
    Public Graph As clsGraph
    Public HelpText As String
    Public HelpMode As String
    Public HelpDisplay As String

    Public Sub New()
        Me.Initialize()
    End Sub
    ''' <summary>
    ''' Replaces Table and Graph with fresh defaults; Name, the column information and GV2 are kept.
    ''' </summary>
    Public Overrides Sub Initialize()
        Me.IsConfigured = False
        Me.Table = New clsTable
        Me.Graph = New clsGraph
        Me.IconName = Nothing
        Me.HelpText = ""
        Me.HelpMode = "same"
        Me.HelpDisplay = "popup"
    End Sub
    ''' <summary>
    ''' ColInformation must be assigned first. No loaded columns gives NotReady. With forceClear, or
    ''' nothing saved yet, all seven table lists are rebuilt, which discards renames, widths and
    ''' formats, and the result is OK. Otherwise names are only compared, ignoring order: saved [a,
    ''' b] against loaded [b, a] gives OK, against [a, b, c] ChangeNCol, and against [a, c]
    ''' ChangeColName.
    ''' </summary>
    Public Function LoadColumnInformation(Optional ByVal forceClear As Boolean = False) As Integer
        Dim savedColName As String
        Dim colType As Integer = 0
        Dim result As Integer
        Dim index As Integer
        Me.mColInformation.load()
        If Me.mColInformation.ColNames.Count > 0 Then
            If forceClear OrElse Me.Table.ColNameList.Count = 0 Then
                Me.Table.ColNameList.Clear()
                Me.Table.RenamedColnameList.Clear()
                Me.Table.EnableColList.Clear()
                Me.Table.TypeList.Clear()
                Me.Table.FormatList.Clear()
                Me.Table.AlignList.Clear()
                Me.Table.ColWidthList.Clear()
                For index = 0 To Me.mColInformation.ColNames.Count - 1
                    ' Every column adds exactly one entry to each list, so the lists stay aligned
                    ' by index; the renamed name starts as the original and the width as an empty
                    ' string.
                    colType = Me.mColInformation.ColTypes(index)
                    Me.Table.ColNameList.Add(Me.mColInformation.ColNames(index))
                    Me.Table.RenamedColnameList.Add(Me.mColInformation.ColNames(index))
                    Me.Table.EnableColList.Add(True)
                    Me.Table.ColWidthList.Add("")
                    ' The type is kept as its numeric code written as text.
                    Me.Table.TypeList.Add(CType(colType, String))
                    ' A type code other than 1, 2 or 3 is shown as text, so FormatList and
                    ' AlignList stay in step with ColNameList.
                    Select Case colType
                        Case VMSColType.TString 'character
                            Me.Table.FormatList.Add("%s")
                            Me.Table.AlignList.Add("left")
                        Case VMSColType.TInteger 'integer
                            Me.Table.FormatList.Add("%d")
                            Me.Table.AlignList.Add("right")
                        Case VMSColType.TDouble 'real
                            Me.Table.FormatList.Add("%f")
                            Me.Table.AlignList.Add("right")
                        Case Else
                            Me.Table.FormatList.Add("%s")
                            Me.Table.AlignList.Add("left")
                    End Select
                Next
                result = ColumnStatus.OK
            ElseIf Me.Table.ColNameList.Count <> Me.mColInformation.ColNames.Count Then
                result = ColumnStatus.ChangeNCol
            Else
                For Each savedColName In Me.Table.ColNameList
                    If Me.mColInformation.ColNames.Contains(savedColName) = False Then
                        result = ColumnStatus.ChangeColName
                        Return result
                    End If
                Next
                result = ColumnStatus.OK
            End If
        Else
            result = ColumnStatus.NotReady
        End If
        Return result
    End Function

    Public WriteOnly Property ColInformation() As clsColumnInformation
        Set(ByVal value As clsColumnInformation)
            Me.mColInformation = value
        End Set
    End Property
    <XmlIgnore()> Public Property GV2() As clsGV2Runner
        Get
            Return Me.mGV2
        End Get
        Set(ByVal value As clsGV2Runner)
            Me.mGV2 = value
        End Set
    End Property
End Class

''' <summary>
''' Per-column settings held in lists that must keep the same length and order as ColNameList;
''' LoadColumnInformation fills them together.
''' </summary>
Public Class clsTable
    Public View As Boolean
    Public Title As String
    <XmlArrayItem(GetType(String))> Public ColNameList As ArrayList
    <XmlArrayItem(GetType(Boolean))> Public EnableColList As ArrayList
    <XmlArrayItem(GetType(String))> Public TypeList As ArrayList
    <XmlArrayItem(GetType(String))> Public FormatList As ArrayList
    <XmlArrayItem(GetType(String))> Public AlignList As ArrayList
    <XmlArrayItem(GetType(String))> Public ColWidthList As ArrayList
    <XmlArrayItem(GetType(String))> Public RenamedColnameList As ArrayList
    Public Rows As Integer
    Public ViewGraphBar As Boolean
    Public GraphBarTitle As String
    Public GraphBarColname As String
    Public GraphBarWidth As Integer
    Public ViewPager As Boolean
    <XmlArrayItem(GetType(Integer))> Public PagerItemList As ArrayList
    Public PagerItemDefault As Integer
    Public HelpText As String
    Public HelpDisplay As String

    Public Sub New()
        Me.Initialize()
    End Sub
    ''' <summary>
    ''' Table and pager start visible, with no rows and a bar width of 100; ViewGraphBar,
    ''' GraphBarTitle and GraphBarColname are not touched here.
    ''' </summary>
    Public Sub Initialize()
        Me.View = True
        Me.Title = ""
        Me.ColNameList = New ArrayList
        Me.EnableColList = New ArrayList
        Me.TypeList = New ArrayList
        Me.FormatList = New ArrayList
        Me.AlignList = New ArrayList
        Me.ColWidthList = New ArrayList
        Me.RenamedColnameList = New ArrayList
        Me.Rows = 0
        Me.GraphBarWidth = 100
        Me.ViewPager = True
        Me.PagerItemList = New ArrayList
        Me.PagerItemDefault = 0
        Me.HelpText = ""
        Me.HelpDisplay = "popup"
    End Sub
End Class
