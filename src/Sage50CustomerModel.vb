' Plain customer record with public fields and no logic of its own.
Namespace AvaTax_for_Sage_50
Public Class Sage50CustomerModel
    Public CustomerBillToName As String
    Public CustomerID As String
    Public Inactive As Boolean
    Public Index As Integer
End Class
End Namespace
