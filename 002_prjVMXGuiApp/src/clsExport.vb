''' <summary>
''' Holds the export setting of a menu, which is a single destination path, along with the tree name
''' and key from clsMement and the IConfigured flags. The constructor calls Initialize, which clears
''' ExportPath and marks the instance unconfigured. It leaves IsValidConfigure and the tree fields
''' unchanged.
''' </summary>
Public Class clsExport
	Inherits clsMement
	Implements IConfigured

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

	Public Property IsConfigured() As Boolean Implements IConfigured.IsConfigured
		Get
			Return mIsConfigured
		End Get
		Set(ByVal Value As Boolean)
			mIsConfigured = Value
		End Set
	End Property
	Private mIsConfigured As Boolean

	Public Property IsValidConfigure() As Boolean Implements IConfigured.IsValidConfigure
		Get
			Return mIsValidConfigure
		End Get
		Set(ByVal Value As Boolean)
			mIsValidConfigure = Value
		End Set
	End Property
	Private mIsValidConfigure As Boolean

	Public ExportPath As String

	Public Sub New()
		Initialize()
	End Sub

	Public Overrides Sub Initialize()
		IsConfigured = False

		ExportPath = ""
	End Sub

End Class
