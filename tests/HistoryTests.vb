Imports Avalara.AvaTax.RestClient

''' <summary>
''' The server history, customer tax codes and event log screens, through the forms' own code.
''' </summary>
Public Class HistoryTests
    Inherits Fixture

    ''' <summary>
    ''' Computes and commits documents, then opens the server history and clicks its button with
    ''' the given rows selected; returns the rows' statuses afterwards, by invoice.
    ''' </summary>
    Private Function InHistory(Click As Func(Of frmShowServerRecords, Button), ParamArray Selected As String()) As Dictionary(Of String, String)
        ' Documents keys each open-period document by the reference part of its code. The three
        ' chosen documents go into gblTransactions, which ComputeTaxes and CommitTaxes then work
        ' through.
        Dim found As Dictionary(Of String, TransactionModel) = Documents()
        Choose(found("1001"))
        Choose(found("1002"))
        Choose(found("RC-501"))
        Dim results As New List(Of TransactionModel)
        AvalaraOperations.ComputeTaxes(results)
        AvalaraOperations.CommitTaxes(results)
        Dim statuses As New Dictionary(Of String, String)
        Dim history As New frmShowServerRecords
        history.Show()
        ' Column 3 holds the invoice reference, and only rows whose reference was passed in are
        ' selected before the button is clicked.
        For Each row As ListViewItem In history.lvTransactions.Items
            row.Selected = Selected.Contains(row.SubItems(3).Text)
        Next
        ' The callback runs before its button is clicked, so a callback can act on the open form
        ' first, as the address test does.
        Click(history).PerformClick()
        For Each row As ListViewItem In history.lvTransactions.Items
            ' Statuses are read from column 4 after the click, keyed by reference, so a row that
            ' has disappeared simply has no key.
            statuses(row.SubItems(3).Text) = row.SubItems(4).Text
        Next
        history.Close()
        Return statuses
    End Function

    <Fact>
    Public Sub VoidSelectedCancelsOnlyTheSelectedTransaction()
        ' Only the selected invoice changes status, while the other committed one stays committed.
        Dim statuses As Dictionary(Of String, String) = InHistory(Function(h) h.btnVoidSelected, "1002")
        Assert.Equal("Committed", statuses("1001"))
        Assert.Equal("Cancelled", statuses("1002"))
    End Sub

    <Fact>
    Public Sub AddressesAreThoseOfTheSelectedRowInTheSortedList()
        Dim shown As New List(Of String)
        ' The address dialog is opened and closed inside the callback, and its text is captured
        ' there. The callback then hands back the Close button, so the helper's own click does
        ' nothing more.
        InHistory(Function(h)
                      shown = ClosingDialogs(Sub() h.btnAddresses.PerformClick())
                      Return h.btnClose
                  End Function, "1001")
        ' Exactly one dialog is shown, and it carries the ship-to city of the selected invoice,
        ' not that of whichever row sorts first.
        Assert.Contains("Fresno", Assert.Single(shown))
    End Sub

    <Fact>
    Public Sub DeleteSelectedUncommitsThenVoids()
        ' Outside development mode the selected row is kept and marked Cancelled.
        Assert.Equal("Cancelled", InHistory(Function(h) h.btnDeleteSelected, "1001")("1001"))
        ' In development mode the service is asked to delete it, and it is no longer listed.
        gblDevelopmentMode = True
        Assert.False(InHistory(Function(h) h.btnDeleteSelected, "1001").ContainsKey("1001"))
    End Sub

    <Fact>
    Public Sub TransactionsNoLongerInSage50AreRed()
        ' This server-side document uses a record number and reference that the company data does
        ' not hold, so the history cannot match it to any Sage 50 transaction.
        Documents()
        gblLocalClient.CreateTransaction("", New CreateTransactionModel With {.code = "ALDER:9999", .companyCode = "HARBORLANE", .type = DocumentType.SalesInvoice,
            .date = New Date(2026, 12, 2), .referenceCode = "999:1:Sales Invoice", .addresses = New AddressesModel With {.shipTo = New AddressLocationInfo With {.region = "CA"}}})
        Dim history As New frmShowServerRecords
        history.Show()
        ' The unmatched row is drawn in red, and the status label explains the colour.
        Assert.Equal(Drawing.Color.Red, history.lvTransactions.Items(0).ForeColor)
        Assert.Equal("Transactions in RED have been deleted from Sage50 Accounting data.", history.lblStatus.Text)
        history.Close()
    End Sub

    <Fact>
    Public Sub CheckedAddressesGetTheChosenTaxCode()
        Dim codes As New List(Of String)
        Dim form As New frmSetTaxcodes
        form.Show()
        For Each row As ListViewItem In form.lvTaxCodes.Items
            ' Column 1 holds the address name. Only the two named rows are checked, which leaves a
            ' similarly named address unchecked as a control.
            row.Checked = (row.SubItems(1).Text = "Dogwood Landscaping" OrElse row.SubItems(1).Text = "Birch Street Cafe Annex")
        Next
        form.cbTaxCodes.Text = "CA-STATE"
        form.btnChangeTaxCodes.PerformClick()
        ' Column 6 holds each address's tax code after the change. The unchecked row keeps AVATAX,
        ' and the new code is also written to Address.dat.
        For Each row As ListViewItem In form.lvTaxCodes.Items
            codes.Add(row.SubItems(1).Text & "=" & row.SubItems(6).Text)
        Next
        form.Close()
        Assert.Contains("Birch Street Cafe Annex=CA-STATE", codes)
        Assert.Contains("Dogwood Landscaping=CA-STATE", codes)
        Assert.Contains("Birch Street Cafe=AVATAX", codes)
        Assert.Equal("CA-STATE", Field("Address.dat", "Name", "Birch Street Cafe Annex", "TaxCode"))
    End Sub

    <Fact>
    Public Sub SetTaxCodesOpensWithNoAddressesAndReportsAChangeItCouldNotWrite()
        Dim addresses As String = Path.Combine(Company, "Address.dat")
        Dim lines() As String = File.ReadAllLines(addresses)
        ' Keeping only the header line leaves the file with no records, so the form must open with
        ' an empty list. The original lines are put back afterwards.
        File.WriteAllLines(addresses, lines.Take(1))
        Dim form As New frmSetTaxcodes
        form.Show()
        Assert.Empty(form.lvTaxCodes.Items)
        form.Close()
        File.WriteAllLines(addresses, lines)
        form = New frmSetTaxcodes
        form.Show()
        form.lvTaxCodes.Items(0).Checked = True
        form.cbTaxCodes.Text = "CA-STATE"
        ' With the company folder out of reach, both the change and the reload after it say so.
        gblSage50CompanyPath = Path.Combine(Folder, "Unreachable")
        ' Two messages are expected, one from the failed write and one from the reload that
        ' follows it, and the row keeps its old code.
        Assert.Equal(2, ClosingDialogs(Sub() form.btnChangeTaxCodes.PerformClick()).Count)
        Assert.Equal("AVATAX", form.lvTaxCodes.Items(0).SubItems(6).Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub EventLogListsTheCallsMadeAndClears()
        ' Ping writes a call entry and a returned entry. Only fixed prefixes are compared (4
        ' characters for the first row, 16 for the second) because the rest of each text can vary.
        gblEventLogging = True
        gblLocalEventLog = New AvaTax_for_Sage_50.EventLog(Company, gblEventLogName)
        gblLocalClient.Ping()
        Dim log As New FrmEventLog
        log.Show()
        Assert.Equal({"Ping", "Ping returned in"}, log.ListView_EventLog.Items.Cast(Of ListViewItem).Select(Function(i) Left(i.SubItems(3).Text, If(i.Index = 0, 4, 16))).ToArray)
        ' Clearing empties both the list on screen and the log's own entries.
        log.Button_ClearLog.PerformClick()
        Assert.Empty(log.ListView_EventLog.Items)
        Assert.Empty(gblLocalEventLog.Entries.Cast(Of Object))
        log.Close()
        gblEventLogging = False
        gblLocalEventLog = Nothing
    End Sub

    <Fact>
    Public Sub EventLogShowsEachEntryOnceHoweverOftenItIsOpened()
        ' Entries are written straight to the log. Opening the form three times must list the same
        ' three entries each time, so the rows are not added again on later loads.
        gblLocalEventLog = New AvaTax_for_Sage_50.EventLog(Company, gblEventLogName)
        For Each message As String In {"first", "second", "third"}
            gblLocalEventLog.WriteEntry(message)
        Next
        For opening As Integer = 1 To 3
            Dim log As New FrmEventLog
            log.Show()
            Assert.Equal({"first", "second", "third"}, log.ListView_EventLog.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray)
            log.Close()
        Next
        gblLocalEventLog = Nothing
    End Sub

End Class
