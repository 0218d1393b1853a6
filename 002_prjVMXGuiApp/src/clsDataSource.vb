''' <summary>
''' Pairs a string value with a display text. The value is stored as an Object and read back through
''' CType, and any display object is converted to String.
''' </summary>
Public Class clsDataSource

	Public Sub New(ByVal value As String, ByVal display As Object)
		mValue = value
		mDisplay = CType(display, String)
	End Sub

	Public Property Value() As String
		Get
			Return CType(mValue, String)
		End Get
		Set(ByVal Value As String)
			mValue = Value
		End Set
	End Property
	Private mValue As Object

	Public Property Display() As Object
		Get
			Return mDisplay
		End Get
		Set(ByVal Value As Object)
			mDisplay = CType(Value, String)
		End Set
	End Property
	Private mDisplay As String

End Class
