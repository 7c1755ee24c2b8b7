' Keeps an undo history as an ordered list of edits divided by the cursor indexOfNextAdd: entries
' before it are done and can be undone, and entries at or after it are undone and can be redone.
' While the compound edit is in progress, addEdit inserts at the cursor and discards the redo
' tail. Undo and redo move the cursor to the nearest significant edit and perform every edit they
' pass. After endEdit, undo, redo and the presentation names go to the inherited CompoundEdit.
' Changes end by notifying the single registered IdsUndoListener.
Imports StopWatchPlus.EvteRia.StopWatchPlus

Namespace StopWatchPlus
	Public Class UndoManager
		Inherits CompoundEdit

		''' <summary>
		''' Cursor into edits, ranging from 0 to edits.Count; undo works backwards from
		''' indexOfNextAdd - 1, and redo works forwards from indexOfNextAdd.
		''' </summary>
		Dim indexOfNextAdd As Integer
		Dim _limit As Integer
		Dim _listener As IdsUndoListener

		Public Sub New()
			edits = New System.Collections.ArrayList()
			indexOfNextAdd = 0
			' Limit is read only by trimForLimit, which no method here calls, so the history grows
			' until a caller trims it.
			Limit = 0
		End Sub

		''' <summary>
		''' Only one listener is kept: registering another replaces it, and passing Nothing turns
		''' notification off.
		''' </summary>
		Public Overloads Sub registerListener(ByVal l As IdsUndoListener)
			_listener = l
		End Sub

		Public Property Limit() As Integer
			Get
				Return _limit
			End Get
			Set(ByVal Value As Integer)
				_limit = Value
			End Set
		End Property

		Private Sub statusChanged()
			If _listener IsNot Nothing Then
				_listener.undoStatusChanged()
			End If
		End Sub

		''' <summary>
		''' Returns False and stores nothing once endEdit has run. Example: edits A,B,C with cursor
		''' 1 (B and C undone); adding D gives A,D,B,C with cursor 2, then trimEdits(3, 2) kills and
		''' removes C and B, leaving A,D. A new edit therefore always erases the redo history.
		''' </summary>
		Public Overrides Function addEdit(ByVal anEdit As UndoableEdit) As Boolean
			If (isInProgress()) Then
				edits.Insert(indexOfNextAdd, anEdit)
				indexOfNextAdd += 1
				If (edits.Count > indexOfNextAdd) Then
					trimEdits(edits.Count - 1, indexOfNextAdd)
				End If
				statusChanged()
				Return True
			Else
				Return False
			End If
		End Function

		''' <summary>
		''' Redo performs every edit from the cursor through the next significant one, so all of
		''' them must report canRedo; returns False when no significant edit lies ahead.
		''' </summary>
		Public Overrides Function canRedo() As Boolean
			Dim i As Integer
			Dim last As Integer = indexOfNextSignificantEdit()
			If (-1 = last) Then
				Return False
			End If
			For i = indexOfNextAdd To last
				If Not (CType(edits(i), UndoableEdit)).canRedo() Then
					Return False
				End If
			Next i
			Return True
		End Function

		''' <summary>
		''' Undo performs every edit from just before the cursor back to the last significant one,
		''' so each must report canUndo.
		''' </summary>
		Public Overrides Function canUndo() As Boolean
			Dim i As Integer
			Dim last As Integer = indexOfLastSignificantEdit()
			If (-1 = last) Then
				Return False
			End If
			For i = indexOfNextAdd - 1 To last Step -1
				If Not (CType(edits(i), UndoableEdit)).canUndo() Then
					Return False
				End If
			Next i
			Return True
		End Function

		Public Sub discardAllEdits()
			' On an empty list the bounds become (0, -1) and _trimEdits returns at once; otherwise
			' every edit dies and the cursor ends at 0.
			trimEdits(0, edits.Count - 1)
			statusChanged()
		End Sub

		Public Function editToBeRedone() As UndoableEdit
			Dim i As Integer = indexOfNextSignificantEdit()
			If i = -1 Then
				Return Nothing
			Else
				Return CType(edits(i), UndoableEdit)
			End If
		End Function

		Public Function editToBeUndone() As UndoableEdit
			Dim i As Integer = indexOfLastSignificantEdit()
			If i = -1 Then
				Return Nothing
			Else
				Return CType(edits(i), UndoableEdit)
			End If
		End Function

		Public Overrides Sub endEdit()
			MyBase.endEdit()
			' Drops the redo tail once recording ends. If the cursor is already at the end, the
			' bounds (Count - 1, Count) fail the range check and nothing is removed.
			trimEdits(edits.Count - 1, indexOfNextAdd)
			statusChanged()
		End Sub

		Public Overrides Function getRedoPresentationName() As String
			' While in progress, the name comes from the next significant edit, or
			' AbstractUndoableEdit.RedoName when there is none.
			If (isInProgress()) Then
				If editToBeRedone() Is Nothing Then
					Return AbstractUndoableEdit.RedoName
				Else
					Return editToBeRedone().getRedoPresentationName()
				End If
			Else
				Return MyBase.getRedoPresentationName()
			End If
		End Function

		Public Overrides Function getUndoPresentationName() As String
			If (isInProgress()) Then
				If editToBeUndone() Is Nothing Then
					Return AbstractUndoableEdit.UndoName
				Else
					Return editToBeUndone().getUndoPresentationName()
				End If
			Else
				Return MyBase.getUndoPresentationName()
			End If
		End Function

		Public Overrides Sub redo()
			If (isInProgress()) Then
				' With no significant edit ahead, nextSignificantEdit is Nothing, IndexOf gives -1 and
				' redoTo throws CannotRedoException.
				redoTo(nextSignificantEdit())
				statusChanged()
			Else
				MyBase.redo()
			End If
		End Sub

		''' <summary>
		''' Example: edits A,B,C,D with cursor 1; redoTo(C) finds index 2, redoes B then C, and
		''' leaves the cursor at 3. Throws if the edit is absent or already done.
		''' </summary>
		Public Sub redoTo(ByVal edit As UndoableEdit)
			Dim editIndex As Integer = edits.IndexOf(edit)
			Dim i As Integer

			If (editIndex = -1 Or editIndex < indexOfNextAdd) Then
				Throw New CannotRedoException()
			End If

			For i = indexOfNextAdd To editIndex
				CType(edits(i), UndoableEdit).redo()
			Next i
			indexOfNextAdd = editIndex + 1
			statusChanged()
		End Sub

		Public Overrides Sub undo()
			If (isInProgress()) Then
				' With no significant edit behind, lastSignificantEdit is Nothing and undoTo throws
				' CannotUndoException.
				undoTo(lastSignificantEdit())
			Else
				MyBase.undo()
				statusChanged()
			End If
		End Sub

		''' <summary>
		''' Example: cursor 3; undoTo(B) at index 1 undoes C then B, newest first, and leaves the
		''' cursor at 1, so B is next to redo.
		''' </summary>
		Public Sub undoTo(ByVal edit As UndoableEdit)
			Dim editIndex As Integer = edits.IndexOf(edit)
			Dim i As Integer

			If (editIndex = -1 Or editIndex >= indexOfNextAdd) Then
				Throw New CannotUndoException()
			End If

			For i = indexOfNextAdd - 1 To editIndex Step -1
				CType(edits(i), UndoableEdit).undo()
			Next i
			indexOfNextAdd = editIndex
			statusChanged()
		End Sub

		''' <summary>
		''' Accepts the bounds in either order. Reversed bounds, as addEdit and endEdit pass them,
		''' make edits die from the higher index down. The same inclusive range is removed either
		''' way.
		''' </summary>
		Protected Sub trimEdits(ByVal fromIndex As Integer, ByVal toIndex As Integer)
			If (fromIndex > toIndex) Then
				_trimEdits(toIndex, fromIndex, True)
			Else
				_trimEdits(fromIndex, toIndex, False)
			End If
		End Sub

		Private Sub _trimEdits(ByVal fromIndex As Integer, ByVal toIndex As Integer, ByVal backwards As Boolean)
			' Out-of-range bounds make the call a no-op, which is how empty ranges such as (0, -1)
			' pass through harmlessly.
			If (fromIndex < 0 Or toIndex >= edits.Count) Then
				Return
			End If

			Dim i As Integer

			If (backwards) Then

				For i = toIndex To fromIndex Step -1
					CType(edits(i), UndoableEdit).die()
				Next i
				' A cursor past the range shifts left by the range size, one inside the range
				' snaps to its start, and one before it stays put; e.g. cursor 5 after trimming
				' 1..2 becomes 3.
				If (indexOfNextAdd > fromIndex) Then
					If (indexOfNextAdd > toIndex) Then
						indexOfNextAdd -= toIndex - fromIndex + 1
					Else
						indexOfNextAdd = fromIndex
					End If
				End If
			Else
				For i = fromIndex To toIndex
					CType(edits(i), UndoableEdit).die()
				Next i
				If (indexOfNextAdd > fromIndex) Then
					If (indexOfNextAdd > toIndex) Then
						indexOfNextAdd -= toIndex - fromIndex + 1
					Else
						indexOfNextAdd = fromIndex
					End If
				End If
			End If
			' Removing from the highest index down keeps the remaining indices in the range valid.
			For i = toIndex To fromIndex Step -1
				edits.RemoveAt(i)
			Next
		End Sub

		''' <summary>
		''' Keeps Limit edits in a window around the cursor, about Limit \ 2 on each side unless the
		''' cursor sits near either end. Example: Limit 4, ten edits, cursor 6: boundary 2, window
		''' 4..7; trimming 8..9 leaves the cursor at 6, and trimming 0..3 moves it to 2. The tail is
		''' cut first so the head indices still hold, and keepFrom 0 gives the no-op bounds (0, -1).
		''' </summary>
		Public Sub trimForLimit()
			If (edits.Count > Limit) Then
				Dim boundary As Integer = Limit \ 2
				Dim keepFrom As Integer = 0
				Dim keepTo As Integer = edits.Count - 1

				If (indexOfNextAdd - keepFrom <= boundary) Then
					keepTo = Limit - 1
				Else
					If (keepTo - indexOfNextAdd <= boundary) Then
						keepFrom = keepTo - Limit + 1
					Else
						keepFrom = indexOfNextAdd - boundary
						keepTo = keepFrom + Limit - 1
					End If
				End If
				trimEdits(keepTo + 1, edits.Count - 1)
				trimEdits(0, keepFrom - 1)
			End If
		End Sub

		Private Function nextSignificantEdit() As UndoableEdit
			Dim i As Integer = indexOfNextSignificantEdit()
			If (i = -1) Then
				Return Nothing
			Else
				Return CType(edits(i), UndoableEdit)
			End If
		End Function

		'Returns -1 if there are no significant edits between
		'indexOfNextAdd and the end.
		Private Function indexOfNextSignificantEdit() As Integer
			Dim i As Integer
			For i = indexOfNextAdd To edits.Count - 1
				If (CType(edits(i), UndoableEdit).isSignificant()) Then
					Return i
				End If
			Next i
			Return -1
		End Function

		Private Function lastSignificantEdit() As UndoableEdit
			Dim i As Integer = indexOfLastSignificantEdit()
			If (i = -1) Then
				Return Nothing
			Else
				Return CType(edits(i), UndoableEdit)
			End If
		End Function

		''' <summary>
		''' Scans back from the edit just before the cursor. It returns -1 when no done edit is
		''' significant, which canUndo and editToBeUndone treat as nothing to undo.
		''' </summary>
		Private Function indexOfLastSignificantEdit() As Integer
			Dim i As Integer
			For i = indexOfNextAdd - 1 To 0 Step -1
				If (CType(edits(i), UndoableEdit).isSignificant()) Then
					Return i
				End If
			Next i
			Return -1
		End Function

	End Class
End Namespace
