' Stand-in for the Avalara.AvaTax.RestClient client and the AvaTax service behind it: the calls
' are answered in the process, with no network, by service code that computes from what the caller
' sent and keeps its state in one data file (see Service.vb).
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Avalara.AvaTax.RestClient

Public Class AvaTaxClient

    Private ReadOnly Client As New Service.Caller

    ''' <summary>
    ''' Only the names are kept here; the environment and the handler are ignored, and no call
    ''' leaves the process. The real client sends each call over HTTPS to the sandbox or production
    ''' server that the environment names.
    ''' </summary>
    Public Sub New(appName As String, appVersion As String, machineName As String, environment As AvaTaxEnvironment, handler As Object)
        Client.AppName = appName
        Client.AppVersion = appVersion
        Client.MachineName = machineName
    End Sub

    ''' <summary>
    ''' The custom URI is ignored here, while the real client sends its calls to that address.
    ''' </summary>
    Public Sub New(appName As String, appVersion As String, machineName As String, customEnvironment As Uri, handler As Object)
        MyClass.New(appName, appVersion, machineName, AvaTaxEnvironment.Sandbox, handler)
    End Sub

    Public Function WithSecurity(username As String, password As String) As AvaTaxClient
        Client.UserName = username
        Client.Password = password
        Client.AccountId = Nothing
        Return Me
    End Function

    Public Function WithSecurity(accountId As Integer, licenseKey As String) As AvaTaxClient
        Client.AccountId = accountId
        Client.LicenseKey = licenseKey
        Client.UserName = Nothing
        Return Me
    End Function

    ''' <summary>
    ''' The version reported is always the fixed Service.Version text, not a server's own version
    ''' string.
    ''' </summary>
    Public Function Ping() As PingResultModel
        Return Service.Run(Client, "Ping", Function(s)
                                               Dim account As XElement = s.FindAccount(Client)
                                               Return New PingResultModel With {
                                                   .version = Service.Version,
                                                   .authenticated = account IsNot Nothing,
                                                   .authenticatedUserName = If(account Is Nothing, Nothing, CStr(account.@userName)),
                                                   .authenticatedAccountId = If(account Is Nothing, Nothing, CType(CInt(account.@id), Integer?))}
                                           End Function)
    End Function

    Public Function CreateTransaction(include As String, model As CreateTransactionModel) As TransactionModel
        Return Service.Run(Client, "CreateTransaction", Function(s) Service.Included(s.Create(Client, model), include))
    End Function

    Public Function CommitTransaction(companyCode As String, transactionCode As String, documentType As DocumentType, include As String, model As CommitTransactionModel) As TransactionModel
        Return Service.Run(Client, "CommitTransaction",
                           Function(s) s.Change(Client, companyCode, transactionCode, documentType, include,
                                                Sub(tx) tx.status = If(model.commit.GetValueOrDefault, DocumentStatus.Committed, DocumentStatus.Saved)))
    End Function

    Public Function UncommitTransaction(companyCode As String, transactionCode As String, documentType As DocumentType, include As String) As TransactionModel
        Return Service.Run(Client, "UncommitTransaction",
                           Function(s) s.Change(Client, companyCode, transactionCode, documentType, include,
                                                Sub(tx) If tx.status = DocumentStatus.Committed Then tx.status = DocumentStatus.Saved))
    End Function

    Public Function VoidTransaction(companyCode As String, transactionCode As String, documentType As DocumentType, include As String, model As VoidTransactionModel) As TransactionModel
        Return Service.Run(Client, "VoidTransaction",
                           Function(s) s.Change(Client, companyCode, transactionCode, documentType, include,
                                                Sub(tx) tx.status = DocumentStatus.Cancelled, model.code = VoidReasonCode.DocDeleted))
    End Function

    Public Function GetTransactionByCode(companyCode As String, transactionCode As String, documentType As DocumentType, include As String) As TransactionModel
        Return Service.Run(Client, "GetTransactionByCode", Function(s) s.Change(Client, companyCode, transactionCode, documentType, include, Nothing))
    End Function

    Public Function GetTransactionById(id As Long, include As String) As TransactionModel
        Return Service.Run(Client, "GetTransactionById",
                           Function(s)
                               s.Authenticate(Client)
                               Dim tx As TransactionModel = s.Transactions.FirstOrDefault(Function(t) t.id = id)
                               If tx Is Nothing Then Throw Service.NotFound("Document not found.", "id")
                               Return Service.Included(tx, include)
                           End Function)
    End Function

    ''' <summary>
    ''' The filter takes the form "date between A and B", both dates written in the current culture.
    ''' </summary>
    Public Function ListTransactionsByCompany(companyCode As String, dataSourceId As Object, include As String, filter As String, top As Integer?, skip As Integer?, orderBy As String) As FetchResult(Of TransactionModel)
        Return Service.Run(Client, "ListTransactionsByCompany",
                           Function(s)
                               Dim company As XElement = s.FindCompany(Client, companyCode)
                               Dim found As IEnumerable(Of TransactionModel) = s.Transactions.Where(Function(t) t.companyId = CInt(company.@id))
                               ' Only the "date between" form is understood here, and any other
                               ' non-empty filter fails with ValueRequiredError. The real service
                               ' accepts its general filter syntax. dataSourceId is ignored.
                               Dim range As Match = Regex.Match(If(filter, ""), "^\s*date\s+between\s+(.+?)\s+and\s+(.+?)\s*$", RegexOptions.IgnoreCase)
                               If range.Success Then
                                   Dim first As Date = Date.Parse(range.Groups(1).Value, CultureInfo.CurrentCulture)
                                   Dim last As Date = Date.Parse(range.Groups(2).Value, CultureInfo.CurrentCulture)
                                   found = found.Where(Function(t) t.date.Value.Date >= first.Date AndAlso t.date.Value.Date <= last.Date)
                               ElseIf Not String.IsNullOrEmpty(filter) Then
                                   Throw Service.Failure(ErrorCodeId.ValueRequiredError, 5, "Unsupported filter: " & filter, "$filter")
                               End If
                               Return Service.Page(found.Select(Function(t) Service.Included(t, include)), top, skip, orderBy)
                           End Function)
    End Function

    ''' <summary>
    ''' Filter and include are ignored here, so every company of the caller's account comes back;
    ''' the real call applies the filter.
    ''' </summary>
    Public Function QueryCompanies(include As String, filter As String, top As Integer?, skip As Integer?, orderBy As String) As FetchResult(Of CompanyModel)
        Return Service.Run(Client, "QueryCompanies",
                           Function(s)
                               Dim account As XElement = s.Authenticate(Client)
                               Return Service.Page(s.Data.Root.Elements("Company").Where(Function(c) c.@accountId = account.@id).Select(
                                                   Function(c) New CompanyModel With {.id = CInt(c.@id), .accountId = CInt(c.@accountId), .companyCode = c.@companyCode,
                                                                                      .name = c.@name, .isActive = CBool(c.@isActive), .isDefault = CBool(c.@isDefault)}), top, skip, orderBy)
                           End Function)
    End Function

    Public Function QueryAccounts(include As String, filter As String, top As Integer?, skip As Integer?, orderBy As String) As FetchResult(Of AccountModel)
        Return Service.Run(Client, "QueryAccounts",
                           Function(s)
                               Dim account As XElement = s.Authenticate(Client)
                               Return Service.Page({New AccountModel With {.id = CInt(account.@id), .name = account.@name}}, top, skip, orderBy)
                           End Function)
    End Function

    ''' <summary>
    ''' The filter is ignored in this call and in the other tax code calls.
    ''' </summary>
    Public Function ListTaxCodes(filter As String, top As Integer?, skip As Integer?, orderBy As String) As FetchResult(Of TaxCodeModel)
        Return Service.Run(Client, "ListTaxCodes", Function(s) s.TaxCodes(Client, top, skip, orderBy))
    End Function

    Public Function ListTaxCodesByCompany(companyId As Integer, filter As String, include As String, top As Integer?, skip As Integer?, orderBy As String) As FetchResult(Of TaxCodeModel)
        Return Service.Run(Client, "ListTaxCodesByCompany",
                           Function(s)
                               Dim account As XElement = s.Authenticate(Client)
                               If Not s.Data.Root.Elements("Company").Any(Function(c) CInt(c.@id) = companyId AndAlso c.@accountId = account.@id) Then
                                   Throw Service.NotFound("Company not found.", "companyId")
                               End If
                               ' Once the company is found, this returns the same shared tax code
                               ' list as ListTaxCodes, while the real call lists the company's own
                               ' custom tax codes.
                               Return s.TaxCodes(Client, top, skip, orderBy)
                           End Function)
    End Function

    Public Function QueryTaxCodes(filter As String, include As String, top As Integer?, skip As Integer?, orderBy As String) As FetchResult(Of TaxCodeModel)
        Return Service.Run(Client, "QueryTaxCodes", Function(s) s.TaxCodes(Client, top, skip, orderBy))
    End Function

    Public Function ListEntityUseCodes(filter As String, top As Integer?, skip As Integer?, orderBy As String) As FetchResult(Of EntityUseCodeModel)
        Return Service.Run(Client, "ListEntityUseCodes",
                           Function(s)
                               s.Authenticate(Client)
                               Return Service.Page(s.Data.Root.Elements("EntityUseCode").Select(Function(e) New EntityUseCodeModel With {.code = e.@code, .name = e.@name}), top, skip, orderBy)
                           End Function)
    End Function

    ''' <summary>
    ''' An address resolves when its region has a rate and its postal code is five digits (or
    ''' ZIP+4); the result is the address in the case asked for. Otherwise a message says why.
    ''' </summary>
    Public Function ResolveAddress(line1 As String, line2 As String, line3 As String, city As String, region As String, postalCode As String, country As String, textCase As TextCase?) As AddressResolutionModel
        ' Only the region's rate and the shape of the postal code are checked, unlike the real
        ' service, which looks the address up; the street lines and city are never verified.
        Return Service.Run(Client, "ResolveAddress",
                           Function(s)
                               s.Authenticate(Client)
                               Dim result As New AddressResolutionModel
                               If s.Rate(region) Is Nothing Then
                                   result.messages.Add("The region " & region & " is not a known region.")
                               ElseIf Not Regex.IsMatch(If(postalCode, ""), "^\d{5}(-\d{4})?$") Then
                                   result.messages.Add("The postal code " & postalCode & " is not valid.")
                               Else
                                   Dim shape As Func(Of String, String) = Function(t) If(textCase = RestClient.TextCase.Mixed,
                                       CultureInfo.InvariantCulture.TextInfo.ToTitleCase(If(t, "").Trim.ToLowerInvariant), If(t, "").Trim.ToUpperInvariant)
                                   result.validatedAddresses.Add(New AddressLocationInfo With {.line1 = shape(line1), .line2 = shape(line2), .line3 = shape(line3),
                                       .city = shape(city), .region = region.Trim.ToUpperInvariant, .postalCode = postalCode, .country = If(country, "US").Trim.ToUpperInvariant})
                               End If
                               Return result
                           End Function)
    End Function

    ''' <summary>
    ''' Serves the account audit path, /api/v2/accounts/{id}/audit with start, end, $top and $skip.
    ''' </summary>
    Public Function RestCall(Of T)(verb As String, path As AvaTaxPath, payload As Object) As T
        ' Only a GET of the caller's own account audit path is served, and any other verb or path
        ' fails as not found. The real RestCall sends any request to the server.
        Return Service.Run(Client, "RestCall",
                           Function(s)
                               Dim account As XElement = s.Authenticate(Client)
                               Dim audit As Match = Regex.Match(path.Path, "^/api/v2/accounts/(\d+)/audit$")
                               If verb <> "GET" OrElse Not audit.Success OrElse audit.Groups(1).Value <> account.@id Then
                                   Throw Service.NotFound("No such resource: " & verb & " " & path.Path, "path")
                               End If
                               Dim first As Date = Service.UtcQuery(path, "start", Date.MinValue)
                               Dim last As Date = Service.UtcQuery(path, "end", Date.MaxValue)
                               Dim records As IEnumerable(Of AuditModel) = s.Audits.Where(Function(a) a.accountId = CInt(account.@id) AndAlso a.serverTimestamp >= first AndAlso a.serverTimestamp <= last)
                               Dim top As Integer? = If(path.Query.ContainsKey("$top"), CType(CInt(path.Query("$top")), Integer?), Nothing)
                               Dim skip As Integer? = If(path.Query.ContainsKey("$skip"), CType(CInt(path.Query("$skip")), Integer?), Nothing)
                               Return CType(CObj(Service.Page(records, top, skip, Nothing)), T)
                           End Function)
    End Function

End Class

End Namespace
