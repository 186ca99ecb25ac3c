' Stand-in for the Avalara.AvaTax.RestClient client library: the models, enums and error types
' that the program and the stand-in service exchange.

Namespace Avalara.AvaTax.RestClient

Public Enum AvaTaxEnvironment
    Sandbox
    Production
End Enum

''' <summary>
''' Holds only three document types, while the real enum has more, such as purchase orders and
''' purchase invoices.
''' </summary>
Public Enum DocumentType
    SalesOrder = 0
    SalesInvoice = 1
    ReturnInvoice = 5
End Enum

Public Enum DocumentStatus
    Temporary = 0
    Saved = 1
    Posted = 2
    Committed = 3
    Cancelled = 4
    Adjusted = 5
End Enum

Public Enum VoidReasonCode
    DocVoided = 1
    DocDeleted = 2
End Enum

Public Enum TextCase
    Upper
    Mixed
End Enum

''' <summary>
''' Only four of the real enum's many error codes are defined here.
''' </summary>
Public Enum ErrorCodeId
    EntityNotFoundError = 4
    ValueRequiredError = 5
    AuthenticationException = 34
    AddressRangeError = 300
End Enum

Public Enum SeverityLevel
    Success
    Warning
    [Error]
    Exception
End Enum

''' <summary>
''' Holds only the rows, while the real result also carries the record count and a link to the next
''' page.
''' </summary>
Public Class FetchResult(Of T)
    Public value As New List(Of T)
End Class

Public Class AvaTaxError
    Inherits Exception

    Public [error] As ErrorResult

    Public Sub New(Result As ErrorResult)
        MyBase.New(Result.error.message)
        [error] = Result
    End Sub
End Class

Public Class ErrorResult
    Public [error] As ErrorInfo
End Class

Public Class ErrorInfo
    Public code As ErrorCodeId?
    Public message As String
    Public target As String
    Public details As List(Of ErrorDetail)
End Class

Public Class ErrorDetail
    Public number As Integer?
    Public message As String
    Public description As String
    Public refersTo As String
    Public severity As SeverityLevel?
End Class

Public Class AddressLocationInfo
    Public line1 As String
    Public line2 As String
    Public line3 As String
    Public city As String
    Public region As String
    Public postalCode As String
    Public country As String
End Class

Public Class AddressesModel
    Public shipFrom As AddressLocationInfo
    Public shipTo As AddressLocationInfo
End Class

Public Class LineItemModel
    Public number As String
    Public itemCode As String
    Public quantity As Decimal
    Public amount As Decimal
    Public revenueAccount As String
    Public taxCode As String
    Public ref1 As String
    Public description As String
End Class

Public Class CreateTransactionModel
    Public code As String
    Public type As DocumentType?
    Public companyCode As String
    Public [date] As Date
    Public customerCode As String
    Public entityUseCode As String
    Public exemptionNo As String
    Public purchaseOrderNo As String
    Public salespersonCode As String
    Public referenceCode As String
    Public commit As Boolean?
    Public lines As New List(Of LineItemModel)
    Public addresses As New AddressesModel
End Class

Public Class CommitTransactionModel
    Public commit As Boolean?
End Class

Public Class VoidTransactionModel
    Public code As VoidReasonCode?
End Class

Public Class TransactionAddressModel
    Public id As Long?
    Public line1 As String
    Public line2 As String
    Public line3 As String
    Public city As String
    Public region As String
    Public postalCode As String
    Public country As String
End Class

Public Class TransactionLocationTypeModel
    Public documentAddressId As Long?
    Public locationTypeCode As String
End Class

Public Class TransactionLineModel
    Public lineNumber As String
    Public itemCode As String
    Public description As String
    Public quantity As Decimal?
    Public lineAmount As Decimal?
    Public taxCode As String
    Public taxableAmount As Decimal?
    Public exemptAmount As Decimal?
    Public tax As Decimal?
End Class

''' <summary>
''' Like every model here, this uses public fields where the real library uses properties;
''' Service.Page relies on this, since it finds its $orderBy field through GetField.
''' </summary>
Public Class TransactionModel
    Public id As Long?
    Public code As String
    Public companyId As Integer?
    Public [date] As Date?
    Public taxDate As Date?
    Public paymentDate As Date?
    Public status As DocumentStatus?
    Public type As DocumentType?
    Public batchCode As String
    Public currencyCode As String
    Public customerUsageType As String
    Public entityUseCode As String
    Public customerVendorCode As String
    Public customerCode As String
    Public exemptNo As String
    Public reconciled As Boolean?
    Public locationCode As String
    Public reportingLocationCode As String
    Public purchaseOrderNo As String
    Public referenceCode As String
    Public salespersonCode As String
    Public taxOverrideType As Integer?
    Public taxOverrideAmount As Decimal?
    Public taxOverrideReason As String
    Public totalAmount As Decimal?
    Public totalExempt As Decimal?
    Public totalDiscount As Decimal?
    Public totalTax As Decimal?
    Public totalTaxable As Decimal?
    Public totalTaxCalculated As Decimal?
    Public adjustmentReason As Integer?
    Public adjustmentDescription As String
    Public locked As Boolean?
    Public region As String
    Public country As String
    Public version As Integer?
    Public softwareVersion As String
    Public originAddressId As Long?
    Public destinationAddressId As Long?
    Public exchangeRateEffectiveDate As Date?
    Public exchangeRate As Decimal?
    Public isSellerImporterOfRecord As Boolean?
    Public description As String
    Public email As String
    Public businessIdentificationNo As String
    Public modifiedDate As Date?
    Public modifiedUserId As Integer?
    Public lines As List(Of TransactionLineModel)
    Public addresses As List(Of TransactionAddressModel)
    Public locationTypes As List(Of TransactionLocationTypeModel)
End Class

Public Class CompanyModel
    Public id As Integer
    Public accountId As Integer
    Public companyCode As String
    Public name As String
    Public isActive As Boolean?
    Public isDefault As Boolean?
End Class

Public Class AccountModel
    Public id As Integer
    Public name As String
End Class

Public Class TaxCodeModel
    Public taxCode As String
    Public description As String
End Class

Public Class EntityUseCodeModel
    Public code As String
    Public name As String
End Class

Public Class PingResultModel
    Public version As String
    Public authenticated As Boolean?
    Public authenticatedUserName As String
    Public authenticatedAccountId As Integer?
End Class

Public Class AddressResolutionModel
    Public validatedAddresses As New List(Of AddressLocationInfo)
    Public messages As New List(Of String)
End Class

Public Class AuditModel
    Public transactionId As Long
    Public accountId As Integer
    Public ipAddress As String
    Public machineName As String
    Public clientName As String
    Public clientVersion As String
    Public adapterVersion As String
    Public serverName As String
    Public serverVersion As String
    Public referenceId As String
    Public severityLevelId As String
    Public serverTimestamp As Date
End Class

''' <summary>
''' A request path with {name} placeholders and a query string.
''' </summary>
Public Class AvaTaxPath
    Friend Path As String
    ''' <summary>
    ''' Query values are kept in this dictionary, which the client's RestCall reads back, rather
    ''' than being built into a query string for an HTTP request.
    ''' </summary>
    Friend ReadOnly Query As New Dictionary(Of String, String)

    Public Sub New(Path As String)
        Me.Path = Path
    End Sub

    Public Sub ApplyField(Name As String, Value As Object)
        Path = Path.Replace("{" & Name & "}", Uri.EscapeDataString(Convert.ToString(Value)))
    End Sub

    Public Sub AddQuery(Name As String, Value As Object)
        If Value IsNot Nothing Then Query(Name) = Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
    End Sub
End Class

End Namespace
