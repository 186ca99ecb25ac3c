' Shows a dialog listing the account's AvaTax companies and records the one the user picks. On
' load it asks the global REST client for companies ordered by company code and fills a detail
' list, one row each. Clicking OK copies the selected row's code and ID into the global Sage 50
' company variables and closes the form.
Imports Avalara.AvaTax.RestClient


Namespace AvaTax_for_Sage_50
Public Class frmAvaTaxCompanyCodes

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' With no row selected, SelectedItems(0) throws, the empty Catch swallows it, and both
            ' globals keep their earlier values.
            gblSage50CompanyCode = ListView_CompanyCode.SelectedItems(0).Text 'Get the company code from the text of the selected ListView item.
            ' Sub-item 3 is the company ID column added fourth in the Load handler, so the column
            ' order there must stay in step with this index.
            gblSage50CompanyID = CInt(ListView_CompanyCode.SelectedItems(0).SubItems(3).Text) 'Get the company ID from the fourth sub-item of the selected ListView item.
        Catch ex As Exception
        End Try

        Me.Close()
    End Sub

    Private Sub FrmAvaTaxCompanyCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim CurrentListItem As ListViewItem ' Declare ListView objects

        Dim CompanyStatus As String

        Cursor = Cursors.WaitCursor

        Dim lResult As FetchResult(Of CompanyModel)

        ' CompanyQuerySkip is passed as the number of records to skip; the results come back
        ' ordered by company code.
        lResult = gblLocalClient.QueryCompanies(Nothing, Nothing, Nothing, CompanyQuerySkip, "companyCode ASC")
        If lResult Is Nothing Then
            MsgBox("Please stop and restart this application.")
            Me.Close()
            Return
        End If

        Dim lList As List(Of CompanyModel) = lResult.value.ToList

        With ListView_CompanyCode

            .Visible = True
            .Items.Clear()
            .View = View.Details
            ' No sorting is applied, so rows stay in the server's company code order.
            .Sorting = SortOrder.None
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .FullRowSelect = True

            For Each company As CompanyModel In lList

                CurrentListItem = New ListViewItem(company.companyCode.ToString)
                CurrentListItem.SubItems.Add(company.name.ToString)
                CurrentListItem.SubItems.Add(company.accountId.ToString)
                CurrentListItem.SubItems.Add(company.id.ToString)

                CompanyStatus = ""
                ' The status column reads ACTIVE or INACTIVE, with two spaces and DEFAULT appended
                ' for the default company, for example "ACTIVE  DEFAULT".
                If company.isActive = True Then
                    CompanyStatus = "ACTIVE"
                Else
                    CompanyStatus = "INACTIVE"
                End If
                If company.isDefault = True Then
                    CompanyStatus = CompanyStatus & "  DEFAULT"
                End If
                CurrentListItem.SubItems.Add(CompanyStatus)

                .Items.Add(CurrentListItem)
            Next
        End With

        Cursor = Cursors.Default
    End Sub
End Class
End Namespace
