' Stand-in for the AvaTax service behind the client: it checks the caller's credentials, computes
' tax from the seed's rates and taxability, and keeps accounts, companies, codes, transactions and
' audit records in one XML data file. The seed (AvaTaxSeed.xml) is copied on first use to the file
' that the environment variable AVATAX_STANDIN_DATA names, else to the user's application data.
Imports System.Globalization
Imports System.IO
Imports System.Xml.Serialization

Namespace Avalara.AvaTax.RestClient

Friend Class Service

    Friend Const Version As String = "AvaTax stand-in 1.0"
    Private Shared ReadOnly Serializer As New XmlSerializer(GetType(TransactionModel))
    Private Shared ReadOnly FileLock As New Object

    Friend ReadOnly Data As XDocument
    Friend ReadOnly Transactions As New List(Of TransactionModel)
    Friend ReadOnly Audits As New List(Of AuditModel)

    ''' <summary>
    ''' Who is calling: the client's identity and the credentials WithSecurity set.
    ''' </summary>
    Friend Class Caller
        Friend AppName, AppVersion, MachineName, UserName, Password, LicenseKey As String
        Friend AccountId As Integer?
    End Class

    Private Sub New(Data As XDocument)
        Me.Data = Data
        For Each element As XElement In Data.Root.Element("Transactions").Elements
            Transactions.Add(CType(Serializer.Deserialize(element.CreateReader), TransactionModel))
        Next
        For Each element As XElement In Data.Root.Element("Audits").Elements
            Audits.Add(New AuditModel With {.transactionId = CLng(element.@id), .accountId = CInt(element.@accountId), .ipAddress = element.@ipAddress,
                .machineName = element.@machineName, .clientName = element.@clientName, .clientVersion = element.@clientVersion,
                .serverName = element.@serverName, .serverVersion = element.@serverVersion, .referenceId = element.@referenceId,
                .severityLevelId = element.@severityLevelId,
                .serverTimestamp = Date.Parse(element.@serverTimestamp, CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal)})
        Next
    End Sub

    Friend Shared Function DataFile() As String
        Dim named As String = Environment.GetEnvironmentVariable("AVATAX_STANDIN_DATA")
        If String.IsNullOrEmpty(named) Then
            named = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AvaTaxStandIn", "AvaTaxData.xml")
        End If
        If Not File.Exists(named) Then
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(named)))
            File.Copy(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Service).Assembly.CodeBase).LocalPath), "AvaTaxSeed.xml"), named)
        End If
        Return named
    End Function

    ''' <summary>
    ''' Runs one call against the stored state, records it in the audit trail and saves the state.
    ''' </summary>
    Friend Shared Function Run(Of T)(Who As Caller, Operation As String, Work As Func(Of Service, T)) As T
        SyncLock FileLock
            ' Unlike the real service, all state lives in the local data file. Every call reads it
            ' afresh and saves it again, even when the call fails, and the lock orders calls only
            ' within this process.
            Dim state As New Service(XDocument.Load(DataFile()))
            Dim severity As String = "Success"
            Try
                Return Work(state)
            Catch ex As Exception
                severity = "Error"
                Throw
            Finally
                Dim account As XElement = state.FindAccount(Who)
                state.Audits.Add(New AuditModel With {.transactionId = state.Audits.Select(Function(a) a.transactionId).DefaultIfEmpty(0).Max + 1,
                    .accountId = If(account Is Nothing, 0, CInt(account.@id)), .ipAddress = "127.0.0.1", .machineName = Who.MachineName,
                    .clientName = Who.AppName, .clientVersion = Who.AppVersion, .serverName = Environment.MachineName, .serverVersion = Version,
                    .referenceId = Operation, .severityLevelId = severity, .serverTimestamp = Date.UtcNow})
                state.Save()
            End Try
        End SyncLock
    End Function

    Private Sub Save()
        Dim stored As XElement = Data.Root.Element("Transactions")
        stored.RemoveNodes()
        For Each tx As TransactionModel In Transactions
            Dim element As New XDocument
            Using writer As Xml.XmlWriter = element.CreateWriter
                Serializer.Serialize(writer, tx)
            End Using
            stored.Add(element.Root)
        Next
        Dim audit As XElement = Data.Root.Element("Audits")
        audit.RemoveNodes()
        For Each a As AuditModel In Audits
            audit.Add(New XElement("Audit", New XAttribute("id", a.transactionId), New XAttribute("accountId", a.accountId),
                New XAttribute("ipAddress", a.ipAddress), New XAttribute("machineName", If(a.machineName, "")), New XAttribute("clientName", If(a.clientName, "")),
                New XAttribute("clientVersion", If(a.clientVersion, "")), New XAttribute("serverName", a.serverName), New XAttribute("serverVersion", a.serverVersion),
                New XAttribute("referenceId", a.referenceId), New XAttribute("severityLevelId", a.severityLevelId),
                New XAttribute("serverTimestamp", a.serverTimestamp.ToString("o", CultureInfo.InvariantCulture))))
        Next
        Data.Save(DataFile())
    End Sub

    Friend Function FindAccount(Who As Caller) As XElement
        Return Data.Root.Elements("Account").FirstOrDefault(
            Function(a) If(Who.AccountId.HasValue, CInt(a.@id) = Who.AccountId.Value AndAlso a.@licenseKey = Who.LicenseKey,
                           Who.UserName IsNot Nothing AndAlso a.@userName = Who.UserName AndAlso a.@password = Who.Password))
    End Function

    Friend Function Authenticate(Who As Caller) As XElement
        Dim account As XElement = FindAccount(Who)
        If account Is Nothing Then
            Throw Failure(ErrorCodeId.AuthenticationException, 34, "Could not authenticate with the credentials given.", "HttpRequestHeaders",
                          "The account and licence key, or the user name and password, do not match an account.")
        End If
        Return account
    End Function

    Friend Function FindCompany(Who As Caller, CompanyCode As String) As XElement
        Dim account As XElement = Authenticate(Who)
        Dim company As XElement = Data.Root.Elements("Company").FirstOrDefault(Function(c) c.@accountId = account.@id AndAlso c.@companyCode = CompanyCode)
        If company Is Nothing Then Throw NotFound("Company " & CompanyCode & " not found.", "companyCode")
        Return company
    End Function

    Friend Function Rate(Region As String) As XElement
        Return Data.Root.Elements("Rate").FirstOrDefault(Function(r) String.Equals(r.@region, If(Region, "").Trim, StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Function TaxCodes(Who As Caller, Top As Integer?, Skip As Integer?, OrderBy As String) As FetchResult(Of TaxCodeModel)
        Authenticate(Who)
        Return Page(Data.Root.Elements("TaxCode").Select(Function(c) New TaxCodeModel With {.taxCode = c.@code, .description = c.@description}), Top, Skip, OrderBy)
    End Function

    ''' <summary>
    ''' Computes the document's tax: each line at the ship-to region's rate where its tax code is
    ''' taxable there, nothing where the customer's entity use code or exemption number exempts
    ''' it. Invoices and return invoices are kept; a document with the same code replaces the
    ''' kept one as its next version. Orders are computed only.
    ''' </summary>
    Friend Function Create(Who As Caller, Model As CreateTransactionModel) As TransactionModel
        Dim company As XElement = FindCompany(Who, Model.companyCode)
        Dim shipTo As AddressLocationInfo = Model.addresses?.shipTo
        ' The tax rate is the single seeded rate for the ship-to region, while the real service
        ' works it out from the jurisdictions that the address lies in.
        Dim regionRate As XElement = If(shipTo Is Nothing, Nothing, Rate(shipTo.region))
        If regionRate Is Nothing Then
            Throw Failure(ErrorCodeId.AddressRangeError, 300, "The ship-to address is not in a region that has a tax rate.", "addresses.shipTo")
        End If
        Dim region As String = regionRate.@region
        Dim exempt As Boolean = Data.Root.Elements("EntityUseCode").Any(Function(e) e.@code = Model.entityUseCode AndAlso CBool(e.@exempt)) OrElse
                                Data.Root.Elements("Exemption").Any(Function(e) e.@number = Model.exemptionNo)
        Dim percent As Decimal = Decimal.Parse(regionRate.@rate, CultureInfo.InvariantCulture)
        ' The currency is always USD and the exchange rate always 1, whatever the request, and the
        ' origin and destination address ids are always 1 and 2.
        Dim tx As New TransactionModel With {.code = If(String.IsNullOrEmpty(Model.code), Guid.NewGuid.ToString, Model.code), .companyId = CInt(company.@id),
            .date = Model.date, .taxDate = Model.date, .paymentDate = Model.date, .type = Model.type.GetValueOrDefault(DocumentType.SalesOrder),
            .customerCode = Model.customerCode, .customerVendorCode = Model.customerCode, .customerUsageType = Model.entityUseCode,
            .entityUseCode = Model.entityUseCode, .exemptNo = Model.exemptionNo, .purchaseOrderNo = Model.purchaseOrderNo,
            .referenceCode = Model.referenceCode, .salespersonCode = Model.salespersonCode, .batchCode = "", .currencyCode = "USD",
            .reconciled = False, .locationCode = "", .reportingLocationCode = "", .taxOverrideType = 0, .taxOverrideAmount = 0,
            .taxOverrideReason = "", .adjustmentReason = 0, .adjustmentDescription = "", .locked = False, .region = region,
            .country = If(shipTo.country, ""), .version = 1, .softwareVersion = Version, .originAddressId = 1, .destinationAddressId = 2,
            .exchangeRateEffectiveDate = Model.date, .exchangeRate = 1, .isSellerImporterOfRecord = False, .description = "", .email = "",
            .businessIdentificationNo = "", .modifiedDate = Date.UtcNow, .modifiedUserId = CInt(FindAccount(Who).@id) Mod 100000,
            .lines = New List(Of TransactionLineModel), .addresses = New List(Of TransactionAddressModel), .locationTypes = New List(Of TransactionLocationTypeModel)}
        For Each line As LineItemModel In Model.lines
            Dim code As String = If(String.IsNullOrEmpty(line.taxCode), "P0000000", line.taxCode)
            Dim rule As XElement = Data.Root.Elements("Taxability").FirstOrDefault(Function(r) r.@taxCode = code AndAlso r.@region = region)
            Dim seedCode As XElement = Data.Root.Elements("TaxCode").FirstOrDefault(Function(c) c.@code = code)
            Dim taxable As Boolean = Not exempt AndAlso If(rule IsNot Nothing, CBool(rule.@taxable), seedCode Is Nothing OrElse CBool(seedCode.@taxable))
            tx.lines.Add(New TransactionLineModel With {.lineNumber = line.number, .itemCode = line.itemCode, .description = line.description,
                .quantity = line.quantity, .lineAmount = line.amount, .taxCode = code, .taxableAmount = If(taxable, line.amount, 0D),
                .exemptAmount = If(taxable, 0D, line.amount), .tax = If(taxable, Math.Round(line.amount * percent, 2, MidpointRounding.AwayFromZero), 0D)})
        Next
        tx.totalAmount = tx.lines.Sum(Function(l) l.lineAmount.Value)
        tx.totalTaxable = tx.lines.Sum(Function(l) l.taxableAmount.Value)
        tx.totalExempt = tx.lines.Sum(Function(l) l.exemptAmount.Value)
        tx.totalDiscount = 0
        tx.totalTax = tx.lines.Sum(Function(l) l.tax.Value)
        tx.totalTaxCalculated = tx.totalTax
        For Each place As KeyValuePair(Of String, AddressLocationInfo) In {New KeyValuePair(Of String, AddressLocationInfo)("ShipFrom", Model.addresses.shipFrom),
                                                                          New KeyValuePair(Of String, AddressLocationInfo)("ShipTo", shipTo)}
            If place.Value Is Nothing Then Continue For
            Dim id As Long = tx.addresses.Count + 1
            tx.addresses.Add(New TransactionAddressModel With {.id = id, .line1 = place.Value.line1, .line2 = place.Value.line2, .line3 = place.Value.line3,
                .city = place.Value.city, .region = place.Value.region, .postalCode = place.Value.postalCode, .country = place.Value.country})
            tx.locationTypes.Add(New TransactionLocationTypeModel With {.documentAddressId = id, .locationTypeCode = place.Key})
        Next
        If tx.type = DocumentType.SalesOrder Then
            tx.status = DocumentStatus.Temporary
            tx.id = 0
            Return tx
        End If
        tx.status = If(Model.commit.GetValueOrDefault, DocumentStatus.Committed, DocumentStatus.Saved)
        Dim kept As TransactionModel = Transactions.FirstOrDefault(Function(t) t.companyId = tx.companyId AndAlso t.code = tx.code AndAlso t.type = tx.type)
        If kept Is Nothing Then
            tx.id = Transactions.Select(Function(t) t.id.Value).DefaultIfEmpty(0).Max + 1
        Else
            tx.id = kept.id
            tx.version = kept.version + 1
            Transactions.Remove(kept)
        End If
        Transactions.Add(tx)
        Return tx
    End Function

    ''' <summary>
    ''' Finds a kept transaction by company, code (which arrives escaped as a path part) and type,
    ''' applies the change, and deletes it from the service where asked.
    ''' </summary>
    Friend Function Change(Who As Caller, CompanyCode As String, TransactionCode As String, Type As DocumentType, Include As String,
                           Action As Action(Of TransactionModel), Optional Delete As Boolean = False) As TransactionModel
        Dim company As XElement = FindCompany(Who, CompanyCode)
        Dim code As String = Uri.UnescapeDataString(TransactionCode)
        Dim tx As TransactionModel = Transactions.FirstOrDefault(Function(t) t.companyId = CInt(company.@id) AndAlso t.code = code AndAlso t.type = Type)
        If tx Is Nothing Then Throw NotFound("Document not found.", "transactionCode")
        If Action IsNot Nothing Then
            Action(tx)
            tx.modifiedDate = Date.UtcNow
        End If
        If Delete Then Transactions.Remove(tx)
        Return Included(tx, Include)
    End Function

    ''' <summary>
    ''' Leaves out the lines unless include asks for lines or details, and the addresses unless it
    ''' asks for addresses.
    ''' </summary>
    Friend Shared Function Included(Tx As TransactionModel, Include As String) As TransactionModel
        Dim asked As String = If(Include, "").ToLowerInvariant
        Dim copy As TransactionModel = CType(Serializer.Deserialize(New StringReader(Serialized(Tx))), TransactionModel)
        If Not (asked.Contains("lines") OrElse asked.Contains("details")) Then copy.lines = Nothing
        If Not asked.Contains("addresses") Then
            copy.addresses = Nothing
            copy.locationTypes = Nothing
        End If
        Return copy
    End Function

    Private Shared Function Serialized(Tx As TransactionModel) As String
        Using writer As New StringWriter
            Serializer.Serialize(writer, Tx)
            Return writer.ToString
        End Using
    End Function

    ''' <summary>
    ''' Orders by "field [ASC|DESC]", then skips and takes; a top of 0 or none takes every row.
    ''' </summary>
    Friend Shared Function Page(Of T)(Rows As IEnumerable(Of T), Top As Integer?, Skip As Integer?, OrderBy As String) As FetchResult(Of T)
        ' Only one field can be ordered on, named exactly as the model field is, since GetField is
        ' case-sensitive; the real service takes a comma-separated list of sort statements.
        If Not String.IsNullOrEmpty(OrderBy) Then
            Dim parts() As String = OrderBy.Trim.Split(" "c)
            Dim field As Reflection.FieldInfo = GetType(T).GetField(parts(0))
            If field Is Nothing Then Throw Failure(ErrorCodeId.ValueRequiredError, 5, "Cannot order by " & parts(0) & ".", "$orderBy")
            If parts.Length > 1 AndAlso parts(1).Equals("DESC", StringComparison.OrdinalIgnoreCase) Then
                Rows = Rows.OrderByDescending(Function(r) field.GetValue(r))
            Else
                Rows = Rows.OrderBy(Function(r) field.GetValue(r))
            End If
        End If
        Rows = Rows.Skip(Skip.GetValueOrDefault)
        If Top.GetValueOrDefault > 0 Then Rows = Rows.Take(Top.Value)
        Return New FetchResult(Of T) With {.value = Rows.ToList}
    End Function

    Friend Shared Function UtcQuery(Path As AvaTaxPath, Name As String, Otherwise As Date) As Date
        If Not Path.Query.ContainsKey(Name) Then Return Otherwise
        Return Date.Parse(Path.Query(Name), CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal)
    End Function

    Friend Shared Function NotFound(Message As String, Target As String) As AvaTaxError
        Return Failure(ErrorCodeId.EntityNotFoundError, 4, Message, Target, "The " & Target & " given does not name anything the service holds.")
    End Function

    Friend Shared Function Failure(Code As ErrorCodeId, Number As Integer, Message As String, Target As String, Optional Description As String = Nothing) As AvaTaxError
        Return New AvaTaxError(New ErrorResult With {.error = New ErrorInfo With {.code = Code, .message = Message, .target = Target,
            .details = New List(Of ErrorDetail) From {New ErrorDetail With {.number = Number, .message = Message,
                .description = If(Description, Message), .refersTo = Target, .severity = SeverityLevel.Error}}}})
    End Function

End Class

End Namespace
