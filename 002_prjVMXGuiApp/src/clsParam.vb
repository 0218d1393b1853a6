' Holds the settings of one input parameter: how its field is shown (label, type, choices, limits,
' composition, child fields), where its default and its choices come from, and its help. The
' XmlArrayItem and XmlIgnore attributes shape how XmlSerializer writes these fields: untyped lists
' get an element type, and the column information is left out. Initialize sets the defaults, and
' clsCommandProxy.Remove relies on it to reset a parameter. LoadPreset looks the parameter up by
' IconFunction and Name in a candidate table parsed once from a resource, and returns the preset
' choices, or column names when the preset type is columns.
Imports System.Xml.Serialization

''' <summary>
''' Implements IConfigured so clsCommandProxy.Add and IsEmpty can read its configured flag.
''' </summary>
Public Class clsParam
    Inherits clsMement
    Implements IConfigured

    Private mName As String
    Private mTreeName As String
    Private mTreeKey As String

    Private mIsConfigured As Boolean
    Private mIsValidConfigure As Boolean

    Private mColInformation As Hashtable

    Public IconFunction As String
    Public DefaultProjectFolder As String
    Private mDefaultIconName As String
    Private mDefaultIconSignature As String
    Public DefaultVarName As String
    Public DefaultFilePath As String
    Public DefaultColname As String
    Public DefaultRow As Integer
    Public DefaultMode As String
    Public ChoiceProjectFolder As String
    Private mChoiceIconName As String
    Private mChoiceIconSignature As String
    Public ChoiceVarName As String
    Public ChoiceFilePath As String
    Public ChoiceColname As String
    Public ChoiceMode As String
    Public ChoiceDelimiter As String
    Public CandidateType As String
    Public CandidateVarname As String
    Public ChoiceRowFrom As Integer
    Public ChoiceRowTo As Integer
    Public FieldLabel As String 'ユーザへの提示名称
    Public FieldType As String 'select / radio / spin / check / input / listdef / text / line
    Public FieldDataType As String 'string / integer / number / file / folder / color
    ''' <summary>
    ''' XmlArrayItem gives the element type, since an ArrayList alone does not tell XmlSerializer
    ''' what it holds.
    ''' </summary>
    <XmlArrayItem(GetType(String))> Public FieldChoice As ArrayList
    Public FieldDefault As String '設定しないときの初期値
    Public FieldMax As Double '初期値
    Public FieldMaxEnable As Boolean
    Public FieldMin As Double '初期値
    Public FieldMinEnable As Boolean
    Public FieldComposition As String 'single / multi / range
    <XmlArrayItem(GetType(String))> Public FieldChildKeyList As ArrayList '< signature.label.choice.default.max.maxenable.min.minenable.name.na,...
    <XmlArrayItem(GetType(clsParam))> Public FieldChildList As ArrayList '< signature.label.choice.default.max.maxenable.min.minenable.name.na,...

    Public SelectFileOrFolder As Boolean
    Public SelectTargetFolderType As String
    Public SelectTargetFolder As String
    Public SelectFilePattern As String 'e.g. *.vml,*.png

    Public NodeKey As Integer


    Public HelpText As String
    Public ShowHelp As Boolean
    Public HelpDisplay As String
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
    Public Property IsConfigured() As Boolean Implements IConfigured.IsConfigured
        Get
            Return Me.mIsConfigured
        End Get
        Set(ByVal Value As Boolean)
            Me.mIsConfigured = Value
        End Set
    End Property
    Public Property IsValidConfigure() As Boolean Implements IConfigured.IsValidConfigure
        Get
            Return Me.mIsValidConfigure
        End Get
        Set(ByVal Value As Boolean)
            Me.mIsValidConfigure = Value
        End Set
    End Property
    ''' <summary>
    ''' Left out of the XML, so after loading it is Nothing until assigned again; the columns preset
    ''' in LoadPreset needs at least one entry here.
    ''' </summary>
    <XmlIgnore()> Public Property ColInformation() As Hashtable
        Get
            Return mColInformation
        End Get
        Set(ByVal value As Hashtable)
            mColInformation = value
        End Set
    End Property

    Public Property DefaultIconName() As String
        Get
            Return mDefaultIconName
        End Get
        Set(ByVal value As String)
            mDefaultIconName = value
        End Set
    End Property
    Public Property DefaultIconSignature() As String
        Get
            Return mDefaultIconSignature
        End Get
        Set(ByVal value As String)
            mDefaultIconSignature = value
        End Set
    End Property
    Public Property ChoiceIconName() As String
        Get
            Return mChoiceIconName
        End Get
        Set(ByVal value As String)
            mChoiceIconName = value
        End Set
    End Property
    Public Property ChoiceIconSignature() As String
        Get
            Return mChoiceIconSignature
        End Get
        Set(ByVal value As String)
            mChoiceIconSignature = value
        End Set
    End Property

    Public Sub New()
        Me.Initialize()
    End Sub
    ''' <summary>
    ''' Resets only the values listed here; Name, the tree keys, IconFunction, IsValidConfigure,
    ''' FieldMaxEnable, FieldMinEnable, CandidateVarname and NodeKey keep their current values.
    ''' </summary>
    Public Overrides Sub Initialize()
        Me.IsConfigured = False
        Me.DefaultProjectFolder = ""
        Me.DefaultIconName = ""
        Me.DefaultIconSignature = ""
        Me.DefaultVarName = ""
        Me.DefaultFilePath = ""
        Me.DefaultColname = ""
        Me.DefaultRow = 1
        Me.DefaultMode = "static"
        Me.ChoiceProjectFolder = ""
        Me.ChoiceIconName = ""
        Me.ChoiceIconSignature = ""
        Me.ChoiceVarName = ""
        Me.ChoiceFilePath = ""
        Me.ChoiceColname = ""
        Me.ChoiceRowFrom = 0
        Me.ChoiceRowTo = 0
        Me.ChoiceDelimiter = ","
        Me.ChoiceMode = "static"
        Me.CandidateType = "static"
        Me.FieldLabel = ""
        Me.FieldType = "select"
        Me.FieldDataType = "string"
        Me.FieldMax = 1
        Me.FieldMin = 1
        Me.FieldComposition = "single"
        Me.FieldChoice = New ArrayList
        Me.FieldDefault = ""
        Me.FieldChildKeyList = New ArrayList
        Me.FieldChildList = New ArrayList
        Me.SelectFileOrFolder = False
        Me.SelectFilePattern = "*.*"
        Me.SelectTargetFolderType = "data"
        Me.SelectTargetFolder = ""
        Me.HelpText = ""
        Me.ShowHelp = True
        Me.HelpDisplay = "popup"
        Me.mColInformation = Nothing
    End Sub

    ''' <summary>
    ''' Parsed candidate table, shared by all instances and filled on the first LoadPreset call;
    ''' nothing here clears it.
    ''' </summary>
    Shared selectionCandidate As Hashtable = Nothing
    ''' <summary>
    ''' Returns Nothing when IconFunction is missing or unknown or Name has no entry, and also when
    ''' the entry has no type or an unrecognised one; once the entry is found, a delimiter in it is
    ''' applied in every case. For static, the cached list itself is returned, so changing it
    ''' changes what later calls see.
    ''' </summary>
    Public Function LoadPreset() As ArrayList
        Dim defaultList As ArrayList = Nothing
        Me.parseSelectionCandidate()
        Dim summary As Hashtable = selectionCandidate
        Dim table As Hashtable
        Dim valueList As ArrayList
        Dim data As Object()
        Dim values As Hashtable
        If Me.IconFunction Is Nothing Then
            Return Nothing
        End If
        If summary.ContainsKey(Me.IconFunction) = False Then
            Return Nothing
        End If
        table = summary(Me.IconFunction)
        If table.ContainsKey(Me.Name) = False Then
            Return Nothing
        End If

        data = table(Me.Name)
        valueList = CType(data(0), ArrayList)
        values = CType(data(1), Hashtable)
        If values.ContainsKey("type") Then
            Dim typeName As String
            typeName = CType(values("type"), String)
            Select Case typeName
                Case "static"
                    Me.CandidateType = "static"
                    defaultList = valueList
                Case "columns"
                    Me.CandidateType = "columns"
                    Dim columnInfoList() As clsColumnInformation
                    Dim columnInfo As clsColumnInformation
                    ReDim columnInfoList(Me.mColInformation.Count - 1)
                    Me.mColInformation.Values.CopyTo(columnInfoList, 0)
                    ' Takes whichever column information the Hashtable enumerates first, loads it,
                    ' and refills the cached list in place with its column names, so the shared
                    ' entry for this function and parameter now holds them.
                    columnInfo = columnInfoList(0)
                    columnInfo.load()
                    Dim columnName As String
                    valueList.Clear()
                    For Each columnName In columnInfo.ColNames
                        valueList.Add(columnName)
                    Next
                    defaultList = valueList
            End Select
        End If
        If values.ContainsKey("delimiter") Then
            Me.ChoiceDelimiter = CType(values("delimiter"), String)
        End If
        Return defaultList
    End Function
    ''' <summary>
    ''' Parses the resource only once. Each key is split on '/' into a function and a parameter.
    ''' Each value is split on '/' into a comma-separated choice list and a second part, which is
    ''' split into a table with ',' and ':' as separators. Example: a value part of 'a,b' gives the
    ''' list [a, b], while an empty value part gives an empty list rather than one empty entry.
    ''' </summary>
    Private Sub parseSelectionCandidate()
        If selectionCandidate Is Nothing Then
            selectionCandidate = New Hashtable
            Dim lines As Hashtable = modUtilForForm.SplitToHashTable(My.Resources.SelectionCandidateData, vbLf, "=", Nothing, Nothing)
            Dim line As DictionaryEntry
            Dim keywords() As String
            Dim testFunction As String
            Dim testFunctionParam As String
            Dim valueList As ArrayList
            Dim defaultValues As Hashtable
            Dim summary As Hashtable
            For Each line In lines
                keywords = Split(CType(line.Key, String), "/")
                testFunction = keywords(0)
                If selectionCandidate.ContainsKey(testFunction) = False Then
                    selectionCandidate.Add(testFunction, New Hashtable)
                End If
                testFunctionParam = keywords(1)
                summary = CType(selectionCandidate(testFunction), Hashtable)

                keywords = Split(CType(line.Value, String), "/")
                valueList = New ArrayList(Split(keywords(0), ","))
                If valueList.Count = 1 AndAlso valueList(0) = "" Then
                    valueList.Clear()
                End If
                defaultValues = modUtilForForm.SplitToHashTable(keywords(1), ",", ":", Nothing, Nothing)
                ' An existing function and parameter entry is never overwritten, so the first line
                ' enumerated for it is kept.
                If summary.ContainsKey(testFunctionParam) = False Then
                    Dim data(1) As Object

                    data(0) = valueList
                    data(1) = defaultValues
                    summary.Add(testFunctionParam, data)
                End If
            Next
        End If
    End Sub

End Class
