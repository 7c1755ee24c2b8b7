''' <summary>
''' Drives the bill code manager over the shared known codes. Its three list views mirror the fee
''' code, employee and job number lists. Adding, deleting, renaming, clearing and reimporting codes
''' must show up in those views, in the stopwatch window's combo boxes, in the time sheet entries
''' and in the exported XML. Each test goes through manager, which restarts the demo state and shows
''' the manager before fetching its shared instance.
''' </summary>
Public Class BillCodeTests
    Private Shared Function manager() As BillCodeManager
        Demo.start()
        BillCodeManager.showBillCodeManager()
        Return BillCodeManager.sharedBillCodeManager()
    End Function

    ''' <summary>
    ''' Item texts of a list view in display order, for comparing with the known code lists.
    ''' </summary>
    Private Shared Function texts(ByVal lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text).ToArray()
    End Function

    <Fact>
    Public Sub TheThreeListsShowTheKnownCodes()
        Dim bcm As BillCodeManager = manager()

        Assert.Equal(dsKnownRecordItems.KnownItems.feeCodeStrings.Cast(Of String)().ToArray(), texts(bcm.feeCodeListView))
        Assert.Equal(dsKnownRecordItems.KnownItems.employeeStrings.Cast(Of String)().ToArray(), texts(bcm.employeeListView))
        Assert.Contains("ZENITH", texts(bcm.jobNumberListView))
    End Sub

    <Fact>
    Public Sub AddCodesAddsOneCodeALineToTheListsAndBoxes()
        Dim bcm As BillCodeManager = manager()
        Dim adder As BillCodeAdder = BillCodeAdder.sharedInstance()
        ' The adder's target list is set through its private fieldName field; "fee code" sends the
        ' new codes to the fee code list.
        GetType(BillCodeAdder).GetField("fieldName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(adder, "fee code")
        adder.Show()
        ' One code per line, so the CRLF yields the two codes CN and TR.
        adder.codesTextBox.Text = "CN" & vbCrLf & "TR"

        adder.AddCodesButton.PerformClick()

        Assert.Contains("CN", texts(bcm.feeCodeListView))
        Assert.Contains("TR", texts(bcm.feeCodeListView))
        Assert.Contains("TR", dsTimerWindow.stopwatchWindow.feeEdit.Items.Cast(Of String)())
        adder.Hide()
    End Sub

    <Fact>
    Public Sub DeleteSelectedRemovesTheCodeAndSelectsTheNextOrNothingWithoutASelection()
        Dim bcm As BillCodeManager = manager()
        Dim lv As ListView = bcm.jobNumberListView
        ' getJobNumber registers BETA if it is missing, and the test relies on it sitting at row
        ' 1. With no row selected yet, deleteSelectedRows returns False.
        dsKnownRecordItems.KnownItems.getJobNumber("BETA")
        Assert.False(bcm.deleteSelectedRows(lv))

        bcm.selectRow(lv, 1)
        Assert.True(bcm.deleteSelectedRows(lv))

        Assert.DoesNotContain("BETA", texts(lv))
        Assert.DoesNotContain("BETA", dsKnownRecordItems.KnownItems.jobNumberStrings.Cast(Of String)())
        Assert.DoesNotContain("BETA", dsTimerWindow.stopwatchWindow.jobEdit.Items.Cast(Of String)())
        ' The row that followed BETA moves up into index 1 and is selected, and the list view and
        ' the known list keep the same order.
        Assert.Equal(1, bcm.selectedRow(lv))
        Assert.Equal(texts(lv), dsKnownRecordItems.KnownItems.jobNumberStrings.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub EditingACodeInPlaceChangesEveryEntryUsingIt()
        Dim bcm As BillCodeManager = manager()
        Dim index As Integer = dsKnownRecordItems.KnownItems.jobNumberStrings.IndexOf("ACME")

        ' The label-edit handler gets the code's index in the known list, which works because the
        ' list view shows that list in the same order.
        bcm.itemEdited(bcm.jobNumberListView, New LabelEditEventArgs(index, "ACME2"))

        Dim ts As dsTimeSheet = dsTimeSheet.sharedTimeSheet
        ' Both demo entries that used ACME now read ACME2, and so do the stopwatch job box and the
        ' exported XML.
        Assert.Equal("ACME2", ts.getCell(0, "job number").toStringDS)
        Assert.Equal("ACME2", ts.getCell(1, "job number").toStringDS)
        Assert.Contains("ACME2", dsTimerWindow.stopwatchWindow.jobEdit.Items.Cast(Of String)())
        Assert.DoesNotContain("ACME", dsTimerWindow.stopwatchWindow.jobEdit.Items.Cast(Of String)())
        Assert.Contains("<code>ACME2</code>", dsKnownRecordItems.KnownItems.toXML().ToString())
        Assert.DoesNotContain("<code>ACME</code>", dsKnownRecordItems.KnownItems.toXML().ToString())
        ' Renaming back restores ACME for later tests.
        bcm.itemEdited(bcm.jobNumberListView, New LabelEditEventArgs(index, "ACME"))
    End Sub

    <Fact>
    Public Sub ClearAllEmptiesEveryListAndExportedCodesImportBack()
        Dim bcm As BillCodeManager = manager()
        Dim known As dsKnownRecordItems = dsKnownRecordItems.KnownItems
        Dim exported As String = known.toXML().ToString()
        Dim fees As String() = known.feeCodeStrings.Cast(Of String)().ToArray()

        ' clear empties all three known lists, and the change reaches every list view and the
        ' stopwatch fee box.
        known.clear()
        Assert.Empty(bcm.feeCodeListView.Items)
        Assert.Empty(bcm.employeeListView.Items)
        Assert.Empty(bcm.jobNumberListView.Items)
        Assert.Empty(dsTimerWindow.stopwatchWindow.feeEdit.Items)

        ' initWithXML rebuilds the lists from the earlier export in their original order.
        known.initWithXML(exported)
        Assert.Equal(fees, texts(bcm.feeCodeListView))
        Assert.Equal(fees, known.feeCodeStrings.Cast(Of String)().ToArray())
    End Sub
End Class
