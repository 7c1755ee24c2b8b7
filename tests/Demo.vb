''' <summary>
''' Starts the program as its start does, unlicensed, without showing the Time Sheet (its Load
''' would open the Authorization window), and puts the demo time sheet back.
''' </summary>
Friend Module Demo
    Friend Function start() As Timesheet
        Dim window As Timesheet = Timesheet.timesheetWindow
        dsTimerWindow.stopwatchWindow.Show()
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        ts.setSortByWithoutUndoRegistration("date")
        ts.clearWithoutUndoRegistration()
        dsFileUtil.loadTable()
        ts.undoManager.discardAllEdits()
        Return window
    End Function

    Friend Function descriptions() As String()
        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        Dim result(ts.size() - 1) As String
        For i As Integer = 0 To ts.size() - 1
            result(i) = ts.getCell(i, "description").toStringDS
        Next
        Return result
    End Function
End Module
