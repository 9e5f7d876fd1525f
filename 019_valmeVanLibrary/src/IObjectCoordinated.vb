''' <summary>
''' Lets implementers tell listeners through a standard EventHandler that the object changed.
''' </summary>
Public Interface IObjectCoordinated
	Event ObjectChanged As EventHandler
End Interface
