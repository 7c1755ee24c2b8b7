' Contract for one step in the undo history. UndoManager keeps these in a list and calls undo,
' redo, die, canUndo, canRedo, isSignificant and the presentation names on them.
Namespace StopWatchPlus
	Public Interface UndoableEdit
		Function addEdit(ByVal anEdit As UndoableEdit) As Boolean
		Function canRedo() As Boolean
		Function canUndo() As Boolean
		Sub die()
		Function getPresentationName() As String
		Function getRedoPresentationName() As String
		Function getUndoPresentationName() As String
		Function isSignificant() As Boolean
		Sub redo()
		Sub undo()
		Function replaceEdit(ByVal anEdit As UndoableEdit) As Boolean
	End Interface
End Namespace
