''' <summary>
''' Tracks which signature has claimed each menu name in a shared table. A proposed name, with an
''' optional previous name, becomes either an error message or Nothing. Each validator instance
''' supplies the signature it was built with.
''' </summary>
Public Class MenuValidator
	Implements IValidator

	Public Shared MenuNameToSignature As New Hashtable
	Private mSignature As String

	Public Shared Sub ClearSignature()
		If MenuNameToSignature IsNot Nothing Then
			MenuNameToSignature.Clear()
		End If
	End Sub

	''' <summary>
	''' Unlike the icon check, this returns a message rather than a Boolean. Nothing means accepted,
	''' and a blank or whitespace-only name is refused without adding anything to the table.
	''' </summary>
	Public Shared Function CheckMenuName(ByVal menuName As String, ByVal signature As String, Optional ByVal oldMenuName As String = Nothing) As String
		Dim msg As String = Nothing
		Dim oldSignature As String

		If MenuNameToSignature Is Nothing Then MenuNameToSignature = New Hashtable

		' The old name is released only when this signature owns it, so a rename frees the
		' previous entry but leaves another signature's entry alone. A refused new name gives it
		' back below.
		Dim released As Boolean = False
		If oldMenuName IsNot Nothing AndAlso MenuNameToSignature.ContainsKey(oldMenuName) Then
			oldSignature = CStr(MenuNameToSignature(oldMenuName))
			If signature = oldSignature Then
				MenuNameToSignature.Remove(oldMenuName)
				released = True
			End If
		End If

		' A Nothing name is accepted without claiming anything, so any old name released above
		' stays freed.
		If menuName IsNot Nothing Then
			If menuName.Trim.Length = 0 Then
				msg = "メニュー名を指定してください。"
			ElseIf Not MenuNameToSignature.ContainsKey(menuName) Then
				MenuNameToSignature.Add(menuName, signature)
			Else
				oldSignature = CStr(MenuNameToSignature(menuName))
				' A signature re-validating a name it already owns gets Nothing, so repeating the
				' check changes nothing.
				If oldSignature <> signature Then
					msg = menuName & "はすでに使用されています。他の名前を利用してください。"
				End If
			End If
		End If
		If msg IsNot Nothing AndAlso released Then MenuNameToSignature.Add(oldMenuName, signature)

		Return msg
	End Function

	Public Sub New(ByVal signature As String)
		mSignature = signature
	End Sub

	Public Function Validate(ByVal data As Object, Optional ByVal old As Object = Nothing) As String Implements IValidator.Validate
		Return CheckMenuName(DirectCast(data, String), mSignature, DirectCast(old, String))
	End Function

	Public Function Check(ByVal data As Object) As Boolean Implements IValidator.Check
		Return MenuNameToSignature.ContainsKey(DirectCast(data, String))
	End Function
End Class
