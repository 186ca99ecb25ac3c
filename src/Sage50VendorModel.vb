' Plain vendor record with public fields and no logic of its own.
Namespace AvaTax_for_Sage_50
Public Class Sage50VendorModel
    Public VendorName As String
    Public VendorID As String
    Public Inactive As Boolean
    Public Index As Integer
End Class
End Namespace
