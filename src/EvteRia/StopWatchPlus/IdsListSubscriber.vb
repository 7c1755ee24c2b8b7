' Contract with one callback, listChanged, that receives an identifier object.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsListSubscriber
	Sub listChanged(ByVal identifier As Object)
End Interface
End Namespace
