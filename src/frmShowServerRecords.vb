' Lists the AvaTax transactions of the current company for a chosen date range and lets the user
' inspect, void or delete them. DisplayTransactions fetches the transactions from the AvaTax
' client into AvataxTransactions. It compares each one with the accounting transactions of the
' same range by the number before the first colon of its reference code, and fills the list view,
' marking in red those with no accounting counterpart. Each row carries its transaction ID in
' subitem 31, and the Lines, Addresses, double-click, delete and void handlers use that ID to find
' the transaction in AvataxTransactions, so the rows and that field must come from the same load.
' Every void, delete or clear action calls the AvaTax client and then reloads the list, and the
' date pickers reload on each change.
Imports Avalara.AvaTax.RestClient
Imports System.Windows.Forms.ListView

Namespace AvaTax_for_Sage_50
Public Class frmShowServerRecords
    ''' <summary>
    ''' Holds the transactions from the last successful fetch in DisplayTransactions. Every lookup
    ''' from a list row goes through this list by ID, so it must describe the same set of
    ''' transactions as the rows on screen.
    ''' </summary>
    Private AvataxTransactions As New List(Of TransactionModel)
    ''' <summary>
    ''' StartDate is also the lower limit the end-date picker enforces, so it must be current before
    ''' ComboBoxTo_Click runs.
    ''' </summary>
    Private StartDate As Date
    Private EndDate As Date
    ''' <summary>
    ''' The column currently sorted on. Its header text carries a two-character prefix, "&gt; " for
    ''' ascending or "&lt; " for descending, which ColumnClick strips and re-adds.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    ''' <summary>
    ''' DisplayTransactions parses the two combo box texts, so both boxes are filled from StartDate
    ''' and EndDate before the first load.
    ''' </summary>
    Private Sub FrmShowServerRecords_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetDateRange(StartDate, EndDate)
        ComboBoxFrom.Text = StartDate
        ComboBoxTo.Text = EndDate
        lblStatus.Text = ""
        DisplayTransactions()
    End Sub

    ''' <summary>
    ''' Shows the lines of the selected row's transaction in a modal dialog, which is disposed once
    ''' it closes. No dialog opens when lines is Nothing or when the lookup fails.
    ''' </summary>
    Private Sub BtnLines_Click(sender As Object, e As EventArgs) Handles btnLines.Click
        Dim tm As TransactionModel
        Try
            ' SelectedItems(0) throws when no row is selected, and the general Catch turns that
            ' into a message box. The row is tied to its transaction by the ID in subitem 31, as the
            ' list may be sorted.
            tm = AvataxTransactions.First(Function(t) t.id = CLng(lvTransactions.SelectedItems(0).SubItems(31).Text))
            If tm.lines Is Nothing Then
                MsgBox("No lines found")
                Exit Sub
            End If

        Catch Excpt As AvaTaxError
            ShowAvataxError("Show lines", Excpt)
            Exit Sub
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
            Exit Sub
        End Try
        Dim f As New frmTransactionLines(tm.lines)
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same row-to-transaction lookup as the Lines button, but passes the addresses and
    ''' location types to the address dialog. First throws when no loaded transaction has the row's
    ''' ID, and the general Catch reports it.
    ''' </summary>
    Private Sub BtnAddresses_Click(sender As Object, e As EventArgs) Handles btnAddresses.Click
        Dim tm As TransactionModel
        Try
            tm = AvataxTransactions.First(Function(t) t.id = CLng(lvTransactions.SelectedItems(0).SubItems(31).Text))
            If tm.addresses Is Nothing Then
                MsgBox("No addresses found")
                Exit Sub
            End If

        Catch Excpt As AvaTaxError
            ShowAvataxError("Show Addresses", Excpt)
            Exit Sub
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
            Exit Sub
        End Try
        Dim f As New frmTransactionAddresses(tm.addresses, tm.locationTypes)
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds both the list view and AvataxTransactions from the server for the range typed in
    ''' the two date boxes. It also sets the status label whenever at least one row has no
    ''' accounting match.
    ''' </summary>
    Private Sub DisplayTransactions()
        Me.Cursor = Cursors.WaitCursor
        lvTransactions.Items.Clear()
        Dim result As New FetchResult(Of TransactionModel)
        ' Addresses and details are requested with each transaction, so the Lines and Addresses
        ' dialogs read them from memory without another request.
        Dim include As String = "addresses,details"
        Dim fromDate As Date = Date.Parse(ComboBoxFrom.Text)
        Dim toDate As Date = Date.Parse(ComboBoxTo.Text)
        ' The dates are joined as text, so the filter uses the current culture's Date-to-String
        ' form of both ends.
        Dim Filter As String = "date between " & fromDate & " and " & toDate
        Dim routines As New AccountingSoftwareRoutines
        Dim FoundTransactionToDelete As Boolean = False

        Try
            result = gblLocalClient.ListTransactionsByCompany(gblSage50CompanyCode, include, Filter, 0, 0, Nothing)
            If result Is Nothing Then
                Exit Sub
            End If
        Catch ex As AvaTaxError
            ShowAvataxError("Get Transactions", ex)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' The in-memory list is replaced only after the fetch returns a result.
        AvataxTransactions = result.value.ToList
        If AvataxTransactions.Count = 0 Then

        Else
            ' Accounting transactions of the same range and of every type. Each server transaction
            ' is looked up here with Matching, in a linear scan for each row.
            Dim AccountingTransactions As List(Of TransactionModel) = routines.GetTransactions(fromDate, toDate, "All")
            Dim accountingCount As Integer = AccountingTransactions.Count

            For Each AvataxTM As Avalara.AvaTax.RestClient.TransactionModel In AvataxTransactions
                Dim NotFound As Boolean = True

                If accountingCount <> 0 Then
                    For y As Integer = 0 To accountingCount - 1
                        If Matching(AvataxTM, AccountingTransactions.Item(y)) Then
                            NotFound = False
                            Exit For
                        End If
                    Next
                End If

                With AvataxTM
                    Dim itm As ListViewItem
                    Dim a() As String
                    ' get type of transaction & invoice number
                    a = Nothing
                    Try
                        ' The reference code holds colon-separated parts. With three or more
                        ' parts, the third goes in the first column, e.g. "57:x:Invoice" shows
                        ' "Invoice"; otherwise the transaction type is shown.
                        If .referenceCode IsNot Nothing Then
                            a = .referenceCode.Split(":")
                            Dim check As Integer = a(0)
                        End If
                    Catch ex As Exception
                    End Try
                    If a IsNot Nothing AndAlso a.Count >= 3 Then
                        itm = New ListViewItem(a(2).ToString)
                    Else
                        itm = New ListViewItem(.type.Value.ToString)
                    End If
                    itm.SubItems.Add(Format(.date.Value, "d"))
                    itm.SubItems.Add(.customerCode)
                    ' Split up code to get invoice
                    a = .code.Split(":")
                    ' Code "A:1001" shows "1001", and code "1001" shows itself. A code with more
                    ' than one colon leaves the invoice column empty.
                    If a.Count = 2 Then
                        itm.SubItems.Add(a(1).ToString)
                    ElseIf a.Count = 1 Then
                        itm.SubItems.Add(a(0).ToString)
                    Else
                        itm.SubItems.Add("")
                    End If
                    ' Subitem positions come from this order of Adds, with the item text at index
                    ' 0 and the date at subitem 1.
                    itm.SubItems.Add(.status.Value.ToString)
                    itm.SubItems.Add(.version.Value.ToString)
                    itm.SubItems.Add(.totalAmount.Value.ToString)
                    itm.SubItems.Add(.totalExempt.Value.ToString)
                    itm.SubItems.Add(.totalDiscount.Value.ToString)
                    itm.SubItems.Add(.totalTaxable.Value.ToString)
                    itm.SubItems.Add(.totalTax.Value.ToString)
                    itm.SubItems.Add(.purchaseOrderNo)
                    itm.SubItems.Add(.customerUsageType)
                    itm.SubItems.Add(.entityUseCode)
                    itm.SubItems.Add(.exemptNo)
                    itm.SubItems.Add(.reconciled.Value.ToString)
                    itm.SubItems.Add(.referenceCode)
                    itm.SubItems.Add(.salespersonCode)
                    itm.SubItems.Add(.adjustmentDescription)
                    itm.SubItems.Add(.adjustmentReason.Value.ToString)
                    itm.SubItems.Add(.batchCode)
                    itm.SubItems.Add(.businessIdentificationNo)
                    itm.SubItems.Add(.companyId.Value.ToString)
                    itm.SubItems.Add(.country)
                    itm.SubItems.Add(.currencyCode)
                    itm.SubItems.Add(.customerVendorCode)
                    itm.SubItems.Add(.description)
                    itm.SubItems.Add(.destinationAddressId.Value.ToString)
                    itm.SubItems.Add(.email)
                    itm.SubItems.Add(.exchangeRate.Value.ToString)
                    itm.SubItems.Add(Format(.exchangeRateEffectiveDate.Value, "d"))
                    ' The ID lands at subitem 31: item text 0, date 1, customer 2, invoice 3, then
                    ' 27 fields from status through exchange rate effective date. Every lookup
                    ' from a row reads this index.
                    itm.SubItems.Add(.id.ToString)
                    itm.SubItems.Add(.isSellerImporterOfRecord.Value.ToString)
                    itm.SubItems.Add(.locationCode)
                    itm.SubItems.Add(.locked.Value.ToString)
                    itm.SubItems.Add(Format(.modifiedDate.Value, "d"))
                    itm.SubItems.Add(.modifiedUserId.Value.ToString)
                    itm.SubItems.Add(.originAddressId.Value.ToString)
                    itm.SubItems.Add(Format(.paymentDate.Value, "d"))
                    itm.SubItems.Add(.region)
                    itm.SubItems.Add(.reportingLocationCode)
                    itm.SubItems.Add(.softwareVersion)
                    itm.SubItems.Add(Format(.taxDate.Value, "d"))
                    itm.SubItems.Add(.taxOverrideAmount.Value.ToString)
                    itm.SubItems.Add(.taxOverrideReason)
                    itm.SubItems.Add(.taxOverrideType.Value.ToString)
                    itm.SubItems.Add(.totalTaxCalculated.Value.ToString)
                    ' Red marks a server transaction whose reference number matched no accounting
                    ' transaction, and it also triggers the status label text.
                    If NotFound Then
                        itm.ForeColor = Color.Red
                        FoundTransactionToDelete = True
                    Else
                        itm.ForeColor = Color.Black
                    End If

                    lvTransactions.Items.Add(itm)
                End With
            Next
        End If
        If FoundTransactionToDelete Then
            lblStatus.Text = "Transactions in RED have been deleted from Sage50 Accounting data."
        Else
            lblStatus.Text = ""
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Two transactions match when the numbers before the first colon of their reference codes are
    ''' equal. Both sides yield 0 when the reference code is missing or its first part is not
    ''' numeric, so a Nothing reference and "X:1" also count as a match.
    ''' </summary>
    Private Function Matching(AvataxTransaction As TransactionModel, AccountingTransaction As TransactionModel) As Boolean
        Dim NAvalara As Integer = GetNRecordFromReferenceCode(AvataxTransaction)
        Dim NAccounting As Integer = GetNRecordFromReferenceCode(AccountingTransaction)
        If NAvalara = NAccounting Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the integer before the first colon, e.g. "123:7:Invoice" gives 123 and "456" gives
    ''' 456. It returns 0 when there is no reference code or its first part is not numeric.
    ''' </summary>
    Private Function GetNRecordFromReferenceCode(ByVal tm As TransactionModel)
        If tm.referenceCode IsNot Nothing Then
            Dim s() As String = tm.referenceCode.Split(":")
            If IsNumeric(s(0)) Then
                Return CInt(s(0))
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Lines and Addresses read SelectedItems(0), so both are enabled only while at least one row
    ''' is selected.
    ''' </summary>
    Private Sub LvTransactions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvTransactions.SelectedIndexChanged
        If lvTransactions.SelectedItems.Count = 0 Then
            btnLines.Enabled = False
            btnAddresses.Enabled = False
        Else
            btnLines.Enabled = True
            btnAddresses.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the full transaction view only when exactly one row is selected; with none or several
    ''' selected, nothing happens.
    ''' </summary>
    Private Sub LvTransactions_DoubleClick(sender As Object, e As EventArgs) Handles lvTransactions.DoubleClick
        If lvTransactions.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
        Dim id As Long = CLng(lvTransactions.SelectedItems.Item(0).SubItems(31).Text)
        Dim tm As New TransactionModel

        ' Get proper transaction from list of transactions in memory
        For i As Integer = 0 To AvataxTransactions.Count - 1
            tm = AvataxTransactions.Item(i)
            If tm.id = id Then Exit For
        Next
        Dim frmTransInfo As New FormShowTransaction(tm)
        frmTransInfo.ShowDialog()
        frmTransInfo.Dispose()
    End Sub

    ''' <summary>
    ''' Uncommits and then voids the transaction of each selected row, and reloads the list
    ''' afterwards. Nothing runs when no transactions are loaded.
    ''' </summary>
    Private Sub BtnDeleteSelected_Click(sender As Object, e As EventArgs) Handles btnDeleteSelected.Click
        If AvataxTransactions.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim DeleteAdjustments As Boolean = False

        ' Each selected row acts on at most one transaction, because the Exit For below ends the
        ' inner scan at the first ID match.
        For Each itm As ListViewItem In lvTransactions.SelectedItems
            For Each tm As TransactionModel In AvataxTransactions
                Dim id As Long = CLng(itm.SubItems(31).Text)
                If id = tm.id Then
                    ' Check for Adjustment Transaction here
                    If tm.status = DocumentStatus.Adjusted Then
                        DeleteAdjustments = True
                    End If
                    ' Uncommit transaction
                    Dim okToVoid As Boolean = True
                    ' Only Saved and Committed transactions are uncommitted first. All others go
                    ' straight to the void call.
                    If tm.status = DocumentStatus.Saved OrElse tm.status = DocumentStatus.Committed Then
                        Try
                            If gblLocalClient.UncommitTransaction(gblSage50CompanyCode, tm.code, tm.type) IsNot Nothing Then
                                okToVoid = True
                            End If
                        Catch ex As AvaTaxError
                            ' An uncommit error is shown and blocks the void unless all three
                            ' hold: the status is Adjusted, the message is "Document not found."
                            ' and the code is EntityNotFoundError.
                            If tm.status <> DocumentStatus.Adjusted Or ex.error.error.message <> "Document not found." Or ex.error.error.code <> ErrorCodeId.EntityNotFoundError Then
                                ShowAvataxError("Uncommit", ex)
                                okToVoid = False
                            End If
                        Catch ex As Exception
                            MsgBox("Could not uncommit transaction: " & vbCrLf & ex.Message.ToString)
                            okToVoid = False
                        End Try
                    End If
                    If okToVoid = True Then
                        ' Void transaction.
                        Dim VoidRequest As New VoidTransactionModel
                        ' Development mode voids with reason DocDeleted; every other run uses
                        ' DocVoided.
                        If gblDevelopmentMode = True Then
                            VoidRequest.code = VoidReasonCode.DocDeleted
                        Else
                            VoidRequest.code = VoidReasonCode.DocVoided
                        End If
                        ' void it
                        Try
                            gblLocalClient.VoidTransaction(gblSage50CompanyCode, tm.code, tm.type, VoidRequest)

                        Catch ex As AvaTaxError
                            ' For an Adjusted transaction, an EntityNotFoundError from the void is
                            ' not reported. Any other failure is reported, and the loop goes on to
                            ' the next row.
                            If tm.status <> DocumentStatus.Adjusted Or ex.error.error.code <> ErrorCodeId.EntityNotFoundError Then
                                ShowAvataxError("Void Transaction", ex)
                            End If
                        Catch ex As Exception
                            MsgBox("Could not delete transaction: " & vbCrLf & ex.Message)
                        End Try
                    End If
                    Exit For
                End If
            Next
        Next

        ' Waits one second and then fetches from the server again, so the list shows the outcome
        ' of the calls above rather than the earlier load.
        Threading.Thread.Sleep(1000)
        DisplayTransactions()
        ' The adjustment notice appears only when an Adjusted transaction was selected and the
        ' reloaded list is not empty.
        If DeleteAdjustments And lvTransactions.Items.Count <> 0 Then
            MsgBox("Adjusted transactions are deleted when corresponding Saved transaction is deleted.")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Voids the transaction of each selected row with reason DocVoided, without uncommitting
    ''' first, and then reloads the list. Each error is shown, and the loop moves on to the next
    ''' transaction.
    ''' </summary>
    Private Sub BtnVoidSelected_Click(sender As Object, e As EventArgs) Handles btnVoidSelected.Click
        Me.Cursor = Cursors.WaitCursor
        For Each itm As ListViewItem In lvTransactions.SelectedItems
            For Each tm As TransactionModel In AvataxTransactions
                ' This inner scan has no Exit For, so every loaded transaction is checked against
                ' each selected row.
                Dim id As Long = CLng(itm.SubItems(31).Text)
                ' Cancelled transactions are skipped and get no void call.
                If id = tm.id And tm.status <> DocumentStatus.Cancelled Then
                    ' Void transaction.
                    Dim VoidRequest As New VoidTransactionModel With {
                        .code = VoidReasonCode.DocVoided
                    }
                    ' void it
                    Try
                        gblLocalClient.VoidTransaction(gblSage50CompanyCode, tm.code, tm.type.Value, VoidRequest)

                    Catch ex As AvaTaxError
                        ShowAvataxError("Void Transaction", ex)
                    Catch ex As Exception
                        MsgBox("Could not void transaction: " & vbCrLf & ex.Message)
                    End Try
                End If
            Next
        Next
        DisplayTransactions()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the date picker just below the From box, stores the chosen date in StartDate and
    ''' writes it back as text, then reloads.
    ''' </summary>
    Private Sub ComboBoxFrom_Click(sender As Object, e As EventArgs) Handles ComboBoxFrom.Click
        Dim frm As New frmDate()
        ' The border is half the gap between outer and client width, e.g. (816 - 800) / 2 gives 8.
        ' The title bar is the rest of the height gap, e.g. 639 - 600 - 16 gives 23. Adding these
        ' to the form's screen position and the box's offset puts the picker under the box.
        Dim borderwidth As Integer = (Me.Width - Me.ClientSize.Width) / 2
        Dim titlebarheight As Integer = Me.Height - Me.ClientSize.Height - (2 * borderwidth)
        frm.FormLocation(Me.Left + borderwidth + ComboBoxFrom.Left, Me.Top + borderwidth + titlebarheight + ComboBoxFrom.Top + ComboBoxFrom.Height)
        frm.SelectedDate = CDate(ComboBoxFrom.Text)
        frm.ShowDialog()
        StartDate = frm.SelectedDate
        ComboBoxFrom.Text = Format(StartDate, "MMMM dd, yyyy")
        frm.Dispose()
        ' When the new start falls after the end, the To picker opens instead. That picker raises
        ' the end to at least StartDate and does the reload itself, so Return avoids a second
        ' fetch.
        If CDate(ComboBoxTo.Text) < CDate(ComboBoxFrom.Text) Then
            ComboBoxTo_Click(sender, e)
            Return
        End If
        DisplayTransactions()
        lvTransactions.Focus()
    End Sub

    ''' <summary>
    ''' Opens the picker below the To box. A date before StartDate is replaced by StartDate after a
    ''' message, so the stored end is never earlier than StartDate.
    ''' </summary>
    Private Sub ComboBoxTo_Click(sender As Object, e As EventArgs) Handles ComboBoxTo.Click
        Dim frm As New frmDate()
        Dim borderwidth As Integer = (Me.Width - Me.ClientSize.Width) / 2
        Dim titlebarheight As Integer = Me.Height - Me.ClientSize.Height - (2 * borderwidth)
        frm.FormLocation(Me.Left + borderwidth + ComboBoxTo.Left, Me.Top + borderwidth + titlebarheight + ComboBoxTo.Top + ComboBoxTo.Height)
        frm.SelectedDate = CDate(ComboBoxTo.Text)
        frm.ShowDialog()
        Dim d As Date = frm.SelectedDate
        If d < StartDate Then
            MsgBox("you must select a date that on or after the start date.")
            d = StartDate
        End If
        EndDate = d
        ComboBoxTo.Text = Format(EndDate, "MMMM dd, yyyy")
        DisplayTransactions()
        lvTransactions.Focus()
        ' The picker is disposed only after the reload, since its SelectedDate has already been
        ' copied into d.
        frm.Dispose()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sorts on the clicked column and marks its header. The first click on any column sorts
    ''' ascending, and repeat clicks on the same column toggle the direction.
    ''' </summary>
    Private Sub LvTransactions_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvTransactions.ColumnClick
        Dim new_sorting_column As ColumnHeader = lvTransactions.Columns(e.Column)
        Dim sort_order As SortOrder

        ' Get the new sorting column.
        If (m_SortingColumn Is Nothing) Then
            sort_order = SortOrder.Ascending
        Else ' Figure out the new sorting order.
            If (new_sorting_column.Equals(m_SortingColumn)) Then
                ' A header starting with "> " is currently ascending, so a repeat click turns it
                ' descending; a "< " header turns back to ascending.
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                sort_order = SortOrder.Ascending
            End If
            ' Substring(2) removes the prefix. It relies on every header stored in m_SortingColumn
            ' having been given one below.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2) ' Remove the old sort indicator.
        End If
        m_SortingColumn = new_sorting_column ' Display the new sort order.
        If (sort_order = SortOrder.Ascending) Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If
        lvTransactions.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)
        lvTransactions.Sort() ' Re-sort the list view.
    End Sub

    ''' <summary>
    ''' Uncommits and voids every loaded transaction, not just the selected rows, with the same
    ''' uncommit and void rules as the delete button. It then reloads without the one-second wait.
    ''' </summary>
    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles BtnClear.Click
        If AvataxTransactions.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim DeleteAdjustments As Boolean = False

        For Each tm As TransactionModel In AvataxTransactions
            ' Check for Adjustment Transaction here
            If tm.status = DocumentStatus.Adjusted Then
                DeleteAdjustments = True
            End If

            ' Uncommit transaction
            Dim okToVoid As Boolean = True
            If tm.status = DocumentStatus.Saved OrElse tm.status = DocumentStatus.Committed Then
                Try
                    If gblLocalClient.UncommitTransaction(gblSage50CompanyCode, tm.code, tm.type) IsNot Nothing Then
                        okToVoid = True
                    End If
                Catch ex As AvaTaxError
                    If tm.status <> DocumentStatus.Adjusted Or ex.error.error.message <> "Document not found." Or ex.error.error.code <> ErrorCodeId.EntityNotFoundError Then
                        ShowAvataxError("Uncommit", ex)
                        okToVoid = False
                    End If
                Catch ex As Exception
                    MsgBox("Could not uncommit transaction: " & vbCrLf & ex.Message.ToString)
                    okToVoid = False
                End Try
            End If

            If okToVoid = True Then
                ' Void transaction.
                Dim VoidRequest As New VoidTransactionModel
                ' void it
                If gblDevelopmentMode = True Then
                    VoidRequest.code = VoidReasonCode.DocDeleted
                    MsgBox("Mode = DocDeleted")
                Else
                    VoidRequest.code = VoidReasonCode.DocVoided
                    MsgBox("Mode = DocVoided")
                End If

                Try

                    gblLocalClient.VoidTransaction(gblSage50CompanyCode, tm.code, tm.type, VoidRequest)

                Catch ex As AvaTaxError
                    If tm.status <> DocumentStatus.Adjusted Or ex.error.error.code <> ErrorCodeId.EntityNotFoundError Then
                        ShowAvataxError("Void Transaction", ex)
                    End If
                Catch ex As Exception
                    MsgBox("Could not delete transaction: " & vbCrLf & ex.Message)
                End Try
            End If
        Next
        DisplayTransactions()
        If DeleteAdjustments And lvTransactions.Items.Count <> 0 Then
            MsgBox("Adjusted transactions are deleted when corresponding Saved transaction is deleted.")
        End If
        Me.Cursor = Cursors.Default
    End Sub
End Class
End Namespace
