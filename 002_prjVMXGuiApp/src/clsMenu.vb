' Describes one menu: its lists of results, caches, imports, exports, parameters and result-order
' items, plus layout, help and display options. Each XmlArrayItem attribute names the element type
' of its ArrayList so XmlSerializer can write and read that list. The constructor runs Initialize,
' which creates empty lists and sets the defaults. GenerateSignature assigns a GUID only while the
' signature is still empty.
Imports System.Xml.Serialization

Public Class clsMenu
	Inherits clsMement

	Public Overrides Property Name() As String
		Get
			Return mName
		End Get
		Set(ByVal Value As String)
			mName = Value
		End Set
	End Property
	Private mName As String

	Public Overrides Property TreeName() As String
		Get
			Return mTreeName
		End Get
		Set(ByVal Value As String)
			mTreeName = Value
		End Set
	End Property
	Private mTreeName As String

	Public Overrides Property TreeKey() As String
		Get
			Return mTreeKey
		End Get
		Set(ByVal Value As String)
			mTreeKey = Value
		End Set
	End Property
	Private mTreeKey As String

	Public Signature As String
	<XmlArrayItem(GetType(clsResult))> _
	Public ResultList As ArrayList
	<XmlArrayItem(GetType(clsCache))> _
	Public CacheList As ArrayList
	<XmlArrayItem(GetType(clsImport))> _
	Public ImportList As ArrayList
	<XmlArrayItem(GetType(clsExport))> _
	Public ExportList As ArrayList
	<XmlArrayItem(GetType(clsParam))> _
	Public ParamList As ArrayList
	''' <summary>
	''' Initialize does not set this field, so a new menu has Nothing here.
	''' </summary>
	Public TargetIconSignature As String

	Public Comment As String
	Public LayoutType As String
	Public LayoutGridX As Integer
	Public LayoutGridY As Integer
	Public LayoutSubplot As Boolean
	Public LayoutOrder As String
	Public LayoutAddIndex As Boolean
	<XmlArrayItem(GetType(clsResultOrderItem))> _
	Public ResultOrderItemList As ArrayList								' result出力順グリッド
	Public NewlineAfterEachItem As Boolean
	Public HelpText As String
	Public ShowHelp As Boolean
	Public HelpDisplay As String
	Public ParaDisplay As String
	Public PauseMessage As String
	Public AutoShowWindow As String

	Public Sub New()
		Initialize()
	End Sub

	Public Overrides Sub Initialize()
		Name = ""
		Signature = ""
		ResultList = New ArrayList
		CacheList = New ArrayList
		ImportList = New ArrayList
		ExportList = New ArrayList
		ParamList = New ArrayList
		ResultOrderItemList = New ArrayList
		NewlineAfterEachItem = True

		Comment = ""
		LayoutType = "grid"											' grid, disclosure, tab, legacy
		LayoutGridX = 2
		LayoutGridY = 0
		LayoutSubplot = False
		LayoutOrder = "custom"										' bytitle, byruntime, custom
		LayoutAddIndex = True
		HelpText = ""
		ShowHelp = True
		HelpDisplay = "popup"										' popup or window
		ParaDisplay = "window"										' window, popup or none
		PauseMessage = ""
		AutoShowWindow = "para"										' para or figure
	End Sub

	Public Sub GenerateSignature()
		' Signature must not be Nothing at this point. Initialize sets it to an empty string, so a
		' new menu gets a GUID on the first call and keeps that GUID on later calls.
		If Me.Signature.Length = 0 Then
			Me.Signature = System.Guid.NewGuid.ToString
		End If
	End Sub


End Class
