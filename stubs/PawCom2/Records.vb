' Stand-in for the PawCom2 Sage 50 data library: the record classes. Each is a view on the
' current record of the Btrieve handle that Initialize binds it to.

Namespace PawCom2

Public Class Customers

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property CustomerID As String
        Get
            Return h.Text("CustomerID")
        End Get
    End Property

    Public ReadOnly Property CustomerBillToName As String
        Get
            Return h.Text("CustomerBillToName")
        End Get
    End Property

    Public ReadOnly Property ResaleNumber As String
        Get
            Return h.Text("ResaleNumber")
        End Get
    End Property

    Public ReadOnly Property Inactive As Boolean
        Get
            Return h.Flag("Inactive")
        End Get
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return CInt(h.Number("Index"))
        End Get
    End Property

    Public Property Sales(Period As Short) As Double
        Get
            Return h.Number("Sales(" & Period & ")")
        End Get
        Set(value As Double)
            h.SetNumber("Sales(" & Period & ")", value)
        End Set
    End Property

    Public Property Receipts(Period As Short) As Double
        Get
            Return h.Number("Receipts(" & Period & ")")
        End Get
        Set(value As Double)
            h.SetNumber("Receipts(" & Period & ")", value)
        End Set
    End Property

    Public Property CurrentBalance As Double
        Get
            Return h.Number("CurrentBalance")
        End Get
        Set(value As Double)
            h.SetNumber("CurrentBalance", value)
        End Set
    End Property

    Public Property LastInvoiceAmount As Double
        Get
            Return h.Number("LastInvoiceAmount")
        End Get
        Set(value As Double)
            h.SetNumber("LastInvoiceAmount", value)
        End Set
    End Property

End Class

Public Class LineItems

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property ItemClass As Short
        Get
            Return CShort(h.Number("ItemClass"))
        End Get
    End Property

    Public ReadOnly Property Inactive As Boolean
        Get
            Return h.Flag("Inactive")
        End Get
    End Property

    Public ReadOnly Property ItemID As String
        Get
            Return h.Text("ItemID")
        End Get
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return CInt(h.Number("Index"))
        End Get
    End Property

    Public ReadOnly Property ItemDescription As String
        Get
            Return h.Text("ItemDescription")
        End Get
    End Property

    Public ReadOnly Property ItemTaxType As Short
        Get
            Return CShort(h.Number("ItemTaxType"))
        End Get
    End Property

End Class

