' Drives the timer list view: it selects, deselects and edits rows, deletes the selected timers
' and reports the selected indices. It handles the list view's key, selection and label-edit
' events. Delete and Space go to its dsTimerUI, and edited titles go to the timer array. A
' deletion goes through dsTimerArray, then refreshes the list, reselects a row, rebuilds the timer
' menu and autosaves.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsTimerBrowser
   Implements IdsTimerBrowser

   ' Private variables
   Private WithEvents _listView As ListView
   Private _tui As dsTimerUI
   ''' <summary>
   ''' True only while selectRow clears the old selection, so selectionDidChange ignores the events
   ''' that the clearing raises.
   ''' </summary>
   Private _ignoreSelectionChange As Boolean = false

   Public Sub New(ByVal list As ListView, ByVal tui As dsTimerUI)
      _listView = list
      _tui = tui
   End Sub

   Public Sub selectRow(ByVal index As Integer) Implements IdsTimerBrowser.selectRow
      _ignoreSelectionChange = True
      _listView.SelectedItems.Clear()
      _ignoreSelectionChange = False
      ' The flag is already reset here, so selecting the new item reaches selectionDidChange.
      _listView.Items(index).Selected = True
      _listView.Items(index).Focused = True
      _listView.Focus()
   End Sub

   Public Sub selectAndEditRow(ByVal index As Integer) Implements IdsTimerBrowser.selectAndEditRow
      selectRow(index)
      ' Starts label editing on the row; the finished text arrives in itemEdited.
      _listView.Items(index).BeginEdit()
   End Sub

   Public Function deleteSelectedRows(ByVal addToTimeSheet As Boolean) As Boolean
      Dim indices As ListView.SelectedIndexCollection = _listView.SelectedIndices
      Dim count As Integer = indices.Count
      ' Last entry of the selected indices, or -1 when nothing is selected.
      Dim lowestSelection As Integer = If(count > 0, indices.Item(count - 1), -1)

      Dim array As dsTimerArray = dsTimerArray.TimerArray()
      If indices Is Nothing Or indices.Count = 0 Then
         deleteSelectedRows = False
      Else
         Dim i As Integer
         ' Works from the end of the selection backwards, so deselecting an entry leaves the
         ' earlier entries of the live index collection in place. When requested, each timer is
         ' added to the time sheet before it is removed.
         For i = indices.Count - 1 To 0 Step -1
            Dim tc As dsTimerController = array.getTimerController(indices.Item(i))
            If addToTimeSheet Then
               tc.add()
            End If
            array.removeTimerController(indices.Item(i) + 1)
            deselectRow(indices.Item(i))
         Next
         refresh()
         ' Picks the row that takes the place of the first deleted one: deleting rows 2, 3 and 4
         ' gives 4 - 3 + 1 = 2. If that index is out of range, the last timer is selected.
         Dim newSel As Integer = lowestSelection - count + 1
         If (newSel >= 0) And (newSel < array.length()) Then
            selectRow(newSel)
         Else
            Me.selectRow(array.length() - 1)
         End If
         ' Runs the selection handler once more with the final selection.
         selectionDidChange(Nothing, Nothing)
         dsStopWatchApp.sharedApp().rebuildTimerMenu()
         dsFileUtil.autosave()
         deleteSelectedRows = True
      End If
   End Function

   Public Sub deselectRow(ByVal index As Integer) Implements IdsTimerBrowser.deselectRow
      _listView.Items(index).Selected = False
   End Sub

   Public Sub keyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _listView.KeyDown
      ' Delete is matched on KeyCode, so it also works with modifier keys held; Space is matched
      ' on KeyData, so it only works on its own.
      If (e.KeyCode = Keys.Delete) Then
         e.Handled = True
         _tui.deleteRequested()
      ElseIf (e.KeyData = Keys.Space) Then
            _tui.startStop(Nothing)
            e.Handled = True
      Else
         e.Handled = False
      End If
   End Sub

   Public Sub refresh() Implements IdsTimerBrowser.refresh
      dsTimerWindow.stopwatchWindow().refreshTimerList()
   End Sub

   Public Sub selectionDidChange(ByVal sender As Object, ByVal e As EventArgs) Handles _listView.SelectedIndexChanged
      If (_listView Is Nothing) Or (_ignoreSelectionChange) Then
         Exit Sub
      End If
      ' When exactly one row is selected in single-window mode, the timer UI switches to that
      ' row's timer.
      If _listView.SelectedIndices.Count = 1 And dsPreferences.Prefs().singleWindowMode Then
         _tui.selectTimerController(Me.selectedRow)
      End If
      _listView.Refresh()
      _listView.Focus()
   End Sub

   Public Sub itemEdited(sender As Object, e As LabelEditEventArgs) Handles _listView.AfterLabelEdit
      ' A cancelled edit gives a Nothing label, and in VB a Nothing string compares equal to an
      ' empty one, so an empty label also leaves the title unchanged.
      If e.Label <> Nothing Then
         dsTimerArray.TimerArray().getTimerController(e.Item).timer.title = e.Label
         _tui.refresh()
         dsStopWatchApp.sharedApp().noteTimerTitlesChanged()
      End If
   End Sub

   Public ReadOnly Property selectedRow() As Integer Implements IdsTimerBrowser.selectedRow
      Get
         Dim indices As ListView.SelectedIndexCollection = _listView.SelectedIndices
         ' Gives an index only when exactly one row is selected; no selection or several rows give
         ' -1.
         If indices.Count = 1 Then
            selectedRow = indices.Item(0)
         Else
            selectedRow = -1
         End If
      End Get
   End Property

   Public Function numberOfSelectedRows() As Integer
      Return _listView.SelectedItems.Count
   End Function

   Public ReadOnly Property selectedRows() As Integer() Implements IdsTimerBrowser.selectedRows
      Get
         ' Copies the selected indices in the list view's order; with nothing selected the result
         ' is an empty array.
         Dim indexEnumerator As IEnumerator = _listView.SelectedIndices.GetEnumerator()
         Dim count As Integer = _listView.SelectedIndices.Count
         Dim rows As Integer() = New Integer(count - 1) {}
         Dim i As Integer
         For i = 0 To count - 1
            indexEnumerator.MoveNext()
            rows(i) = CInt(indexEnumerator.Current)
         Next
         Return rows
      End Get
   End Property

End Class
End Namespace
