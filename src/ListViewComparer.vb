Namespace AvaTax_for_Sage_50
''' <summary>
''' Sorts list view rows by the text of one column; Descending reverses the order.
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Private ReadOnly Column As Integer
    Private ReadOnly Order As SortOrder

    Public Sub New(Column As Integer, Order As SortOrder)
        Me.Column = Column
        Me.Order = Order
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = String.Compare(CType(x, ListViewItem).SubItems(Column).Text, CType(y, ListViewItem).SubItems(Column).Text)
        If Order = SortOrder.Descending Then Return -result
        Return result
    End Function
End Class
End Namespace
