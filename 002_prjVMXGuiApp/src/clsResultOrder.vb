' Holds display settings for a result graph and for each result item, and decides how an item is
' shown. clsGraph starts with a vertical bar graph, popup help and empty image lists. Each
' clsResultOrderItem keeps its table and graph switches in one private array. Validate brings
' Priority in line with those switches and drops an item with both off, and CompareTo sorts items
' by icon name, then variable name.
Imports System.Xml

Public Class clsGraph
    Public View As Boolean
    Public GraphType As String
    Public ViewGraphTitle As Boolean
    Public GraphTitle As String
    ''' <summary>
    ''' The XmlArrayItem attributes tell XmlSerializer what each untyped ArrayList holds: names as
    ''' strings, widths and heights as integers.
    ''' </summary>
    <Xml.Serialization.XmlArrayItem(GetType(String))> Public ImageName As ArrayList
    <Xml.Serialization.XmlArrayItem(GetType(Integer))> Public ImageWidth As ArrayList
    <Xml.Serialization.XmlArrayItem(GetType(Integer))> Public ImageHeight As ArrayList
    Public HelpText As String
    Public HelpDisplay As String
    Public FromPath As Boolean

    Public Sub New()
        Initialize()
    End Sub
    Public Sub Initialize()
        View = True
        GraphType = "bar_v"
        ViewGraphTitle = False
        GraphTitle = ""
        ImageName = New ArrayList
        ImageWidth = New ArrayList
        ImageHeight = New ArrayList
        FromPath = False
        HelpText = ""
        HelpDisplay = "popup"
    End Sub
End Class
Public Class clsResultOrderItem
    Implements IComparable(Of clsResultOrderItem)
    Public Label As String
    Public IconName As String
    Public VarName As String
    Public Priority As String
    Public Newline As Boolean
    Public IsConfigured As Boolean
    Public Property TableEnable() As Boolean
        Get
            Return mEnabled(TABLEINDEX)
        End Get
        Set(ByVal value As Boolean)
            mEnabled(TABLEINDEX) = value
        End Set
    End Property
    Public Property GraphEnable() As Boolean
        Get
            GraphEnable = mEnabled(GRAPHINDEX)
        End Get
        Set(bValue As Boolean)
            mEnabled(GRAPHINDEX) = bValue
        End Set
    End Property


    ''' <summary>
    ''' Backs both enable properties: TABLEINDEX and GRAPHINDEX pick the slot, and Initialize turns
    ''' both on.
    ''' </summary>
    Private mEnabled(2) As Boolean

    Const TABLEINDEX As Integer = 0
    Const GRAPHINDEX As Integer = 1

    Public Sub New()
        Initialize()
    End Sub
    Public Sub Initialize()
        IconName = ""
        VarName = ""
        Label = ""
        Priority = "graph"
        Newline = True
        IsConfigured = False
        mEnabled(TABLEINDEX) = True
        mEnabled(GRAPHINDEX) = True

    End Sub
    ''' <summary>
    ''' Moves Priority to whichever view is still enabled, so "graph" with only the table on becomes
    ''' "table". With both off it sets "table" and returns Nothing so callers can drop the item;
    ''' otherwise it returns the same instance.
    ''' </summary>
    Public Function Validate() As clsResultOrderItem
        If Priority Is Nothing Then
            If GraphEnable Then
                Priority = "graph"
            ElseIf TableEnable Then
                Priority = "table"
            End If
        Else
            If Priority = "graph" Then
                If GraphEnable = False AndAlso TableEnable Then
                    Priority = "table"
                End If
            End If
            If Priority = "table" Then
                If TableEnable = False AndAlso GraphEnable Then
                    Priority = "graph"
                End If
            End If
        End If
        If TableEnable OrElse GraphEnable Then
            Validate = Me
        Else
            Priority = "table"
            Validate = Nothing
        End If
    End Function
    Public Function CompareTo(ByVal other As clsResultOrderItem) As Integer Implements IComparable(Of clsResultOrderItem).CompareTo
        ' A Nothing other counts as smaller, so real items sort after it. Ties on IconName fall
        ' back to VarName, using culture-aware string comparison.
        If other Is Nothing Then
            Return 1
        End If
        Dim r As Integer = IconName.CompareTo(other.IconName)
        If r <> 0 Then
            Return r
        End If
        Return VarName.CompareTo(other.VarName)
    End Function
End Class
