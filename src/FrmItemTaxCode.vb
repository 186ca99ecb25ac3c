' Lets the user pick an AvaTax tax code for the item at gblSelectedItemTaxCode. Loading lists a
' blank row plus each code in gblAvaTaxTaxCodes, sorts them and preselects the item's current
' code, keeping its row in SelectedItem for the visibility handler. OK, Enter and double-click go
' through CloseForm, which writes the choice back and calls UpdateXmlItemTaxCodes; Cancel closes
' without writing.
Option Explicit On

Namespace AvaTax_for_Sage_50
Public Class FrmItemTaxCode

    ''' <summary>
    ''' Row of the item's current code, or -1 when no listed code matches it.
    ''' </summary>
    Dim SelectedItem As Integer

    Private Sub FrmItemTaxCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim itemTaxCode As String
        Dim intCount As Integer
        Dim index As Integer
        Dim itemView As ListViewItem

        labelItemID.Text = gblItemTaxCodes(gblSelectedItemTaxCode).ItemID
        itemTaxCode = gblItemTaxCodes(gblSelectedItemTaxCode).TaxCode
        intCount = 0
        SelectedItem = -1

        'Populate item tax code list
        With lvItemTaxCode
            .Items.Clear()
            .View = View.Details
            .Sorting = SortOrder.None
            ' The blank first row lets the user clear the code and pushes each code one row down,
            ' so intCount counts from 1; the code at index 2 lands on row 3.
            itemView = New ListViewItem("")
            .Items.Add(itemView)

            For index = 0 To gblNumberOfAvaTaxTaxCodeRecords - 1
                intCount = intCount + 1
                itemView = New ListViewItem(gblAvaTaxTaxCodes(index).TaxCode)
                itemView.SubItems.Add(gblAvaTaxTaxCodes(index).Description)
                .Items.Add(itemView)
                If gblAvaTaxTaxCodes(index).TaxCode = itemTaxCode Then
                    SelectedItem = intCount
                End If
            Next index

            .HeaderStyle = ColumnHeaderStyle.None
            .FullRowSelect = True
            .Sorting = SortOrder.Ascending
            ' Sorting moves the rows, so the item's code is found again by its text.
            If SelectedItem >= 0 Then SelectedItem = .Items.Cast(Of ListViewItem).First(Function(i) i.Text = itemTaxCode).Index

            If SelectedItem >= 0 Then                 ' Selected item was previously selected
                .Items.Item(SelectedItem).Selected = True
                .Select()
            End If

            .Focus()
        End With
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        CloseForm()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        Me.Close()
    End Sub

    Private Sub LvItemTaxCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvItemTaxCode.KeyPress
        ' Character 13 is Enter, which confirms the choice like OK.
        If Asc(e.KeyChar) = 13 Then
            CloseForm()
        End If
    End Sub

    Private Sub CloseForm()

        Dim ex As Exception
        Dim itemTaxCode As String

        ' With no row selected, Item(0) throws and the empty Catch skips the update, so the form
        ' closes with the code unchanged; choosing the blank row stores an empty code.
        Try
            itemTaxCode = lvItemTaxCode.SelectedItems.Item(0).Text
            gblItemTaxCodes(gblSelectedItemTaxCode).TaxCode = itemTaxCode.TrimEnd
            UpdateXmlItemTaxCodes()
        Catch ex
        End Try

        Me.Close()
    End Sub


    Private Sub FrmItemTaxCode_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            If SelectedItem >= 0 Then
                lvItemTaxCode.Items.Item(SelectedItem).EnsureVisible()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LvItemTaxCode_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvItemTaxCode.MouseDoubleClick
        CloseForm()
    End Sub
End Class
End Namespace
