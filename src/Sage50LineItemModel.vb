' Plain data holder for one item entry, with public fields and no logic.
Namespace AvaTax_for_Sage_50
Public Class Sage50LineItemModel
    Public Inactive As Boolean
    Public Index As Integer
    Public ItemDescription As String
    Public ItemID As String
    Public ItemTaxType As Short
End Class
End Namespace
