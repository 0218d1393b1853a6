''' <summary>
''' Abstract base requiring a name, a tree key, a tree name and an Initialize reset.
''' </summary>
Public MustInherit Class clsMement

	Public MustOverride Property Name() As String
	Public MustOverride Sub Initialize()
	Public MustOverride Property TreeKey() As String
	Public MustOverride Property TreeName() As String

End Class
