' Holds one address record as plain public fields with no logic of its own. Sage50CompanyDataModel
' creates one for its Address field, so a company's address is never Nothing when the company
' model is first built.
Namespace AvaTax_for_Sage_50
Public Class Sage50AddressModel
    Public AddressRecordNumber As Integer
    Public AddressTypeDesc As String
    Public AddressTypeNumber As String
    Public Address1 As String
    Public Address2 As String
    Public City As String
    Public Country As String
    Public CustomerRecordNumber As Integer
    Public GUID As String
    Public LastUpdateCounter As Integer
    Public Name As String
    Public State As String
    Public TaxCode As String
    Public VendorRecordNumber As Integer
    Public Zipcode As String
End Class
End Namespace