Public Class JrnlHdr

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property NRecord As Integer
        Get
            Return CInt(h.Number("NRecord"))
        End Get
    End Property

    Public ReadOnly Property JournalID As Short
        Get
            Return CShort(h.Number("JournalID"))
        End Get
    End Property

    Public ReadOnly Property JournalEx As Short
        Get
            Return CShort(h.Number("JournalEx"))
        End Get
    End Property

    Public ReadOnly Property JrnlTypeEx As Short
        Get
            Return CShort(h.Number("JrnlTypeEx"))
        End Get
    End Property

    Public ReadOnly Property Period As Short
        Get
            Return CShort(h.Number("Period"))
        End Get
    End Property

    Public ReadOnly Property TrxDate As Date
        Get
            Return h.Day("TrxDate")
        End Get
    End Property

    Public ReadOnly Property IDNumber As Integer
        Get
            Return CInt(h.Number("IDNumber"))
        End Get
    End Property

    Public ReadOnly Property SalesRepIndex As Integer
        Get
            Return CInt(h.Number("SalesRepIndex"))
        End Get
    End Property

    Public ReadOnly Property RecurrenceIndex As Integer
        Get
            Return CInt(h.Number("RecurrenceIndex"))
        End Get
    End Property

    Public ReadOnly Property Posted As Boolean
        Get
            Return h.Flag("Posted")
        End Get
    End Property

    Public Property Amount As Double
        Get
            Return h.Number("Amount")
        End Get
        Set(value As Double)
            h.SetNumber("Amount", value)
        End Set
    End Property

    Public ReadOnly Property AmountPaid As Double
        Get
            Return h.Number("AmountPaid")
        End Get
    End Property

    Public Property PaidOnInvoice As Double
        Get
            Return h.Number("PaidOnInvoice")
        End Get
        Set(value As Double)
            h.SetNumber("PaidOnInvoice", value)
        End Set
    End Property

    Public Property Reference As String
        Get
            Return h.Text("Reference")
        End Get
        Set(value As String)
            h.SetText("Reference", value)
        End Set
    End Property

    Public ReadOnly Property SalesTaxCode As String
        Get
            Return h.Text("SalesTaxCode")
        End Get
    End Property

    Public ReadOnly Property CustomerInvoiceNo As String
        Get
            Return h.Text("CustomerInvoiceNo")
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderNumber As String
        Get
            Return h.Text("PurchaseOrderNumber")
        End Get
    End Property

    Public ReadOnly Property OrderNumber As String
        Get
            Return h.Text("OrderNumber")
        End Get
    End Property

    Public ReadOnly Property ShipVia As String
        Get
            Return h.Text("ShipVia")
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return h.Text("Name")
        End Get
    End Property

    Public ReadOnly Property Address1 As String
        Get
            Return h.Text("Address1")
        End Get
    End Property

    Public ReadOnly Property Address2 As String
        Get
            Return h.Text("Address2")
        End Get
    End Property

    Public ReadOnly Property City As String
        Get
            Return h.Text("City")
        End Get
    End Property

    Public ReadOnly Property State As String
        Get
            Return h.Text("State")
        End Get
    End Property

    Public ReadOnly Property Zipcode As String
        Get
            Return h.Text("Zipcode")
        End Get
    End Property

    Public ReadOnly Property Country As String
        Get
            Return h.Text("Country")
        End Get
    End Property

    Public ReadOnly Property ShipToName As String
        Get
            Return h.Text("ShipToName")
        End Get
    End Property

    Public ReadOnly Property ShipToAddress1 As String
        Get
            Return h.Text("ShipToAddress1")
        End Get
    End Property

    Public ReadOnly Property ShipToAddress2 As String
        Get
            Return h.Text("ShipToAddress2")
        End Get
    End Property

    Public ReadOnly Property ShipToCity As String
        Get
            Return h.Text("ShipToCity")
        End Get
    End Property

    Public ReadOnly Property ShipToState As String
        Get
            Return h.Text("ShipToState")
        End Get
    End Property

    Public ReadOnly Property ShipToZipcode As String
        Get
            Return h.Text("ShipToZipcode")
        End Get
    End Property

    Public ReadOnly Property ShipToCountry As String
        Get
            Return h.Text("ShipToCountry")
        End Get
    End Property

End Class

Public Class JrnlRow

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public Sub ClearRecord()
        h.ClearBuffer()
    End Sub

    Public Property NRecord As Integer
        Get
            Return CInt(h.Number("NRecord"))
        End Get
        Set(value As Integer)
            h.SetNumber("NRecord", value)
        End Set
    End Property

    Public Property LineNo As Short
        Get
            Return CShort(h.Number("LineNo"))
        End Get
        Set(value As Short)
            h.SetNumber("LineNo", value)
        End Set
    End Property

    Public Property JournalID As Short
        Get
            Return CShort(h.Number("JournalID"))
        End Get
        Set(value As Short)
            h.SetNumber("JournalID", value)
        End Set
    End Property

    Public Property TrxType As Short
        Get
            Return CShort(h.Number("TrxType"))
        End Get
        Set(value As Short)
            h.SetNumber("TrxType", value)
        End Set
    End Property

    Public ReadOnly Property TaxType As Short
        Get
            Return CShort(h.Number("TaxType"))
        End Get
    End Property

    Public Property TrxDate As Date
        Get
            Return h.Day("TrxDate")
        End Get
        Set(value As Date)
            h.SetDay("TrxDate", value)
        End Set
    End Property

    Public Property Amount As Double
        Get
            Return h.Number("Amount")
        End Get
        Set(value As Double)
            h.SetNumber("Amount", value)
        End Set
    End Property

    Public Property Extension As Double
        Get
            Return h.Number("Extension")
        End Get
        Set(value As Double)
            h.SetNumber("Extension", value)
        End Set
    End Property

    Public ReadOnly Property Quantity As Double
        Get
            Return h.Number("Quantity")
        End Get
    End Property

    Public Property AccountIndex As Integer
        Get
            Return CInt(h.Number("AccountIndex"))
        End Get
        Set(value As Integer)
            h.SetNumber("AccountIndex", value)
        End Set
    End Property

    Public ReadOnly Property ItemIndex As Integer
        Get
            Return CInt(h.Number("ItemIndex"))
        End Get
    End Property

    Public ReadOnly Property OtherNRecord As Integer
        Get
            Return CInt(h.Number("OtherNRecord"))
        End Get
    End Property

    Public Property CustomerIndex As Integer
        Get
            Return CInt(h.Number("CustomerIndex"))
        End Get
        Set(value As Integer)
            h.SetNumber("CustomerIndex", value)
        End Set
    End Property

    Public Property Description As String
        Get
            Return h.Text("Description")
        End Get
        Set(value As String)
            h.SetText("Description", value)
        End Set
    End Property

    Public Property TaxCode As String
        Get
            Return h.Text("TaxCode")
        End Get
        Set(value As String)
            h.SetText("TaxCode", value)
        End Set
    End Property

    Public Property InvoiceNumber As String
        Get
            Return h.Text("InvoiceNumber")
        End Get
        Set(value As String)
            h.SetText("InvoiceNumber", value)
        End Set
    End Property

    Public Property GUID As String
        Get
            Return h.Text("GUID")
        End Get
        Set(value As String)
            h.SetText("GUID", value)
        End Set
    End Property

