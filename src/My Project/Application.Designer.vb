Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The Time Sheet is the main form; its constructor loads the authorization, preferences
        ''' and time sheet, and its Load shows the Authorization window and then the stopwatch.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.StopWatchPlus.EvteRia.StopWatchPlus.Timesheet.timesheetWindow
        End Sub
    End Class
End Namespace
