''' <summary>
''' Keeps a list of IObserver instances for one observed object. Notify sends its arguments to each
''' observer except one equal to that object, storing each UpdateStatus result at the observer's
''' list position. The first argument is read as an integer code, and a per-code counter makes a
''' nested Notify with the same code return its empty result array at once. Setting isNotifyMode to
''' False suppresses all notification.
''' </summary>
Public Class clsObservable

	Private observers As ArrayList
	Private check As Hashtable

	Public Sub New(ByVal obj As Object)
		mObservableObject = obj
		isNotifyMode = True
	End Sub

	Public Sub Attach(ByVal observer As IObserver)
		If observers Is Nothing Then
			observers = New ArrayList
		End If
		observers.Add(observer)
	End Sub

	Public Sub Detach(ByVal observer As IObserver)
		If observers Is Nothing Then
			observers = New ArrayList
		End If
		observers.Remove(observer)
	End Sub

	Private mObservableObject As Object

	Public isNotifyMode As Boolean

	Public Function Notify(ByVal ParamArray args() As Object) As Object
		If observers Is Nothing Then
			observers = New ArrayList
		End If
		Dim i As Integer
		Dim result(observers.Count - 1) As Object
		If isNotifyMode = False Then
			Return result
		End If

		If check Is Nothing Then
			check = New Hashtable
		End If

		Dim code As Integer = CInt(args(0))

		If check.ContainsKey(code) Then
			check.Item(code) += 1
		Else
			check.Add(code, 1)
		End If


		If check(code) > 1 Then
			check.Item(code) -= 1
			Return result
		End If

		Try
			i = 0
			Dim observer As IObserver
			For Each observer In observers
				If Not observer.Equals(mObservableObject) Then
					result(i) = observer.UpdateStatus(args)
				End If
				i += 1
			Next observer
		Finally
			check.Item(code) -= 1
		End Try

		Return result

	End Function

End Class
