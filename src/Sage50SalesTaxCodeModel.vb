' Describes one sales tax code and its tax authorities. TaxAuthorities has no initializer, so it
' stays Nothing until a caller assigns a list.
Namespace AvaTax_for_Sage_50
Public Class Sage50SalesTaxCodeModel
    Public Description As String
    Public GUID As String
    Public LastUpdateCounter As Integer
    Public SalesTaxCode As String
    Public TaxFreight As Boolean
    Public TaxAuthorities As List(Of Sage50TaxAuthority)
End Class
End Namespace
