' Holds the cache settings for a menu: whether the cache path is chosen automatically or given as
' a file path, and whether entries never expire or expire after a number of seconds. The
' constructor calls Initialize, so a new instance starts unconfigured, with an automatic path, an
' empty path, no expiry and 86400 seconds. The tree name and key come from clsMement, and the
' configuration flags come from IConfigured.
Imports System.Xml.Serialization

Public Class clsCache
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

	Public IsCachePathAuto As Boolean
	Public CacheFilePath As String
	Public IsExpirationNone As Boolean
	Public ExpirationSecs As Integer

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


	Public Sub New()
		Initialize()
	End Sub

	Public Overrides Sub Initialize()
		' Only IsConfigured is reset here; IsValidConfigure and the tree fields keep whatever
		' value they had.
		IsConfigured = False

		IsCachePathAuto = True
		CacheFilePath = ""
		IsExpirationNone = True
		' 86400 seconds is 24 hours. This value is set even while IsExpirationNone is True.
		ExpirationSecs = 86400
	End Sub

End Class
