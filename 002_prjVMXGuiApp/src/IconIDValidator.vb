''' <summary>
''' Keeps one shared table that maps each icon ID to the signature that claimed it, so two different
''' signatures cannot hold the same ID. A validator instance is bound to one signature and checks a
''' proposed ID against that table, along with an optional previous ID.
''' </summary>
Public Class IconIDValidator
	Implements IValidator

	Public Shared IconIDToSignature As Hashtable
	Private mSignature As String

	Public Shared Sub ClearSignature()
		If IconIDToSignature IsNot Nothing Then
			IconIDToSignature.Clear()
		End If
	End Sub

	''' <summary>
	''' Returns True when the ID is free (and claims it), already belongs to this signature, or is
	''' Nothing. Returns False only when a different signature owns it.
	''' </summary>
	Public Shared Function CheckIconID(ByVal iconID As String, ByVal signature As String, Optional ByVal oldIconID As String = Nothing) As Boolean
		If IconIDToSignature Is Nothing Then IconIDToSignature = New Hashtable
		Dim result As Boolean
		Dim oldSignature As String

		' The old ID is released only when this signature owns it, so another signature's entry
		' stays. A refused new ID gives it back below.
		Dim released As Boolean = False
		If oldIconID IsNot Nothing AndAlso IconIDToSignature.ContainsKey(oldIconID) Then
			oldSignature = CStr(IconIDToSignature(oldIconID))
			If signature = oldSignature Then
				IconIDToSignature.Remove(oldIconID)
				released = True
			End If
		End If

		If iconID IsNot Nothing Then
			If Not IconIDToSignature.ContainsKey(iconID) Then
				IconIDToSignature.Add(iconID, signature)
				result = True
			Else
				oldSignature = CStr(IconIDToSignature(iconID))
				If oldSignature = signature Then
					result = True
				Else
					result = False
				End If
			End If
		Else
			result = True
		End If
		' Example: A owns "x" and renames to "y", which B owns. "x" is removed, "y" is refused, so
		' "x" goes back to A.
		If Not result AndAlso released Then IconIDToSignature.Add(oldIconID, signature)
		Return result
	End Function

	Public Sub New(ByVal signature As String)
		mSignature = signature
	End Sub

	Public Function Validate(ByVal data As Object, Optional ByVal old As Object = Nothing) As String Implements IValidator.Validate
		If CheckIconID(DirectCast(data, String), mSignature, DirectCast(old, String)) Then
			Return Nothing
		Else
			Return DirectCast(data, String) & "はすでに使用されています。他の名前を利用してください。"
		End If
	End Function

	Public Function Check(ByVal data As Object) As Boolean Implements IValidator.Check
		Return IconIDToSignature.ContainsKey(DirectCast(data, String))
	End Function
End Class
