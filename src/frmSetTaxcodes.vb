' Lets the user assign one sales tax code to many Sage 50 customer addresses at once. LoadTaxCodes
' reads customers and all addresses through AccountingSoftwareRoutines, matches each address to
' its customer by record number, fills the checkable list lvTaxCodes and the combo cbTaxCodes, and
' reports the time taken. The buttons check or uncheck rows, and column clicks sort through
' ListViewComparer, marking the sorted header with a "> " or "< " prefix. BtnChangeTaxCodes reads
' two hidden subitems from each checked row, sends them with the chosen code to
' UpdateCustomerTaxCodes, and then reloads the whole list.
Namespace AvaTax_for_Sage_50
Public Class frmSetTaxcodes
    ''' <summary>
    ''' Header that currently carries the two-character sort prefix. It stays Nothing until the
    ''' first column click.
    ''' </summary>
    Dim m_SortingColumn As ColumnHeader
    Private ReadOnly ASR As AccountingSoftwareRoutines = New AccountingSoftwareRoutines

    Private Sub FrmSetTaxcodes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblStatus.Text = ""
        ' Showing and painting the form first lets the status label appear while the slow load
        ' below runs.
        Me.Show()
        Me.Update()
        LoadTaxCodes()
        ProgressBar1.Visible = False
    End Sub

    Private Sub LoadTaxCodes()
        Me.Cursor = Cursors.WaitCursor
        LblStatus.Text = ""

        Dim cust As String
        Dim index As Integer
        Dim ndxItem As ListViewItem
        Dim ndxCust As Integer
        Dim custCount As Integer
        Dim custList As List(Of Sage50CustomerModel) = New List(Of Sage50CustomerModel)
        Dim addrList As List(Of Sage50AddressModel) = New List(Of Sage50AddressModel)
        Dim taxCodes As List(Of Sage50SalesTaxCodeModel)
        Dim fullAddress As String

        LblStatus.Text = "Initializaing form . . ."
        LblStatus.Update()
        Try
            custList = ASR.GetSage50Customers
        Catch ex As Exception
            Dim msg As String = "LoadTaxCodes:" & vbCrLf & ex.Message
            MsgBox(msg)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        custCount = custList.Count

        With lvTaxCodes
            .Visible = True
            .Items.Clear()
            .View = View.Details
            .Sorting = SortOrder.None
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .FullRowSelect = True
            .CheckBoxes = True
        End With

        Dim lvItems As New List(Of ListViewItem)
        Dim ndxAddr As Integer = 0
        Dim sw As Stopwatch = New Stopwatch
        Dim lvPerCust As Integer
        Dim lvCount As Integer
        sw.Start()

        ' Unlike the other reads, this one has no Try, so a failure here propagates to the caller.
        addrList = ASR.GetSage50CustomerAddressesAll 'ver 10040
        fullAddress = ""

        ProgressBar1.Visible = True
        ProgressBar1.Minimum = 0
        ' The bar moves about every hundredth address. With 2500 addresses it moves every 25. With
        ' fewer than about 50, CInt rounds to 0, which is forced to 1.
        lvPerCust = CInt(addrList.Count / 100)     ' alter timing intervals
        If lvPerCust = 0 Then lvPerCust = 1
        ' The bar is given ndxAddr, a zero-based index, so the top is Count - 1. Math.Max keeps
        ' the maximum at 0 when there are no addresses.
        ProgressBar1.Maximum = Math.Max(addrList.Count - 1, 0)
        lvCount = 0
        LblStatus.Text = "Reading addresses from Sage50 . . ."
        LblStatus.Update()

        For Each Sage50Address As Sage50AddressModel In addrList
            lvCount += 1
            If lvCount = lvPerCust Then
                ProgressBar1.Value = ndxAddr
                ProgressBar1.Update()
                lvCount = 0
            End If

            ' Addresses with record number 0 belong to no customer and get no row.
            If Sage50Address.CustomerRecordNumber <> 0 Then
                ndxCust = Sage50Address.CustomerRecordNumber
                cust = ""
                ' This is a linear search of every customer for each address, so the cost grows
                ' with addresses × customers. If no customer matches, or the bill-to name is
                ' empty, cust stays empty and no row is added.
                For index = 0 To custCount - 1
                    If ndxCust = custList(index).Index Then
                        cust = custList(index).CustomerBillToName
                        fullAddress = Sage50Address.Address1
                        If Sage50Address.Address2 <> "" Then
                            fullAddress = fullAddress & ", " & Sage50Address.Address2
                        End If
                        Exit For
                    End If
                Next
                If cust <> "" Then
                    ndxItem = New ListViewItem(cust)
                    ndxItem.SubItems().Add(Sage50Address.Name)
                    ndxItem.SubItems().Add(fullAddress)
                    ndxItem.SubItems().Add(Sage50Address.City)
                    ndxItem.SubItems().Add(Sage50Address.State)
                    ndxItem.SubItems().Add(Sage50Address.AddressTypeDesc)
                    ndxItem.SubItems().Add(Sage50Address.TaxCode)
                    ' Subitems 7 (customer record number) and 8 (address type number) are read
                    ' back by index in BtnChangeTaxCodes. Reordering these Add calls breaks the
                    ' update.
                    ndxItem.SubItems().Add(CStr(ndxCust))
                    ndxItem.SubItems().Add(Sage50Address.AddressTypeNumber)
                    lvItems.Add(ndxItem)
                End If
            End If

            ' This counts every address read, including skipped ones, so the status total can
            ' exceed the rows shown.
            ndxAddr += 1 'ver 10043
        Next
        ProgressBar1.Visible = False

        LblStatus.Text = "Adding addresses to form . . ."
        LblStatus.Update()
        ' Rows are collected first and added in one batch inside BeginUpdate/EndUpdate, so the
        ' list is not redrawn once per row.
        lvTaxCodes.BeginUpdate()
        lvTaxCodes.Items.AddRange(lvItems.ToArray)
        lvTaxCodes.EndUpdate()

        taxCodes = New List(Of Sage50SalesTaxCodeModel)
        cbTaxCodes.Items.Clear()
        LblStatus.Text = "Adding addresses to form . . ."
        LblStatus.Update()

        Try
            taxCodes = ASR.GetTaxCodes     'ver 10026
        Catch ex As Exception
            ' On failure the combo stays empty and the loop below does nothing.
            MsgBox("Error loading tax codes:" & vbCrLf & ex.Message)
        End Try


        For Each sage50code As Sage50SalesTaxCodeModel In taxCodes
            cbTaxCodes.Items.Add(sage50code.SalesTaxCode)
        Next
        ' The timing covers the address read, the list fill and the tax code read, but not the
        ' customer read.
        sw.Stop()  'ver 10038

        ' Whole seconds of the load, minutes included. Loads under one second show only the count.
        If Int(sw.Elapsed.TotalSeconds) > 0 Then       'ver 10038
            LblStatus.Text = "Elapsed time = " & Int(sw.Elapsed.TotalSeconds).ToString & " seconds" & vbCrLf &
                             ndxAddr & " addresses"
        Else
            LblStatus.Text = ndxAddr & " addresses"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnCheckAll_Click(sender As Object, e As EventArgs) Handles btnCheckAll.Click
        Me.Cursor = Cursors.WaitCursor

        ' Works on every row, whether it is selected or not.
        For ndx = 0 To lvTaxCodes.Items.Count - 1
            lvTaxCodes.Items(ndx).Checked = True
        Next

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnUncheckAll_Click(sender As Object, e As EventArgs) Handles btnUncheckAll.Click
        Me.Cursor = Cursors.WaitCursor

        For ndx = 0 To lvTaxCodes.Items.Count - 1
            lvTaxCodes.Items(ndx).Checked = False
        Next

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnCheckSelected_Click(sender As Object, e As EventArgs) Handles btnCheckSelected.Click
        Me.Cursor = Cursors.WaitCursor

        Dim ndx As Integer
        Dim selItem As Integer
        ' Rows are found through each selected item's Index, so only highlighted rows change.
        Dim qty As Integer = lvTaxCodes.SelectedItems.Count
        If qty = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        For ndx = 0 To qty - 1
            selItem = lvTaxCodes.SelectedItems.Item(ndx).Index
            lvTaxCodes.Items(selItem).Checked = True
        Next

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnUncheckSelected_Click(sender As Object, e As EventArgs) Handles btnUncheckSelected.Click
        Me.Cursor = Cursors.WaitCursor

        Dim ndx As Integer
        Dim selItem As Integer
        ' Same pattern as BtnCheckSelected_Click, but clears the check instead.
        Dim qty As Integer = lvTaxCodes.SelectedItems.Count
        If qty = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        For ndx = 0 To qty - 1
            selItem = lvTaxCodes.SelectedItems.Item(ndx).Index
            lvTaxCodes.Items(selItem).Checked = False
        Next

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LvTaxCodes_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvTaxCodes.ColumnClick
        Me.Cursor = Cursors.WaitCursor

        Dim new_sorting_column As ColumnHeader = lvTaxCodes.Columns(e.Column)

        ' Determine the new sorting order
        Dim sort_order As SortOrder

        ' The first click, or a click on a different column, sorts ascending. A repeat click on
        ' the same column flips the order: "> " (ascending) becomes descending, and anything else
        ' becomes ascending.
        If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending
            sort_order = SortOrder.Ascending
        Else
            ' See if this is the same column
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending
                sort_order = SortOrder.Ascending
            End If

            ' Remove the old sort indicator
            m_SortingColumn.Text =
            m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order
        m_SortingColumn = new_sorting_column
        If sort_order = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        lvTaxCodes.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)

        ' Sort.
        lvTaxCodes.Sort()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnChangeTaxCodes_Click(sender As Object, e As EventArgs) Handles btnChangeTaxCodes.Click
        Me.Cursor = Cursors.WaitCursor

        Dim chgAddresses As List(Of Sage50SalesTaxCodeUpdateModel) = New List(Of Sage50SalesTaxCodeUpdateModel)
        Dim chgAddress As Sage50SalesTaxCodeUpdateModel

        chgAddresses.Clear()
        ' Builds one update entry for each checked row, whatever order or sort the list is in.
        For ndx = 0 To lvTaxCodes.Items.Count - 1
            If lvTaxCodes.Items(ndx).Checked = True Then    'selected address
                ' Every checked row gets the combo's current text, including text typed in rather
                ' than picked. CInt turns the hidden subitem text back into the two numbers.
                chgAddress = New Sage50SalesTaxCodeUpdateModel With {
                    .CustomerIndex = CInt(lvTaxCodes.Items(ndx).SubItems(7).Text),
                    .AddressIndex = CInt(lvTaxCodes.Items(ndx).SubItems(8).Text),
                    .SalesTaxCode = cbTaxCodes.Text
                }

                chgAddresses.Add(chgAddress)
            End If
        Next
        Try
            ' This runs even when no row is checked, in which case an empty list is passed.
            ASR.UpdateCustomerTaxCodes(chgAddresses)
        Catch ex As Exception
            MsgBox("Error changing tax codes:" & vbCrLf & ex.Message)
        End Try

        ' The list is reloaded even after an error, so the rows show the stored codes and all
        ' checks are cleared.
        LoadTaxCodes()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
End Namespace
