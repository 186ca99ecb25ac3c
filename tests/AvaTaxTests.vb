Imports Avalara.AvaTax.RestClient

''' <summary>
''' The AvaTax service through LocalClient, as AvalaraOperations creates it.
''' </summary>
Public Class AvaTaxTests
    Inherits Fixture

    ''' <summary>
    ''' Builds one sales invoice request for company HARBORLANE, with a fixed ship-from and a
    ''' ship-to that varies only in region and postal code. Each Lines entry is "taxCode=amount", so
    ''' "NT=50" becomes a line with tax code NT, amount 50 and quantity 1.
    ''' </summary>
    Private Shared Function Invoice(Code As String, Region As String, PostalCode As String, ParamArray Lines As String()) As CreateTransactionModel
        Dim model As New CreateTransactionModel With {.code = Code, .companyCode = "HARBORLANE", .type = DocumentType.SalesInvoice,
            .date = New Date(2026, 12, 3), .customerCode = "ALDER", .referenceCode = "900:1:Sales Invoice"}
        model.addresses.shipFrom = New AddressLocationInfo With {.line1 = "1200 Harbor Avenue", .city = "Seattle", .region = "WA", .postalCode = "98101", .country = "USA"}
        model.addresses.shipTo = New AddressLocationInfo With {.line1 = "1 Main Street", .city = "Somewhere", .region = Region, .postalCode = PostalCode, .country = "USA"}
        For Each line As String In Lines
            ' An entry without "=" fails at parts(1), and a non-numeric amount fails in CDec. The
            ' line number is the count before the Add plus one, so the lines are numbered "1",
            ' "2", "3" in argument order.
            Dim parts() As String = line.Split("="c)
            model.lines.Add(New LineItemModel With {.number = CStr(model.lines.Count + 1), .taxCode = parts(0), .amount = CDec(parts(1)), .quantity = 1})
        Next
        Return model
    End Function

    <Fact>
    Public Sub SeedAccountIsAuthenticatedAndListsItsCompanies()
        Assert.True(gblLocalClient.Ping().authenticated)
        ' The seed data must hold exactly these three companies. The "companyCode ASC" ordering
        ' makes the array comparison independent of insertion order.
        Dim companies As FetchResult(Of CompanyModel) = gblLocalClient.QueryCompanies(Nothing, Nothing, Nothing, 0, "companyCode ASC")
        Assert.Equal({"HARBORLANE", "HARBORWEST", "OLDHARBOR"}, companies.value.Select(Function(c) c.companyCode).ToArray)
        Assert.Equal(7101, AvalaraOperations.GetCompanyID())
    End Sub

    <Fact>
    Public Sub WrongKeyIsRefusedAndTheErrorScreenShowsWhy()
        ' The client is rebuilt with InitializeClientService after the key changes, so the Ping
        ' below and the later ListTaxCodes both run with the replaced key.
        gblAvalaraKey = "0000"
        AvalaraOperations.InitializeClientService()
        Assert.False(gblLocalClient.Ping().authenticated)
        Dim result As FetchResult(Of TaxCodeModel) = Nothing
        ' ClosingDialogs runs the call and returns the text of each dialog it closed. A failed
        ' call gives Nothing and exactly one error screen, and that screen names both the
        ' operation and error 34.
        Dim shown As List(Of String) = ClosingDialogs(Sub() result = gblLocalClient.ListTaxCodes(Nothing, 0, 0, Nothing))
        Assert.Null(result)
        Dim screen As String = Assert.Single(shown)
        Assert.Contains("List Tax Codes : 34", screen)
        Assert.Contains("AvaTax Error Number 34", screen)
        Assert.Contains("Could not authenticate", screen)
    End Sub

    <Fact>
    Public Sub TaxFollowsTheShipToRegionAndEachLinesTaxCode()
        ' "lines" is passed as the include argument because this case checks tax per line. In
        ' California, 100 under P0000000 gives 7.25, while the NT and FR lines give 0.
        Dim california As TransactionModel = gblLocalClient.CreateTransaction("lines", Invoice("T-CA", "CA", "92614", "P0000000=100", "NT=50", "FR=10"))
        Assert.Equal({7.25D, 0D, 0D}, california.lines.Select(Function(l) l.tax.Value).ToArray)
        ' New York taxes the freight line too: all 110 is taxable, and the 4.4 total equals 4% of
        ' 110. An invoice ends in the Saved status.
        Dim newYork As TransactionModel = gblLocalClient.CreateTransaction("", Invoice("T-NY", "NY", "10001", "P0000000=100", "FR=10"))
        Assert.Equal(4.4D, newYork.totalTax.Value)
        Assert.Equal(110D, newYork.totalTaxable.Value)
        Assert.Equal(DocumentStatus.Saved, newYork.status)
        Dim exempt As CreateTransactionModel = Invoice("T-EX", "CA", "92614", "P0000000=100")
        ' Entity use code "E" exempts the whole document, so its tax total is 0.
        exempt.entityUseCode = "E"
        Assert.Equal(0D, gblLocalClient.CreateTransaction("", exempt).totalTax.Value)
        Dim order As CreateTransactionModel = Invoice("T-SO", "CA", "92614", "P0000000=100")
        ' A sales order comes back Temporary and is not stored. That is why the listing below,
        ' sorted by code, has only the three invoices.
        order.type = DocumentType.SalesOrder
        Assert.Equal(DocumentStatus.Temporary, gblLocalClient.CreateTransaction("", order).status)
        Assert.Equal({"T-CA", "T-EX", "T-NY"}, gblLocalClient.ListTransactionsByCompany("HARBORLANE", "", "", 0, 0, "code").value.Select(Function(t) t.code).ToArray)
    End Sub

    <Fact>
    Public Sub CommitUncommitAndVoidMoveTheStatus()
        ' This code contains ':' and '/'. Each later call passes it back unchanged as the document
        ' key.
        Dim code As String = gblLocalClient.CreateTransaction("", Invoice("ALDER:7/1", "CA", "92614", "P0000000=100")).code
        ' The status moves from Saved to Committed, back to Saved on uncommit, and to Cancelled on
        ' void. The final GetTransactionByCode shows that the void was stored.
        Assert.Equal(DocumentStatus.Committed, gblLocalClient.CommitTransaction("HARBORLANE", code, DocumentType.SalesInvoice, New CommitTransactionModel With {.commit = True}).status)
        Assert.Equal(DocumentStatus.Saved, gblLocalClient.UncommitTransaction("HARBORLANE", code, DocumentType.SalesInvoice).status)
        Assert.Equal(DocumentStatus.Cancelled, gblLocalClient.VoidTransaction("HARBORLANE", code, DocumentType.SalesInvoice, New VoidTransactionModel With {.code = VoidReasonCode.DocVoided}).status)
        Assert.Equal(DocumentStatus.Cancelled, gblLocalClient.GetTransactionByCode("HARBORLANE", code, DocumentType.SalesInvoice, "").status)
    End Sub

    <Fact>
    Public Sub ListingHonoursTheDateRange()
        gblLocalClient.CreateTransaction("", Invoice("T-1", "CA", "92614", "P0000000=100"))
        ' The dates become text in the current culture's format. The invoice date is the end of
        ' the inner range, so the range must include its upper bound for Single to pass.
        Dim inside As String = "date between " & New Date(2026, 12, 1) & " and " & New Date(2026, 12, 3)
        Dim outside As String = "date between " & New Date(2026, 12, 4) & " and " & New Date(2026, 12, 31)
        Assert.Single(gblLocalClient.ListTransactionsByCompany("HARBORLANE", Nothing, inside, 0, 0, Nothing).value)
        Assert.Empty(gblLocalClient.ListTransactionsByCompany("HARBORLANE", Nothing, outside, 0, 0, Nothing).value)
    End Sub

    <Fact>
    Public Sub DeletedTransactionIsNotFoundAndErrorFourStaysQuietWhenAsked()
        Dim created As TransactionModel = gblLocalClient.CreateTransaction("", Invoice("T-DEL", "CA", "92614", "P0000000=100"))
        ' Voiding with DocDeleted makes later lookups fail with error 4.
        gblLocalClient.VoidTransaction("HARBORLANE", "T-DEL", DocumentType.SalesInvoice, New VoidTransactionModel With {.code = VoidReasonCode.DocDeleted})
        gblIgnoreError4 = True
        ' result starts as the created model, so Assert.Null proves that the quiet lookup actually
        ' returned Nothing.
        Dim result As TransactionModel = created
        Assert.Empty(ClosingDialogs(Sub() result = gblLocalClient.GetTransactionById(created.id.Value, "")))
        Assert.Null(result)
        ' The flag is global and is reset here, so this lookup shows the error 4 screen again.
        gblIgnoreError4 = False
        Dim shown As List(Of String) = ClosingDialogs(Sub() result = gblLocalClient.GetTransactionById(created.id.Value, ""))
        Assert.Contains("AvaTax Error Number 4", Assert.Single(shown))
        ' Voiding what is not there is kept quiet too.
        Assert.Empty(ClosingDialogs(Sub() result = gblLocalClient.VoidTransaction("HARBORLANE", "T-DEL", DocumentType.SalesInvoice, New VoidTransactionModel With {.code = VoidReasonCode.DocVoided})))
        ' The second void also returns Nothing without a dialog, because the transaction is no
        ' longer found.
        Assert.Null(result)
    End Sub

    <Fact>
    Public Sub AuditListsTheCallsJustMade()
        gblLocalClient.Ping()
        gblLocalClient.ListEntityUseCodes(Nothing, 0, 0, Nothing)
        ' The window runs from an hour ago to a minute ahead, in "u" format, with at most 30
        ' records and none skipped. The two calls just made come back in call order, keyed by
        ' method name. A window two to three hours back is empty.
        Dim records As List(Of AuditModel) = gblLocalClient.AuditAccount(CInt(Account), Date.UtcNow.AddHours(-1).ToString("u"), Date.UtcNow.AddMinutes(1).ToString("u"), 30, 0).value
        Assert.Equal({"Ping", "ListEntityUseCodes"}, records.Select(Function(r) r.referenceId).ToArray)
        Assert.Empty(gblLocalClient.AuditAccount(CInt(Account), Date.UtcNow.AddHours(-3).ToString("u"), Date.UtcNow.AddHours(-2).ToString("u"), 30, 0).value)
    End Sub

End Class
