Imports Avalara.AvaTax.RestClient

''' <summary>
''' Computing, committing and refreshing the chosen documents through AvalaraOperations, as the
''' main window calls it.
''' </summary>
Public Class ComputeTests
    Inherits Fixture

    ''' <summary>
    ''' The TransactionModels produced by ComputeTaxes are kept here and handed to CommitTaxes. Each
    ''' test gets a new instance, so the list starts empty in every test.
    ''' </summary>
    Private ReadOnly Results As New List(Of TransactionModel)

    ''' <summary>
    ''' Documents() maps each reference to its selectable document, and Choose marks each one. An
    ''' unknown reference throws from the dictionary lookup. The result is ComputeTaxes' summary
    ''' message.
    ''' </summary>
    Private Function Compute(ParamArray References As String()) As String
        Dim found As Dictionary(Of String, TransactionModel) = Documents()
        For Each reference As String In References
            Choose(found(reference))
        Next
        Return AvalaraOperations.ComputeTaxes(Results)
    End Function

    <Fact>
    Public Sub ComputesTheSeedsTaxesAndWritesThemIntoSage50()
        ' Document codes are customer:reference. 1001 goes from 160 pretax to 170.88 with 10.88
        ' tax, 1002 from 220 to 228 with 8 tax, and the credit memo from -40 to -42.9 with -2.9
        ' tax.
        Assert.Equal("3 of 3 transactions computed", Compute("1001", "1002", "CM-1001"))
        Assert.Equal({"ALDER:1001", "BIRCH:1002", "ALDER:CM-1001"}, Results.Select(Function(r) r.code).ToArray)
        Assert.Equal({10.88, 8.0, -2.9}, gblTransactions.Select(Function(t) Math.Round(t.Tax, 2)).ToArray)
        Assert.Equal({170.88, 228.0, -42.9}, gblTransactions.Select(Function(t) Math.Round(t.Amount, 2)).ToArray)
        Assert.Equal({"Saved", "Saved", "Saved"}, gblTransactions.Select(Function(t) t.MyStatus).ToArray)
        ' The header Amount in JrnlHdr.dat is rewritten to the tax-inclusive total.
        Assert.Equal("170.88", Field("JrnlHdr.dat", "NRecord", "101", "Amount"))
        Assert.Equal("-42.9", Field("JrnlHdr.dat", "NRecord", "104", "Amount"))
        ' 1002 had no tax row; one is inserted with the new tax.
        Dim taxRow() As String = File.ReadAllLines(Path.Combine(Company, "JrnlRow.dat")).Single(Function(l) l.StartsWith("102" & vbTab & "3" & vbTab)).Split(ControlChars.Tab)
        Assert.Equal({"5", "-8"}, {taxRow(3), taxRow(6)})
        ' The ledger stays in balance: each account's Activity is its Debit plus its (negative) Credit.
        For Each account As String In {"1", "2", "3", "4"}
            Assert.Equal(CDec(Field("Chart.dat", "Index", account, "Debit(38)")) + CDec(Field("Chart.dat", "Index", account, "Credit(38)")),
                         CDec(Field("Chart.dat", "Index", account, "Activity(38)")))
        Next
    End Sub

    <Fact>
    Public Sub CommitsTheSavedOnes()
        ' SO-2001 is an order and stays Temporary, so CommitTaxes commits only the one Saved
        ' invoice. Hence "1 transactions committed".
        Compute("1001", "SO-2001")
        Assert.Equal({"Saved", "Temporary"}, gblTransactions.Select(Function(t) t.MyStatus).ToArray)
        Assert.Equal("1 transactions committed", AvalaraOperations.CommitTaxes(Results))
        Assert.Equal({"Committed", "Temporary"}, gblTransactions.Select(Function(t) t.MyStatus).ToArray)
        Assert.Equal(DocumentStatus.Committed, Results(0).status)
        ' The committed entry keeps its lines for the detail view.
        Assert.Equal(3, Results(0).lines.Count)
    End Sub

    <Fact>
    Public Sub OrdersAreComputedButNotKept()
        ' The order's tax is still computed (3.2). RestID stays "0", and the service holds no
        ' document for it.
        Compute("SO-2001")
        Assert.Equal(3.2, Math.Round(gblTransactions(0).Tax, 2))
        Assert.Equal("0", gblTransactions(0).RestID)
        Assert.Empty(gblLocalClient.ListTransactionsByCompany("HARBORLANE", "", "", 0, 0, Nothing).value)
    End Sub

    <Fact>
    Public Sub ExemptingEntityUseCodeGivesNoTax()
        ' The customer table is replaced by one entry giving ALDER use code "E". The record count
        ' is set alongside so that it agrees with the new array.
        gblCustomers = {New CustomerEntityUseCode With {.CustomerID = "ALDER", .EntityUseCode = "E"}}
        gblNumberOfCustomerRecords = 1
        Compute("1001")
        Assert.Equal(0.0, gblTransactions(0).Tax)
        ' With no tax, the header amount stays at its 160 pretax value.
        Assert.Equal("160", Field("JrnlHdr.dat", "NRecord", "101", "Amount"))
    End Sub

    <Fact>
    Public Sub RefreshShowsWhatTheServiceNowHolds()
        Compute("1001", "1002")
        ' DocVoided shows up as Cancelled and DocDeleted as Deleted. gblIgnoreError4 keeps the
        ' refresh from raising the error 4 screen for the deleted one.
        gblLocalClient.VoidTransaction("HARBORLANE", "ALDER:1001", DocumentType.SalesInvoice, New VoidTransactionModel With {.code = VoidReasonCode.DocVoided})
        gblLocalClient.VoidTransaction("HARBORLANE", "BIRCH:1002", DocumentType.SalesInvoice, New VoidTransactionModel With {.code = VoidReasonCode.DocDeleted})
        gblIgnoreError4 = True
        AvalaraOperations.UpdateDisplayedTransactions()
        Assert.Equal({"Cancelled", "Deleted"}, gblTransactions.Select(Function(t) t.MyStatus).ToArray)
    End Sub

    <Fact>
    Public Sub SelectingAgainMarksSavedAndChangedDocuments()
        Compute("1001", "1002")
        Dim lines() As String = File.ReadAllLines(Path.Combine(Company, "JrnlHdr.dat"))
        ' Only the header line of record 102 has its 228 amount changed to 230. This makes it
        ' differ from what was computed.
        File.WriteAllLines(Path.Combine(Company, "JrnlHdr.dat"), lines.Select(Function(l) If(l.StartsWith("102" & vbTab), l.Replace(vbTab & "228" & vbTab, vbTab & "230" & vbTab), l)))
        Dim statuses As New Dictionary(Of String, String)
        ClosingDialogs(Sub()
                           Dim selecting As New FrmSelectTransaction
                           selecting.Show()
                           For Each row As ListViewItem In selecting.lvTransactions.Items
                               ' Column 2 holds the reference and column 6 the status. An
                               ' uncomputed invoice shows New, a changed one Changed, and an order
                               ' "Calculate only".
                               statuses(row.SubItems(2).Text) = row.SubItems(6).Text
                           Next
                           selecting.Close()
                       End Sub)
        Assert.Equal("Saved", statuses("1001"))
        Assert.Equal("Changed", statuses("1002"))
        Assert.Equal("New", statuses("RC-501"))
        Assert.Equal("Calculate only", statuses("SO-2001"))
    End Sub

    <Fact>
    Public Sub ClickingAColumnSortsAmountsAsNumbersAndNamesAsText()
        Dim sorted As New List(Of String)
        ClosingDialogs(Sub()
                           Dim selecting As New FrmSelectTransaction
                           selecting.Show()
                           For Each column As Integer In {4, 4, 3}
                               ' OnColumnClick is protected, so reflection raises it the way a
                               ' header click would. Clicking column 4 twice sorts ascending and
                               ' then descending.
                               GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(selecting.lvTransactions, {New ColumnClickEventArgs(column)})
                               sorted.Add(String.Join("|", selecting.lvTransactions.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(column).Text)))
                           Next
                           selecting.Close()
                       End Sub)
        ' The numeric sort puts -43.00 first and 60.00 before 150.00. A text sort would put 150.00
        ' before 60.00.
        Assert.Equal("-43.00|60.00|75.00|80.00|90.00|150.00|165.00|200.00|220.00", sorted(0))
        Assert.Equal("220.00|200.00|165.00|150.00|90.00|80.00|75.00|60.00|-43.00", sorted(1))
        ' Customers appear on several documents, so Distinct reduces the sorted name column to one
        ' entry per customer.
        Assert.Equal({"Alder Home & Garden", "Birch Street Cafe", "Cedar Valley Nursery", "Dogwood Landscaping"}, sorted(2).Split("|"c).Distinct.ToArray)
    End Sub

End Class