End Class

Public Class Chart

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property AccountID As String
        Get
            Return h.Text("AccountID")
        End Get
    End Property

    Public Property Credit(Period As Short) As Double
        Get
            Return h.Number("Credit(" & Period & ")")
        End Get
        Set(value As Double)
            h.SetNumber("Credit(" & Period & ")", value)
        End Set
    End Property

    Public Property Debit(Period As Short) As Double
        Get
            Return h.Number("Debit(" & Period & ")")
        End Get
        Set(value As Double)
            h.SetNumber("Debit(" & Period & ")", value)
        End Set
    End Property

    Public Property Activity(Period As Short) As Double
        Get
            Return h.Number("Activity(" & Period & ")")
        End Get
        Set(value As Double)
            h.SetNumber("Activity(" & Period & ")", value)
        End Set
    End Property

End Class

Public Class GeneralData

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property CurrentPeriod As Short
        Get
            Return CShort(h.Number("CurrentPeriod"))
        End Get
    End Property

    Public ReadOnly Property PeriodStartDate(Period As Short) As Date
        Get
            Return h.Day("PeriodStartDate(" & Period & ")")
        End Get
    End Property

    Public ReadOnly Property PeriodEndDate(Period As Short) As Date
        Get
            Return h.Day("PeriodEndDate(" & Period & ")")
        End Get
    End Property

End Class

Public Class DefaultShipMethod

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property Description(Index As Short) As String
        Get
            Return h.Text("Description(" & Index & ")")
        End Get
    End Property

End Class

Public Class DefaultCustomerData

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public Property NextInvoiceNumber As String
        Get
            Return h.Text("NextInvoiceNumber")
        End Get
        Set(value As String)
            h.SetText("NextInvoiceNumber", value)
        End Set
    End Property

End Class

Public Class Employees

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property EmployeeID As String
        Get
            Return h.Text("EmployeeID")
        End Get
    End Property

End Class

Public Class CompanyInformation

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public Property CompanyName As String
        Get
            Return h.Text("CompanyName")
        End Get
        Set(value As String)
            h.SetText("CompanyName", value)
        End Set
    End Property

    Public Property Name As String
        Get
            Return h.Text("Name")
        End Get
        Set(value As String)
            h.SetText("Name", value)
        End Set
    End Property

    Public Property Address1 As String
        Get
            Return h.Text("Address1")
        End Get
        Set(value As String)
            h.SetText("Address1", value)
        End Set
    End Property

    Public Property Address2 As String
        Get
            Return h.Text("Address2")
        End Get
        Set(value As String)
            h.SetText("Address2", value)
        End Set
    End Property

    Public Property City As String
        Get
            Return h.Text("City")
        End Get
        Set(value As String)
            h.SetText("City", value)
        End Set
    End Property

    Public Property State As String
        Get
            Return h.Text("State")
        End Get
        Set(value As String)
            h.SetText("State", value)
        End Set
    End Property

    Public Property Zipcode As String
        Get
            Return h.Text("Zipcode")
        End Get
        Set(value As String)
            h.SetText("Zipcode", value)
        End Set
    End Property

    Public Property Country As String
        Get
            Return h.Text("Country")
        End Get
        Set(value As String)
            h.SetText("Country", value)
        End Set
    End Property

    Public ReadOnly Property CompanyType As Short
        Get
            Return CShort(h.Number("CompanyType"))
        End Get
    End Property

    Public ReadOnly Property PostingType As Short
        Get
            Return CShort(h.Number("PostingType"))
        End Get
    End Property

    Public ReadOnly Property Email As String
        Get
            Return h.Text("Email")
        End Get
    End Property

    Public ReadOnly Property FEIN As String
        Get
            Return h.Text("FEIN")
        End Get
    End Property

    Public ReadOnly Property SEIN As String
        Get
            Return h.Text("SEIN")
        End Get
    End Property

    Public ReadOnly Property WebSite As String
        Get
            Return h.Text("WebSite")
        End Get
    End Property

    Public ReadOnly Property IsCashBasis As Boolean
        Get
            Return h.Flag("IsCashBasis")
        End Get
    End Property

