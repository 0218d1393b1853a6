''' <summary>
''' The interfaces that the panes, the serializer and the settings classes implement.
''' </summary>
Public Interface IObserver
	Property IsActive() As Boolean
	Function UpdateStatus(ByVal ParamArray args() As Object) As Object
End Interface

Public Interface IObservable
	''' <summary>
	''' frmParam implements Attach and Detach by handing the observer on to its mObservable field,
	''' which does the actual registering.
	''' </summary>
	Sub Attach(ByVal observer As IObserver)
	Sub Detach(ByVal observer As IObserver)
End Interface

Public Interface IOriginator
	Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement
	Sub SetMement(ByVal mement As clsMement)
End Interface

Public Interface IForm
	''' <summary>
	''' frmParam sends its TreeKey to observers as the last argument of the OPEN_COMMAND_FORM
	''' notification.
	''' </summary>
	Property TreeKey() As String
	Property TreeName() As String
End Interface

Public Interface IConfigured
	Property IsConfigured() As Boolean
	Property IsValidConfigure() As Boolean
End Interface

Public Interface IValidator
	Function Validate(ByVal data As Object, Optional ByVal old As Object = Nothing) As String
	Function Check(ByVal data As Object) As Boolean
End Interface
