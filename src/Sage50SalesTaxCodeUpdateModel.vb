' Pairs a customer index and an address index with a sales tax code, as plain public fields.
Namespace AvaTax_for_Sage_50
Public Class Sage50SalesTaxCodeUpdateModel
    Public CustomerIndex As Integer
    Public AddressIndex As Integer
    Public SalesTaxCode As String
End Class
End Namespace
