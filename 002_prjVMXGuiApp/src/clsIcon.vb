' Describes an icon node that owns a list of clsMenu items and a list of Boolean flags. Key is a
' backslash-separated list of node numbers. GetBaseIfoFileName builds a relative vdmNode path from
' Key, and ReNumberingKey rebuilds Key from a file name and copies it into every parameter of
' every menu. CreationTime is left out of XML serialization and set to the current time by
' Initialize, so CompareTo orders icons by when they were built.
Imports System.Xml.Serialization
Imports System.text.RegularExpressions

Public Class clsIcon
	Inherits clsMement
	Implements IComparable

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

	Public Key As String										' 例:"2\4\5"
	Public AliasName As String
	Public Signature As String
	Public IfoFileName As String
	<XmlArrayItem(GetType(clsMenu))> _
	Public MenuList As ArrayList
	<XmlArrayItem(GetType(Boolean))> _
	Public BreakList As ArrayList

	<XmlIgnore> _
	Public CreationTime As Date

	Public Sub New()
		Initialize()
	End Sub

	Public Overrides Sub Initialize()
		Name = ""
		Key = ""
		AliasName = ""
		Signature = ""
		IfoFileName = ""
		MenuList = New ArrayList
		BreakList = New ArrayList
		CreationTime = Date.Now
	End Sub


	''' <summary>
	''' Key "2\4\5" gives "vdmNode2.module\vdmNode4.module\vdmNode5.__result.for.vmxifo". A Key of
	''' Nothing returns Nothing.
	''' </summary>
	Public Function GetBaseIfoFileName() As String
		Dim baseFileName As String = Nothing
		If Me.Key IsNot Nothing Then
			Dim files As New ArrayList
			Dim strs() As String = Split(Me.Key, "\")
			Dim i As Integer
			For i = 0 To strs.Length - 1
				If Not i = strs.Length - 1 Then
					files.Add("vdmNode" & strs(i) & ".module")
				Else
					files.Add("vdmNode" & strs(i) & ".__result.for.vmxifo")
				End If
			Next i
			baseFileName = Join(files.ToArray, "\")
		End If
		Return baseFileName
	End Function

	Public Sub GenerateSignature()
		' Unlike the clsMenu version, this always replaces an existing signature.
		Me.Signature = System.Guid.NewGuid.ToString
	End Sub

	Public Sub ReNumberingKey(ByVal fileName As String)
		' File名(vmxそのもの)より、キーを上書きする
		Dim nodes As ArrayList
		' For "x\vdmNode2.module\vdmNode4.module" the matches are "2" and "4", so Key becomes
		' "2\4". A name with no vdmNode match gives an empty Key.
		Dim r As New Regex("vdmNode(\d+)")
		Dim m As Match = r.Match(fileName)
		nodes = New ArrayList
		Do While m.Success = True
			nodes.Add(m.Groups(1).Value)
			m = m.NextMatch
		Loop

		Me.Key = Join(nodes.ToArray, "\")

		' Menuのキー再設定
		Dim Menu As clsMenu
		Dim para As clsParam
		' Each entry is cast to clsMenu and each parameter to clsParam, so an entry of another
		' type raises an InvalidCastException.
		For Each Menu In Me.MenuList
			For Each para In Menu.ParamList
				para.NodeKey = Me.Key
			Next para
		Next Menu

	End Sub

	Public Function CompareTo(ByVal obj As Object) As Int32 _
			Implements System.IComparable.CompareTo
		If obj Is Nothing Then
			Return 1
		Else
			' Objects must have exactly the same runtime type, so a subclass instance counts as
			' different and throws.
			If Not Me.GetType() Is obj.GetType() Then
				Throw New ArgumentException("異なる型とは比較できません。", "obj")
			End If
			Return Me.CreationTime.CompareTo(CType(obj, clsIcon).CreationTime)
		End If
	End Function
End Class
