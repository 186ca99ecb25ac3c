Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
''' <summary>
''' Lists the addresses of an AvaTax transaction, each with the location type that refers to it.
''' </summary>
Public Class frmTransactionAddresses

    ''' <summary>
    ''' Each address becomes one row whose first column joins the codes of every location type that
    ''' points at it by id, such as "ShipFrom, ShipTo" when both refer to the same address.
    ''' Addresses must not be Nothing, but LocationTypes may be.
    ''' </summary>
    Public Sub New(Addresses As List(Of TransactionAddressModel), LocationTypes As List(Of TransactionLocationTypeModel))
        InitializeComponent()
        For Each Address As TransactionAddressModel In Addresses
            Dim Location As String = ""
            If LocationTypes IsNot Nothing Then
                ' An address that no location type names gets an empty first column.
                Location = String.Join(", ", LocationTypes.Where(Function(l) l.documentAddressId = Address.id).Select(Function(l) l.locationTypeCode))
            End If
            ListViewAddresses.Items.Add(New ListViewItem({Location, Address.line1, Address.line2, Address.line3, Address.city,
                                                          Address.region, Address.postalCode, Address.country}))
        Next
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub
End Class
End Namespace
