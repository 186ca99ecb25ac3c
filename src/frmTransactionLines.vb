Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
''' <summary>
''' Lists the lines of an AvaTax transaction.
''' </summary>
Public Class frmTransactionLines

    ''' <summary>
    ''' Each transaction line becomes one row, with its columns in the list view's order, from line
    ''' number to tax. The amounts become text through CStr, so they follow the current culture.
    ''' Lines must not be Nothing.
    ''' </summary>
    Public Sub New(Lines As List(Of TransactionLineModel))
        InitializeComponent()
        For Each Line As TransactionLineModel In Lines
            ListViewLines.Items.Add(New ListViewItem({Line.lineNumber, Line.itemCode, Line.description, CStr(Line.quantity), CStr(Line.lineAmount),
                                                      Line.taxCode, CStr(Line.taxableAmount), CStr(Line.exemptAmount), CStr(Line.tax)}))
        Next
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub
End Class
End Namespace
