Imports Avalara.AvaTax.RestClient

''' <summary>
''' Reading and writing the sample company through AccountingSoftwareRoutines, as the program calls
''' it.
''' </summary>
Public Class SageDataTests
    Inherits Fixture

    <Fact>
    Public Sub ListsEachAvaTaxDocumentOfTheOpenPeriodOnce()
        ' Each referenceCode reads record number, customer index and document type, separated by
        ' colons, which is the order in which Choose splits it. Each code is the customer id and
        ' the reference.
        Dim found As Dictionary(Of String, TransactionModel) = Documents()
        ' Not listed: 1000 (another tax code), RC-502 (a payment, not a prepayment), 0998 (November).
        Assert.Equal({"1001", "1002", "1003", "1004", "CM-1001", "SO-2001", "PR-4001", "Q-3001", "RC-501"}, found.Keys.ToArray)
        Assert.Equal("111:2:Sales from Proposal", found("1004").referenceCode)
        Assert.Equal("112:3:Proposal", found("PR-4001").referenceCode)
        Assert.Equal("101:1:Sales Invoice", found("1001").referenceCode)
        Assert.Equal("104:1:Sales Credit Memo", found("CM-1001").referenceCode)
        Assert.Equal(DocumentType.ReturnInvoice, found("CM-1001").type)
        Assert.Equal("105:2:Sales Order", found("SO-2001").referenceCode)
        Assert.Equal(DocumentType.SalesOrder, found("Q-3001").type)
        Assert.Equal("107:1:Receipt", found("RC-501").referenceCode)
        Assert.Equal("ALDER:1001", found("1001").code)
        ' The totals of 165 and 5 are the starting values that the update tests change. A credit
        ' memo carries negative tax and is reported as a return.
        Assert.Equal(165D, found("1001").totalAmount.Value)
        Assert.Equal(5D, found("1001").totalTax.Value)
        Assert.Equal(-3D, found("CM-1001").totalTax.Value)
        ' A posted document and a temporary one map to different statuses.
        Assert.Equal(DocumentStatus.Posted, found("1001").status)
        Assert.Equal(DocumentStatus.Temporary, found("1003").status)
        Assert.Equal("RS-77821", found("1003").exemptNo)
        Assert.Equal("RKIM", found("1001").salespersonCode)
        Assert.Equal("Birch Street Cafe", ASR.GetCustomerName(2))
    End Sub

    <Fact>
    Public Sub TypeFilterAndDateRangeNarrowTheList()
        Dim start, finish As Date
        ' The open period's first and last days bound the list used by the other tests.
        GetDateRange(start, finish)
        Assert.Equal(New Date(2026, 12, 1), start)
        Assert.Equal(New Date(2026, 12, 31), finish)
        ' A type filter narrows the list to documents of that type. A range that reaches into the
        ' period before also brings in 0998.
        Assert.Equal({"ALDER:CM-1001"}, ASR.GetTransactions(start, finish, "Sales Credit Memo").Select(Function(t) t.code).ToArray)
        Assert.Equal({"DOGWOOD:Q-3001"}, ASR.GetTransactions(start, finish, "Quote").Select(Function(t) t.code).ToArray)
        Assert.Equal({"ALDER:0998", "ALDER:1001", "BIRCH:1002"},
                     ASR.GetTransactions(New Date(2026, 11, 15), New Date(2026, 12, 5), "Sales Invoice").Select(Function(t) t.code).ToArray)
    End Sub

    <Fact>
    Public Sub DocumentWithoutReferenceGetsTheNextUnusedInvoiceNumberOnce()
        ' The first listing hands out the number and writes it into both the journal header and
        ' the stored next number.
        Documents()
        ' The stored next number is 1001; 1002 is taken, so 1003 is given and kept.
        Assert.Equal("1003", Field("JrnlHdr.dat", "NRecord", "103", "Reference"))
        Assert.Equal("1003", Field("General.dat", "RecordType", "1", "NextInvoiceNumber"))
        ' A second listing finds 1003 already in use and leaves the stored number unchanged, so
        ' the number is given only once.
        Assert.True(Documents().ContainsKey("1003"))
        Assert.Equal("1003", Field("General.dat", "RecordType", "1", "NextInvoiceNumber"))
        ' Incrementing keeps the prefix and the zero-padded width, so 0099 becomes 0100.
        Assert.Equal("INV-0100", PawCom2.PublicDefinitions.IncrementNumber("INV-0099"))
    End Sub

    <Fact>
    Public Sub LinesAndAddressesComeWithPositiveAmountsAndTheirCodes()
        ' Record 101 has three lines. The third has no item and carries its own code, and every
        ' amount is positive.
        Dim lines As List(Of LineItemModel) = ASR.GetTransactionLines(101)
        Assert.Equal({"TROWEL", "SOIL-20", ""}, lines.Select(Function(l) l.itemCode).ToArray)
        Assert.Equal({100D, 50D, 10D}, lines.Select(Function(l) l.amount).ToArray)
        Assert.Equal({2D, 1D, 1D}, lines.Select(Function(l) l.quantity).ToArray)
        Assert.Equal({"O0000000", "O0000000", "FR"}, lines.Select(Function(l) l.taxCode).ToArray)
        ' A line with no item takes no code from the item of the line before it.
        gblItemTaxCodes = {New ItemTaxCode With {.ItemID = "TROWEL", .TaxCode = "NT"}}
        gblNumberOfItemTaxCodeRecords = 1
        Dim rows As String = Path.Combine(Company, "JrnlRow.dat")
        ' The edit changes one field of a row of record 101, after which the trowel line takes NT
        ' from gblItemTaxCodes while the line with no item still keeps FR.
        File.WriteAllText(rows, File.ReadAllText(rows).Replace("-1" & vbTab & "2" & vbTab & "2" & vbTab, "-1" & vbTab & "2" & vbTab & "0" & vbTab))
        Assert.Equal({"NT", "O0000000", "FR"}, ASR.GetTransactionLines(101).Select(Function(l) l.taxCode).ToArray)
        ' A credit memo's rows hold debits, so its amounts come out negative for a return.
        Dim returned As LineItemModel = ASR.GetTransactionLines(104).Single
        Assert.Equal(-40D, returned.amount)
        Assert.Equal(1D, returned.quantity)
        ' The ship-from address comes from the company itself, and the ship-to address from the
        ' document's record.
        Assert.Equal("Seattle", ASR.GetShipFromAddress().city)
        Assert.Equal("Fresno", ASR.GetShipToAddress(101).city)
        ' An empty ship-to falls back to the customer's bill-to address.
        Assert.Equal("Tacoma", ASR.GetShipToAddress(103).city)
    End Sub

    <Fact>
    Public Sub UpdateSage50TaxRewritesTheTaxAndEveryTotalByTheChange()
        ' GetAmountAndTax loads the starting total of 165 and tax of 5. With the new tax of 7.25
        ' the amount becomes 165 + 7.25 - 5 = 167.25, a change of 2.25.
        gblSelectedTransaction = Choose(Documents()("1001"))
        ASR.GetAmountAndTax()
        gblTotalOriginalTax = gblTotalTax
        gblTotalTax = 7.25
        gblSelectedTransaction.Amount = gblTotalAmount + gblTotalTax - gblTotalOriginalTax
        ASR.UpdateSage50Tax()
        Assert.Equal("167.25", Field("JrnlHdr.dat", "NRecord", "101", "Amount"))
        Dim rows() As String = File.ReadAllLines(Path.Combine(Company, "JrnlRow.dat")).Where(Function(l) l.StartsWith("101" & vbTab)).ToArray
        ' The first row of the record takes the new total, and the tax row is stored as a negative
        ' credit of -7.25.
        Assert.StartsWith("101" & vbTab & "0" & vbTab & "3" & vbTab & "0" & vbTab & "0" & vbTab & "2026-12-03" & vbTab & "167.25", rows(0))
        Assert.StartsWith("101" & vbTab & "4" & vbTab & "3" & vbTab & "5" & vbTab & "0" & vbTab & "2026-12-03" & vbTab & "-7.25", rows(4))
        ' The ledger and customer figures move by the same 2.25, for example the customer balance
        ' ends at 1252.25.
        Assert.Equal("1552.25", Field("Chart.dat", "Index", "1", "Debit(38)"))
        Assert.Equal("-7.25", Field("Chart.dat", "Index", "4", "Credit(38)"))
        Assert.Equal("167.25", Field("Customer.dat", "Index", "1", "Sales(38)"))
        Assert.Equal("1252.25", Field("Customer.dat", "Index", "1", "CurrentBalance"))
    End Sub

    <Fact>
    Public Sub UpdateOfACreditMemoAppliedToAnInvoiceKeepsToTheMemosLedgerSide()
        Dim rows As String = Path.Combine(Company, "JrnlRow.dat")
        ' The edit puts 101 in a field of the memo's row that held 0, so the memo is applied to
        ' invoice 101.
        File.WriteAllText(rows, File.ReadAllText(rows).Replace("2026-12-10" & vbTab & "3" & vbTab & "3" & vbTab & "0" & vbTab & "4" & vbTab & "0" & vbTab & "0",
                                                               "2026-12-10" & vbTab & "3" & vbTab & "3" & vbTab & "0" & vbTab & "4" & vbTab & "0" & vbTab & "101"))
        gblSelectedTransaction = Choose(Documents()("CM-1001"))
        ASR.GetAmountAndTax()
        gblTotalOriginalTax = gblTotalTax
        ' The memo's tax goes from -3 to -4 and its amount to -44. The applied invoice keeps its
        ' PaidOnInvoice value of 1.
        gblTotalTax = -4
        gblSelectedTransaction.Amount = -44
        ASR.UpdateSage50Tax()
        Assert.Equal("1", Field("JrnlHdr.dat", "NRecord", "101", "PaidOnInvoice"))
        Assert.Equal("1551", Field("Chart.dat", "Index", "1", "Debit(38)"))
        ' The ledger accounts and the customer's last invoice amount take the memo's new figures
        ' on the memo's own side.
        Assert.Equal("-6", Field("Chart.dat", "Index", "4", "Credit(38)"))
        Assert.Equal("-44", Field("Customer.dat", "Index", "1", "LastInvoiceAmount"))
    End Sub

    <Fact>
    Public Sub UpdateSage50TaxInsertsATaxRowWithTheCodesAuthority()
        gblSelectedTransaction = Choose(Documents()("1002"))
        ASR.GetAmountAndTax()
        gblTotalOriginalTax = gblTotalTax
        gblTotalTax = 8
        ' A new tax of 8 on invoice 1002 gives a total of 228, and a tax row is added to the
        ' journal rows.
        gblSelectedTransaction.Amount = 228
        ' The code's authority is found, so no message falls back to "AvaTax".
        Assert.Empty(ClosingDialogs(Sub() ASR.UpdateSage50Tax()))
        Dim row As String = File.ReadAllLines(Path.Combine(Company, "JrnlRow.dat")).Last
        ' Only the listed columns are compared: record 102, tax -8 and the code AVATAX, along with
        ' the reference 1002. No message is shown, so the code's authority was found.
        Assert.Equal({"102", "3", "3", "5", "-8", "4", "AVATAX", "AVATAX", "1002"},
                     row.Split(ControlChars.Tab).Where(Function(v, i) {0, 1, 2, 3, 6, 9, 13, 14, 15}.Contains(i)).ToArray)
        Assert.Equal("228", Field("JrnlHdr.dat", "NRecord", "102", "Amount"))
    End Sub

    <Fact>
    Public Sub UpdateThatFailsMidwayLeavesEveryFileAsItWas()
        gblSelectedTransaction = Choose(Documents()("1001"))
        ' Without the receivable account the ledger update fails after the rows were written.
        File.WriteAllLines(Path.Combine(Company, "Chart.dat"), File.ReadAllLines(Path.Combine(Company, "Chart.dat")).Where(Function(l) Not l.StartsWith("1" & vbTab)))
        Dim before As Dictionary(Of String, String) = Directory.GetFiles(Company).ToDictionary(Function(f) f, Function(f) File.ReadAllText(f))
        ASR.GetAmountAndTax()
        gblTotalOriginalTax = gblTotalTax
        gblTotalTax = 9
        gblSelectedTransaction.Amount = 169
        ASR.UpdateSage50Tax()
        ' Every company file must match its snapshot, so the rows written before the failure are
        ' undone too.
        For Each kept As KeyValuePair(Of String, String) In before
            Assert.Equal(kept.Value, File.ReadAllText(kept.Key))
        Next
    End Sub

End Class
