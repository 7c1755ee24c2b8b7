' Callback that UndoManager invokes whenever its history or position changes.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Interface IdsUndoListener
	Sub undoStatusChanged()
End Interface
End Namespace
