''' <summary>
''' Holds how a menu imports data. Mode stores an ImportMode value as a plain Integer, alongside
''' strings for a server path, an upload label, a project path, an icon name and signature, and a
''' variable name. The constructor calls Initialize, which marks the instance unconfigured and
''' selects ServerFile. It sets the upload label to "ラベル" and clears the other strings, except
''' IconSignature, which it leaves unchanged.
''' </summary>
Public Class clsImport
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

	Public Enum ImportMode As Integer
		UploadFile
		ServerFile
		SameProjectIcon
		OtherProjectIcon
	End Enum

	Public Mode As Integer
	Public ServerFilePath As String
	Public UploadLabel As String
	Public ProjectPath As String
	Public IconName As String
	Public IconSignature As String
	Public VarName As String

	Public Sub New()
		Initialize()
	End Sub

	Public Overrides Sub Initialize()
		IsConfigured = False

		Mode = ImportMode.ServerFile
		ServerFilePath = ""
		UploadLabel = "ラベル"
		ProjectPath = ""
		IconName = ""
		VarName = ""
	End Sub

End Class
