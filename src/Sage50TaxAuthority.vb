' Describes one tax authority as plain public fields, and Sage50SalesTaxCodeModel holds a list of
' these. Rate, Rate2 and TaxChangedAt are Doubles that nothing here checks.
Namespace AvaTax_for_Sage_50
Public Class Sage50TaxAuthority
    Public AccountIndex As Integer
    Public GUID As String
    Public ID As String
    Public LastModified As String
    Public LastUpdateCounter As Integer
    Public Name As String
    Public Rate As Double
    Public Rate2 As Double
    Public TaxBasis As Integer
    Public TaxChangedAt As Double
    Public TaxUsesFormula As Boolean
    Public VendorIndex As Integer
End Class
End Namespace
