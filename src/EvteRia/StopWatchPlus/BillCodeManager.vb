Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class BillCodeManager
    Inherits System.Windows.Forms.Form
    Implements IdsListSubscriber

    'A mapping of listviews to column names
    Private listViewToColumnName As New Hashtable

#Region " Shared BCM code "
    ' This code is for the Shared bill code manager
    Private Shared _bcm As BillCodeManager
    Public Shared Sub showBillCodeManager()
        sharedBillCodeManager.Show()
    End Sub
    ''' <summary>
    ''' Creates the single instance on first use. Because closing only hides it, this same instance
    ''' is returned afterwards.
    ''' </summary>
    Public Shared Function sharedBillCodeManager() As BillCodeManager
        If _bcm Is Nothing Then
            _bcm = New BillCodeManager
        End If
        Return _bcm
    End Function
#Region " Non-shared BCM stuff"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The identifier is the ListView that was passed when subscribing. If it matches none of the
    ''' three lists, the empty list makes updateListViewToMatch remove every row.
    ''' </summary>
    Public Sub listChanged(ByVal identifier As Object) Implements IdsListSubscriber.listChanged
        ' Find out which list (employee, feecode, jobnumber) was updated
        Dim lv As ListView
        lv = CType(identifier, ListView)

        Dim stringsToListView As ArrayList
        stringsToListView = New ArrayList
        ' Get the list of strings from the dsKnownRecordItems that 
        ' should be in the list view
        If lv.Equals(employeeListView) Then
            stringsToListView = dsKnownRecordItems.KnownItems.employeeStrings
        ElseIf lv.Equals(feeCodeListView) Then
            stringsToListView = dsKnownRecordItems.KnownItems.feeCodeStrings
        ElseIf lv.Equals(jobNumberListView) Then
            stringsToListView = dsKnownRecordItems.KnownItems.jobNumberStrings
        End If

        updateListViewToMatch(lv, stringsToListView)
    End Sub

    ''' <summary>
    ''' Works in three passes: mark stale rows, insert missing rows, then drop the marked rows.
    ''' Removal waits until last so the indexed first loop is not shifted.
    ''' </summary>
    Public Sub updateListViewToMatch(ByVal lv As ListView, ByVal itemList As ArrayList)
        Dim numLvItems As Integer = lv.Items.Count
        Dim i As Integer

        Dim itemsToRemove As New ArrayList
        Dim indexesOfExistingItems As New ArrayList

        ' Reads the column name stored in Load. Before Load runs this is Nothing.
        Dim columnName As String = CType(listViewToColumnName(lv), String)

        ' First loop over the items in the ListView and compare their text
        ' to that in the list of Strings.  If the text is not in the list
        ' of Strings, mark the corresponding item for removal.
        For i = 0 To numLvItems - 1
            Dim strInLv As String = (lv.Items(i)).Text
            Dim strIndexInItems As Integer = itemList.IndexOf(strInLv)
            If (strIndexInItems = -1) Then
                itemsToRemove.Add(lv.Items(i))
            Else
                indexesOfExistingItems.Add(strIndexInItems)
            End If
        Next i

        ' Then add new ListViewItems to the listview for
        ' (new) List items
        For i = 0 To itemList.Count - 1
            If Not (indexesOfExistingItems.Contains(i)) Then
                Dim newItem As New ListViewItem

                Dim code As dsRecordItemSC = _
                    CType(dsKnownRecordItems.KnownItems.getItem(columnName, _
                    CStr(itemList.Item(i))), dsRecordItemSC)

                newItem.Tag = code
                newItem.Text = code.ToString
                ' Inserts at the item's position in itemList, so new rows keep the store's order.
                lv.Items.Insert(i, newItem)
            End If
        Next i

        ' Then remove the items marked for removal
        Dim currentItem As ListViewItem
        ' Walks a copy: under Mono, removing from the list being walked skips the next row.
        For Each currentItem In New ArrayList(lv.Items)
            If itemsToRemove.Contains(currentItem) Then
                lv.Items.Remove(currentItem)
            Else
                ' Update the item to the current value
                Dim code As IdsStringConvertible = CType(currentItem.Tag, IdsStringConvertible)
                ' Every row's Tag must implement IdsStringConvertible, or this cast fails.
                If Not currentItem.Text.Equals(code.toStringDS) Then
                    currentItem.Text = code.toStringDS
                End If
                ' The sub-item from the last update is replaced, not added to.
                If currentItem.SubItems.Count > 1 Then currentItem.SubItems.RemoveAt(1)
                currentItem.SubItems.Insert(1, _
                    New ListViewItem.ListViewSubItem(currentItem, code.toStringDS()))
            End If
        Next currentItem
    End Sub

    Private Sub BillCodeManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = dsFileUtil.iconFromResourceName("StopWatch.ico")

        ' Add the mapping of listviews to column names
        With Me.listViewToColumnName
            .Add(employeeListView, "employee")
            .Add(feeCodeListView, "fee code")
            .Add(jobNumberListView, "job number")
        End With

        ' Add columns to the listviews
        With employeeListView
            .View = System.Windows.Forms.View.Details
            .LabelEdit = True
            .Columns.Add("employee codes", .Width, HorizontalAlignment.Left)
        End With
        With feeCodeListView
            .View = System.Windows.Forms.View.Details
            .LabelEdit = True
            .Columns.Add("fee codes", .Width, HorizontalAlignment.Left)
        End With
        With jobNumberListView
            .View = System.Windows.Forms.View.Details
            .LabelEdit = True
            .Columns.Add("job numbers", .Width, HorizontalAlignment.Left)
        End With

        ' Subscribing after the mapping is filled means a notification can always find the list's
        ' column name.
        With dsKnownRecordItems.KnownItems
            .subscribeEmployees(Me, Me.employeeListView)
            .subscribeFeeCodes(Me, Me.feeCodeListView)
            .subscribeJobNumbers(Me, Me.jobNumberListView)
        End With

        ' Collapses the selection so the instructions are not shown highlighted.
        InstructionsTextBox.Select(0, 0)
    End Sub

    ''' <summary>
    ''' Cancels the close and hides the window instead, so the shared instance survives and can be
    ''' shown again.
    ''' </summary>
    Private Sub Window_Closed(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Application.Exit closes every window as it is (Mono raises Closing for it too).
        If e.CloseReason = CloseReason.ApplicationExitCall Then Return
        Me.Hide()
        e.Cancel = True

    End Sub

    Private Sub clearBillCodes(ByVal sender As Object, ByVal e As EventArgs) Handles clearAllButton.Click
        dsKnownRecordItems.KnownItems.clear()
        ' This only repaints. Rows are added and removed through listChanged.
        refreshListViews()
    End Sub

    ''' <summary>
    ''' The file is read before the codes are cleared, so a failed read leaves the existing codes
    ''' intact. If initWithXML fails, the codes have already been cleared.
    ''' </summary>
    Private Sub importBillCodes(ByVal sender As Object, ByVal e As EventArgs) Handles ImportButton.Click
        Dim ofDialog As OpenFileDialog
        ofDialog = New OpenFileDialog
        ofDialog.AddExtension = True
        ofDialog.Filter = "Text File (*.txt)|*.txt"
        If ofDialog.ShowDialog = DialogResult.OK Then
            Try
                Dim xmlString As String
                xmlString = dsFileUtil.readStringFromFile(ofDialog.FileName)
                dsKnownRecordItems.KnownItems.clear()
                dsKnownRecordItems.KnownItems.initWithXML(xmlString)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Text)
            End Try
        End If
    End Sub

    Private Sub exportBillCodes(ByVal sender As Object, ByVal e As EventArgs) Handles ExportButton.Click
        Dim sfDialog As SaveFileDialog
        sfDialog = New SaveFileDialog
        sfDialog.AddExtension = True
        sfDialog.Filter = "Text File (*.txt)|*.txt"
        If sfDialog.ShowDialog = DialogResult.OK Then
            Try
                dsFileUtil.writeStringToFile(dsKnownRecordItems.KnownItems.toXML.ToString(), _
                sfDialog.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Text)
            End Try
        End If
    End Sub

    Private Sub refreshListViews()
        employeeListView.Refresh()
        feeCodeListView.Refresh()
        jobNumberListView.Refresh()
        Return
    End Sub

    ''' <summary>
    ''' Clears the previous selection first. index must be a valid row.
    ''' </summary>
    Public Sub selectRow(ByVal lv As ListView, ByVal index As Integer)
        lv.SelectedItems.Clear()
        lv.Items.Item(index).Selected = True
        lv.Items.Item(index).Focused = True
        lv.Focus()

        Return
    End Sub

    ''' <summary>
    ''' Deletes the selected codes from the store, not from the ListView, and returns False when
    ''' nothing is selected. The ListView order must match the store order, because row indexes are
    ''' passed straight to removeItem.
    ''' </summary>
    Public Function deleteSelectedRows(ByVal lv As ListView) As Boolean
        With lv.SelectedIndices
            If lv.SelectedIndices Is Nothing Or .Count = 0 Then
                Return False
            End If

            Dim numberSelected As Integer = .Count
            ' This takes the last entry of SelectedIndices as the largest, so it assumes the
            ' indexes are in ascending order.
            Dim largestIndex As Integer = .Item(.Count - 1)

            Dim columnName As String = CType(listViewToColumnName.Item(lv), String)

            Dim i As Integer
            ' Removes from the highest index down, so that each removal does not shift the indexes
            ' still waiting to be removed.
            For i = .Count - 1 To 0 Step -1
                dsKnownRecordItems.KnownItems.removeItem(columnName, .Item(i))
            Next

            ' Select a new row
            ' Either the one with the same index as the largest index deleted
            ' or the one before it if the list is shorter now
            Dim indexToSelect As Integer = largestIndex - numberSelected + 1
            Dim numItems As Integer = dsKnownRecordItems.KnownItems.itemCount(columnName)
            If (indexToSelect < numItems) And (indexToSelect >= 0) Then
                selectRow(lv, indexToSelect)
            ElseIf numItems > 0 Then
                selectRow(lv, numItems - 1)
            End If

            dsFileUtil.autosave()

            Return True
        End With
    End Function

    Public Sub deselectRow(ByVal lv As ListView, ByVal index As Integer)
        lv.Items.Item(index).Selected = False

        Return
    End Sub

    Public Sub listViewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles feeCodeListView.KeyDown, employeeListView.KeyDown, jobNumberListView.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
            deleteSelectedRows(CType(sender, ListView))
        Else
            e.Handled = False
        End If
    End Sub

    Public Sub itemEdited(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles feeCodeListView.AfterLabelEdit, employeeListView.AfterLabelEdit, jobNumberListView.AfterLabelEdit
        ' In VB an empty string compares equal to Nothing, so both a cancelled edit and an empty
        ' label are ignored.
        If e.Label <> Nothing Then
            Dim newLabel As String = e.Label
            Dim columnName As String = CType(listViewToColumnName.Item(sender), String)
            ' e.Item is a row index used directly as the store index. The shared record item is
            ' changed in place, so every timesheet entry that uses it shows the new code.
            dsKnownRecordItems.KnownItems.replaceItem(columnName, e.Item, newLabel)

            ' We want to hard refresh the timesheet data grid, so lets force that here
            Timesheet.timesheetWindow.hardRefreshTimeSheetDataGrid()
            ' Keeps this dialog in front after the timesheet refresh.
            Me.BringToFront()

            ' Mark things as dirty
            dsTimeSheet.sharedTimeSheet().setDirty(True)
            dsTimerArray.TimerArray.dirty = True
            dsPreferences.Prefs().dirty = True

            dsFileUtil.autosave()
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 unless exactly one row is selected.
    ''' </summary>
    Public Default ReadOnly Property selectedRow(ByVal lv As ListView) As Integer
        Get
            With lv.SelectedIndices
                If .Count = 1 Then
                    Return .Item(0)
                End If
            End With
            Return -1
        End Get
    End Property

    Public Function numberOfSelectedRows(ByVal lv As ListView) As Integer
        Return lv.SelectedItems.Count
    End Function

    Public ReadOnly Property selectedRows(ByVal lv As ListView) As Integer()
        Get
            Dim myEnum As System.Collections.IEnumerator
            myEnum = lv.SelectedIndices.GetEnumerator
            Dim count As Integer
            count = lv.SelectedIndices.Count
            ' With no selection count is 0, so this yields an empty array.
            Dim toReturn(count - 1) As Integer
            Dim index As Integer = 0

            For index = 0 To count - 1
                myEnum.MoveNext()
                toReturn(index) = CType(myEnum.Current, Integer)
            Next

            Return toReturn
        End Get
    End Property

    Private Sub deletedSelectedFeeCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deletedSelectedFeeCodes.Click
        deleteSelectedRows(feeCodeListView)
    End Sub

    Private Sub deleteSelectedEmployeeCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteSelectedEmployeeCodes.Click
        deleteSelectedRows(employeeListView)
    End Sub

    Private Sub deleteSelectedJobNumberCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteSelectedJobNumberCodes.Click
        deleteSelectedRows(jobNumberListView)
    End Sub

    ''' <summary>
    ''' These strings must match the column names mapped in Load.
    ''' </summary>
    Private Sub addNewCodesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addNewJobNumbersButton.Click, addNewFeeCodesButton.Click, addNewEmployeesButton.Click
        Dim dataTypeString As String
        If (sender.Equals(addNewFeeCodesButton)) Then
            dataTypeString = "fee code"
        ElseIf (sender.Equals(addNewEmployeesButton)) Then
            dataTypeString = "employee"
        ElseIf (sender.Equals(addNewJobNumbersButton)) Then
            dataTypeString = "job number"
        End If

        BillCodeAdder.addCodesForFieldName(dataTypeString)
        dsPreferences.Prefs().dirty = True
        dsFileUtil.autosave()
    End Sub

    ''' <summary>
    ''' Starts an in-place edit of the focused row. The result is handled by itemEdited.
    ''' </summary>
    Private Sub itemDoubleClicked(ByVal sender As Object, ByVal e As EventArgs) Handles jobNumberListView.DoubleClick, employeeListView.DoubleClick, feeCodeListView.DoubleClick
        Dim lv As ListView = CType(sender, ListView)
        With lv
            .FocusedItem.BeginEdit()
        End With
    End Sub

#End Region

#End Region
End Class
End Namespace
