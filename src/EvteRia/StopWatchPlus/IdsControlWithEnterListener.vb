' Contract with a single callback, enterKeyPressed, that receives an identifier object.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsControlWithEnterListener
	Sub enterKeyPressed(ByVal identifier As Object)
End Interface
End Namespace