End Class

Public Class TaxAuthority

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property AccountIndex As Integer
        Get
            Return CInt(h.Number("AccountIndex"))
        End Get
    End Property

End Class

Public Class SalesTaxCode

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property Authority(Index As Short) As String
        Get
            Return h.Text("Authority(" & Index & ")")
        End Get
    End Property

    Public ReadOnly Property SalesTaxCode As String
        Get
            Return h.Text("SalesTaxCode")
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return h.Text("Description")
        End Get
    End Property

    Public ReadOnly Property TaxFreight As Boolean
        Get
            Return h.Flag("TaxFreight")
        End Get
    End Property

End Class

Public Class Addresses

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public Property Name As String
        Get
            Return h.Text("Name")
        End Get
        Set(value As String)
            h.SetText("Name", value)
        End Set
    End Property

    Public Property AddressLine1 As String
        Get
            Return h.Text("AddressLine1")
        End Get
        Set(value As String)
            h.SetText("AddressLine1", value)
        End Set
    End Property

    Public Property AddressLine2 As String
        Get
            Return h.Text("AddressLine2")
        End Get
        Set(value As String)
            h.SetText("AddressLine2", value)
        End Set
    End Property

    Public Property City As String
        Get
            Return h.Text("City")
        End Get
        Set(value As String)
            h.SetText("City", value)
        End Set
    End Property

    Public Property State As String
        Get
            Return h.Text("State")
        End Get
        Set(value As String)
            h.SetText("State", value)
        End Set
    End Property

    Public Property ZIP As String
        Get
            Return h.Text("ZIP")
        End Get
        Set(value As String)
            h.SetText("ZIP", value)
        End Set
    End Property

    Public Property Country As String
        Get
            Return h.Text("Country")
        End Get
        Set(value As String)
            h.SetText("Country", value)
        End Set
    End Property

    Public Property TaxCode As String
        Get
            Return h.Text("TaxCode")
        End Get
        Set(value As String)
            h.SetText("TaxCode", value)
        End Set
    End Property

    Public ReadOnly Property AddressTypeDesc As String
        Get
            Return h.Text("AddressTypeDesc")
        End Get
    End Property

    Public ReadOnly Property AddressTypeNumber As Integer
        Get
            Return CInt(h.Number("AddressTypeNumber"))
        End Get
    End Property

    Public ReadOnly Property CustomerRecordNumber As Integer
        Get
            Return CInt(h.Number("CustomerRecordNumber"))
        End Get
    End Property

    Public ReadOnly Property VendorRecordNumber As Integer
        Get
            Return CInt(h.Number("VendorRecordNumber"))
        End Get
    End Property

    Public ReadOnly Property GUID As String
        Get
            Return h.Text("GUID")
        End Get
    End Property

    Public ReadOnly Property LastUpdateCounter As Integer
        Get
            Return CInt(h.Number("LastUpdateCounter"))
        End Get
    End Property

End Class

Public Class Vendors

    Private h As Btrieve

    Public Sub Initialize(ThreadIndex As Integer)
        h = Btrieve.Bound(ThreadIndex)
    End Sub

    Public ReadOnly Property VendorName As String
        Get
            Return h.Text("VendorName")
        End Get
    End Property

    Public ReadOnly Property VendorID As String
        Get
            Return h.Text("VendorID")
        End Get
    End Property

    Public ReadOnly Property Inactive As Boolean
        Get
            Return h.Flag("Inactive")
        End Get
    End Property

    Public ReadOnly Property VendorIndex As Integer
        Get
            Return CInt(h.Number("VendorIndex"))
        End Get
    End Property

End Class

End Namespace
