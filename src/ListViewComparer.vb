Namespace AvaTax_for_Sage_50
''' <summary>
''' Sorts list view rows by one column: as numbers where both cells read as numbers, as dates where
''' both read as dates, otherwise by their text; Descending reverses the order.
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
        Dim textX As String = CType(x, ListViewItem).SubItems(Column).Text
        Dim textY As String = CType(y, ListViewItem).SubItems(Column).Text
        Dim numberX, numberY As Double
        Dim dateX, dateY As Date
        Dim result As Integer
        If Double.TryParse(textX, numberX) AndAlso Double.TryParse(textY, numberY) Then
            result = numberX.CompareTo(numberY)
        ElseIf Date.TryParse(textX, dateX) AndAlso Date.TryParse(textY, dateY) Then
            result = dateX.CompareTo(dateY)
        Else
            result = String.Compare(textX, textY)
        End If
        If Order = SortOrder.Descending Then Return -result
        Return result
    End Function
End Class
End Namespace
