Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
''' <summary>
''' Shows an AvaTax transaction: its header, totals and status, and its lines.
''' </summary>
Public Class FormShowTransaction

    ''' <summary>
    ''' Both lists are filled once, while the form is built; later changes to the model do not
    ''' appear. Format with "d" shows the date in the current culture's short date pattern.
    ''' </summary>
    Public Sub New(Transaction As TransactionModel)
        InitializeComponent()
        With Transaction
            ' Each two-element array becomes one header row, with the label in the first column
            ' and the value in the second.
            For Each Field As String() In {
                    New String() {"Code", .code}, New String() {"Type", .type.ToString}, New String() {"Date", Format(.date, "d")},
                    New String() {"Status", .status.ToString}, New String() {"Customer", .customerCode},
                    New String() {"Reference", .referenceCode}, New String() {"Purchase order", .purchaseOrderNo},
                    New String() {"Entity use code", .entityUseCode}, New String() {"Exemption number", .exemptNo},
                    New String() {"Total amount", CStr(.totalAmount)}, New String() {"Total taxable", CStr(.totalTaxable)},
                    New String() {"Total exempt", CStr(.totalExempt)}, New String() {"Total tax", CStr(.totalTax)}}
                ListViewHeader.Items.Add(New ListViewItem(Field))
            Next
            ' The model may carry no lines, and in that case the check leaves the line list empty.
            If .lines IsNot Nothing Then
                For Each Line As TransactionLineModel In .lines
                    ' The columns are line number, item code, description, line amount, tax code
                    ' and tax. Amounts go through CStr, so they appear in the current culture with
                    ' no fixed number of decimals.
                    ListViewLines.Items.Add(New ListViewItem({Line.lineNumber, Line.itemCode, Line.description, CStr(Line.lineAmount), Line.taxCode, CStr(Line.tax)}))
                Next
            End If
        End With
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub
End Class
End Namespace
