' Keeps one shared DebugDraggableWindow, created on the first call and returned on every later
' call.
Namespace StopWatchPlus
Public Class DebugDraggableWindow

	Public Shared Function debugWindow() As DebugDraggableWindow
		If _debugWindow Is Nothing Then
			_debugWindow = New DebugDraggableWindow
		End If
		Return _debugWindow
	End Function
	Private Shared _debugWindow As DebugDraggableWindow
End Class
End Namespace
