Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
''' <summary>
''' The main window's work with the AvaTax service: connecting, computing the tax of the chosen
''' Sage 50 documents and writing it back, committing it, and refreshing what the service holds.
''' </summary>
Module AvalaraOperations

    ''' <summary>
    ''' Creates gblLocalClient for the environment or URL of the settings, with the credentials of
    ''' the chosen security method. Nothing is created until the connection data are complete.
    ''' </summary>
    Sub InitializeClientService()
        If Not SecurityDataSpecified() Then Exit Sub
        If gblAvalaraURL <> "" Then
            gblLocalClient = New LocalClient("AvaTax for Sage50", gblPluginVersion, System.Environment.MachineName, New Uri(gblAvalaraURL))
        Else
            Dim environment As AvaTaxEnvironment = AvaTaxEnvironment.Sandbox
            If gblAvalaraEnvironment = "Production" Then environment = AvaTaxEnvironment.Production
            gblLocalClient = New LocalClient("AvaTax for Sage50", gblPluginVersion, System.Environment.MachineName, environment)
        End If
        If gblAvalaraSecurityMethod = "AccountKey" Then
            gblLocalClient.WithSecurity(CInt(gblAvalaraAccount), gblAvalaraKey)
        Else
            gblLocalClient.WithSecurity(gblAvalaraUsername, gblAvalaraPassword)
        End If
    End Sub

    ''' <summary>
    ''' Finds the service's company id of gblSage50CompanyCode; 0 when it is not found.
    ''' </summary>
    Function GetCompanyID() As Integer
        gblSage50CompanyID = 0
        If gblLocalClient Is Nothing OrElse gblSage50CompanyCode = "" Then Return 0
        Dim companies As FetchResult(Of CompanyModel) = gblLocalClient.QueryCompanies(Nothing, Nothing, Nothing, Nothing, Nothing)
        If companies Is Nothing Then Return 0
        For Each company As CompanyModel In companies.value
            If company.companyCode = gblSage50CompanyCode Then gblSage50CompanyID = company.id
        Next
        Return gblSage50CompanyID
    End Function

    ''' <summary>
    ''' Computes the tax of each document of gblTransactions in order, writes it into Sage 50 and
    ''' fills Transactions with the service's result at the document's position. Returns the
    ''' status line's text.
    ''' </summary>
    Function ComputeTaxes(Transactions As List(Of TransactionModel)) As String
        Dim ASR As New AccountingSoftwareRoutines
        Dim Computed As Integer = 0
        Transactions.Clear()
        For Each T As Transaction In gblTransactions
            gblSelectedTransaction = T
            AddDebugLine("Compute " & T.MyType & " " & T.Reference)
            ASR.GetAmountAndTax()
            gblTotalOriginalTax = gblTotalTax

            Dim Model As New CreateTransactionModel
            With Model
                .companyCode = gblSage50CompanyCode
                .code = T.DocType
                .referenceCode = T.NRecord & ":" & T.CustomerIndex & ":" & T.MyType
                .type = DocumentTypeOf(T.MyType)
                .date = CDate(T.TrxDate)
                .customerCode = T.CustomerID
                .exemptionNo = T.ExemptionNo
                .purchaseOrderNo = T.CustomerPO
                .salespersonCode = T.SalesRepID
                .entityUseCode = CustomerEntityUseCode(T.CustomerID)
                .lines = ASR.GetTransactionLines(T.NRecord)
                .addresses.shipFrom = VerifiedAddress(ASR.GetShipFromAddress())
                .addresses.shipTo = VerifiedAddress(ASR.GetShipToAddress(T.NRecord))
            End With

            Dim Result As TransactionModel = Nothing
            If Model.lines IsNot Nothing AndAlso Model.addresses.shipTo IsNot Nothing Then
                Result = gblLocalClient.CreateTransaction("lines,addresses", Model)
            End If
            If Result Is Nothing Then
                T.MyStatus = "Error"
            Else
                gblTotalTax = Result.totalTax.Value
                T.Amount = gblTotalAmount + gblTotalTax - gblTotalOriginalTax
                ASR.UpdateSage50Tax()
                T.Tax = gblTotalTax
                T.MyStatus = Result.status.ToString
                T.RestStatus = Result.status.ToString
                T.RestID = Result.id.ToString
                Computed += 1
            End If
            Transactions.Add(Result)
        Next
        Return Computed & " of " & gblTransactions.Count & " transactions computed"
    End Function

    ''' <summary>
    ''' Commits the Saved and Changed transactions. Returns the status line's text.
    ''' </summary>
    Function CommitTaxes(Transactions As List(Of TransactionModel)) As String
        Dim Committed As Integer = 0
        For i As Integer = 0 To gblTransactions.Count - 1
            Dim T As Transaction = gblTransactions(i)
            If T.MyStatus <> "Saved" AndAlso T.MyStatus <> "Changed" Then Continue For
            Dim Result As TransactionModel = gblLocalClient.CommitTransaction(gblSage50CompanyCode, T.DocType, DocumentTypeOf(T.MyType),
                                                                              New CommitTransactionModel With {.commit = True})
            If Result IsNot Nothing Then
                T.MyStatus = Result.status.ToString
                T.RestStatus = T.MyStatus
                If i < Transactions.Count AndAlso Transactions(i) IsNot Nothing Then Transactions(i).status = Result.status
                Committed += 1
            End If
        Next
        Return Committed & " transactions committed"
    End Function

    ''' <summary>
    ''' Refreshes each transaction's status and tax from the service; one that the service no
    ''' longer holds shows Deleted.
    ''' </summary>
    Sub UpdateDisplayedTransactions()
        If gblLocalClient Is Nothing Then Exit Sub
        For Each T As Transaction In gblTransactions
            If Not IsNumeric(T.RestID) OrElse CLng(Val(T.RestID)) = 0 Then Continue For
            Dim Result As TransactionModel = gblLocalClient.GetTransactionById(CLng(T.RestID), "")
            If Result Is Nothing Then
                T.MyStatus = "Deleted"
            Else
                T.MyStatus = Result.status.ToString
                T.Tax = Result.totalTax.Value
            End If
            T.RestStatus = T.MyStatus
        Next
    End Sub

    Private Function DocumentTypeOf(MyType As String) As DocumentType
        Select Case MyType
            Case "Sales Credit Memo"
                Return DocumentType.ReturnInvoice
            Case "Sales Order", "Proposal", "Quote"
                Return DocumentType.SalesOrder
            Case Else
                Return DocumentType.SalesInvoice
        End Select
    End Function

    Private Function CustomerEntityUseCode(CustomerID As String) As String
        For i As Integer = 0 To gblNumberOfCustomerRecords - 1
            If gblCustomers(i).CustomerID = CustomerID Then Return gblCustomers(i).EntityUseCode
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The address as the service resolves it while gblAlwaysVerifyAddresses is set; the address
    ''' as it is when it is not set or cannot be resolved.
    ''' </summary>
    Private Function VerifiedAddress(Address As AddressLocationInfo) As AddressLocationInfo
        If Not gblAlwaysVerifyAddresses OrElse Address Is Nothing Then Return Address
        Dim Resolved As AddressResolutionModel = gblLocalClient.ResolveAddress(Address.line1, Address.line2, Address.line3, Address.city,
                                                                               Address.region, Address.postalCode, Address.country, TextCase.Upper)
        If Resolved Is Nothing OrElse Resolved.validatedAddresses.Count = 0 Then Return Address
        Return Resolved.validatedAddresses(0)
    End Function

End Module
End Namespace
