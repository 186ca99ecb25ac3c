' Builds a dialog that reconciles accounting-software transactions against AvaTax transactions for
' a chosen date range and lets the user pick rows to hand back through gblTransactions.
' DisplayTransactions fetches both lists, pairs them by the record number at the front of each
' referenceCode, and adds rows through LoadTransactionData, which also applies the type filter.
' HighlightSelectedTransactions then pre-selects rows from the saved select-combo choice. The
' Loading flag stays True from construction until Load finishes, so restoring the saved combo
' indexes does not write the settings back.
Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
Public Class FrmSelectTransaction

    Private StartDate As Date
    Private EndDate As Date
    Private OldTypeIndex As Integer = 0
    Private OldSelectIndex As Integer = 0
    ''' <summary>
    ''' Set in the constructor and cleared at the end of Load; while True, the combo handlers
    ''' neither save settings nor refresh the highlight.
    ''' </summary>
    Private Loading As Boolean = False
    Private ReadOnly ASRoutines As New AccountingSoftwareRoutines
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' Holds the Tag (record number) of the first selected row. It is only updated when something
    ''' is selected, so it keeps its last value after a deselect.
    ''' </summary>
    Private m_SelectedNRecord As Integer

    Public Sub New()

        InitializeComponent()
        Loading = True

    End Sub

    Public ReadOnly Property SelectedNRecord() As Integer
        Get
            Return m_SelectedNRecord
        End Get
    End Property

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        ' The caller reads gblFormResponse and gblTransactions after Close. The list is cleared
        ' first, so it holds only this run's rows.
        gblFormResponse = "OK"
        gblTransactions.Clear()

        For i As Integer = 0 To lvTransactions.SelectedItems.Count - 1

            Dim MyTransaction As New Transaction

            ' Sub-item indexes must follow the order LoadTransactionData adds them. Index 11
            ' receives tm.code there, and index 12 receives the id.
            MyTransaction.MyType = lvTransactions.SelectedItems(i).Text
            MyTransaction.TrxDate = lvTransactions.SelectedItems(i).SubItems(1).Text
            MyTransaction.Reference = lvTransactions.SelectedItems(i).SubItems(2).Text
            MyTransaction.CustomerName = lvTransactions.SelectedItems(i).SubItems(3).Text
            MyTransaction.Amount = lvTransactions.SelectedItems(i).SubItems(4).Text
            MyTransaction.Tax = lvTransactions.SelectedItems(i).SubItems(5).Text
            MyTransaction.MyStatus = lvTransactions.SelectedItems(i).SubItems(6).Text
            MyTransaction.CustomerPO = lvTransactions.SelectedItems(i).SubItems(7).Text
            MyTransaction.CustomerIndex = lvTransactions.SelectedItems(i).SubItems(8).Text
            MyTransaction.RestStatus = lvTransactions.SelectedItems(i).SubItems(9).Text
            MyTransaction.NRecord = lvTransactions.SelectedItems(i).SubItems(10).Text
            MyTransaction.DocType = lvTransactions.SelectedItems(i).SubItems(11).Text
            MyTransaction.RestID = lvTransactions.SelectedItems(i).SubItems(12).Text
            MyTransaction.ExemptionNo = lvTransactions.SelectedItems(i).SubItems(13).Text
            MyTransaction.CustomerID = lvTransactions.SelectedItems(i).SubItems(14).Text
            MyTransaction.SalesRepID = lvTransactions.SelectedItems(i).SubItems(15).Text

            gblTransactions.Add(MyTransaction)

        Next
        Me.Close()

    End Sub
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        gblFormResponse = "Cancel"
        Me.Close()
    End Sub
    Private Sub FrmSelectTransaction_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The dates left by GetDateRange seed both the combo text and StartDate/EndDate.
        ' DisplayTransactions later parses the combo text back with Date.Parse.
        GetDateRange(StartDate, EndDate)
        ComboBoxFrom.Text = Format(StartDate, "MMMM dd, yyyy")
        ComboBoxTo.Text = Format(EndDate, "MMMM dd, yyyy")

        FormMain.Cursor = Cursors.WaitCursor

        'Restore our settings from last time
        My.Settings.Reload()
        ' -1 never equals a real index, so the first user change after loading always counts as
        ' different and is saved.
        OldTypeIndex = -1
        OldSelectIndex = -1
        ' Setting these indexes raises the SelectedIndexChanged handlers, but Loading is still
        ' True, so no save or highlight happens here.
        comboType.SelectedIndex = My.Settings.TransactionTypeIndex
        comboSelect.SelectedIndex = My.Settings.TransactionSelectIndex

        lvTransactions.Visible = True

        ButtonOK.Enabled = False
        m_SelectedNRecord = 0

        DisplayTransactions()

        FormMain.Cursor = Cursors.Default
        Loading = False

        ' Runs after Loading is cleared. Selecting rows here raises SelectedIndexChanged, which
        ' enables the OK button whenever anything gets selected.
        HighlightSelectedTransactions()

    End Sub
    Private Sub ComboBoxFrom_Click(sender As Object, e As EventArgs) Handles ComboBoxFrom.Click
        Dim DateForm As New frmDate

        ' Places the picker just below the combo in screen coordinates. For Width 816 against
        ' ClientSize.Width 800, the border is 8. For Height 639 against a client height of 600,
        ' the title bar is 639 - 600 - 16 = 23.
        Dim BorderWidth As Integer = (Me.Width - Me.ClientSize.Width) / 2
        Dim TitleBarHeight As Integer = Me.Height - Me.ClientSize.Height - 2 * BorderWidth

        DateForm.FormLocation(Me.Left + BorderWidth + ComboBoxFrom.Left,
                              Me.Top + BorderWidth + TitleBarHeight + ComboBoxFrom.Top + ComboBoxFrom.Height)

        DateForm.SelectedDate = ComboBoxFrom.Text
        DateForm.ShowDialog()
        StartDate = DateForm.SelectedDate
        ComboBoxFrom.Text = Format(StartDate, "MMMM dd, yyyy")
        ' When the new start date passes the end date, the end-date picker opens at once so the
        ' range can be corrected.
        If CDate(ComboBoxTo.Text) < CDate(ComboBoxFrom.Text) Then
            ComboBoxTo_Click(sender, e)
        Else
            ButtonRefresh.Focus()
        End If
        DateForm.Dispose()
    End Sub
    Private Sub ComboBoxTo_Click(sender As Object, e As EventArgs) Handles ComboBoxTo.Click
        Dim DateForm As New frmDate

        Dim BorderWidth As Integer = (Me.Width - Me.ClientSize.Width) / 2
        Dim TitleBarHeight As Integer = Me.Height - Me.ClientSize.Height - 2 * BorderWidth

        DateForm.FormLocation(Me.Left + BorderWidth + ComboBoxTo.Left,
                              Me.Top + BorderWidth + TitleBarHeight + ComboBoxTo.Top + ComboBoxTo.Height)

        DateForm.SelectedDate = ComboBoxTo.Text
        DateForm.ShowDialog()
        EndDate = DateForm.SelectedDate
        ' StartDate is either the loaded value or the last From pick. An earlier end date is
        ' clamped to it, so the range is never reversed.
        If EndDate < StartDate Then
            MsgBox("you must select a date that on or after the start date.")
            EndDate = StartDate
        End If
        ComboBoxTo.Text = Format(EndDate, "MMMM dd, yyyy")
        ButtonRefresh.Focus()
        DateForm.Dispose()
    End Sub
    Private Sub DisplayTransactions()

        Dim SelectedTransactionType As String

        Cursor = Cursors.WaitCursor

        'Type selection
        SelectedTransactionType = comboType.SelectedItem.ToString

        lvTransactions.Visible = True
        lvTransactions.Items.Clear()
        lvTransactions.View = View.Details
        ' Sorting stays off while rows are added. It is switched to Ascending (ordered by the
        ' first column, the document type) after the list is filled.
        lvTransactions.Sorting = SortOrder.None
        lvTransactions.HeaderStyle = ColumnHeaderStyle.Clickable
        lvTransactions.FullRowSelect = True

        'These values are inclusive
        Dim start_dt As Date = Date.Parse(ComboBoxFrom.Text)
        Dim end_dt As Date = Date.Parse(ComboBoxTo.Text)
        ' Dates are joined into the AvaTax filter text using their default string conversion.
        Dim filter As String = "date between " & start_dt & " and " & end_dt

        Dim AvaTaxTransactions As FetchResult(Of Avalara.AvaTax.RestClient.TransactionModel) = gblLocalClient.ListTransactionsByCompany(gblSage50CompanyCode, Nothing, filter, 0, 0, Nothing)

        ' With no AvaTax result, the list stays empty because it was cleared above and nothing is
        ' added.
        If AvaTaxTransactions Is Nothing = False Then

            'Convert from FetchResult to a List
            Dim AvataxList As List(Of TransactionModel) = AvaTaxTransactions.value.ToList
            Dim AvataxCount As Integer = AvataxList.Count
            ' One flag per item, True meaning not yet matched. Both flag arrays stay Nothing when
            ' their list is empty, which is why every later loop is guarded by a count check.
            Dim ValidAvataxTransaction() As Boolean = Nothing
            If AvataxCount > 0 Then
                ReDim ValidAvataxTransaction(AvataxCount - 1)
                For i As Integer = 0 To AvataxCount - 1
                    ValidAvataxTransaction(i) = True
                Next
            End If

            'Get the accounting software transactions
            Dim AccountingSoftwareList As List(Of TransactionModel) = ASRoutines.GetTransactions(start_dt, end_dt, "All")
            Dim AccountingSoftwareCount As Integer = AccountingSoftwareList.Count
            Dim ValidAccountingSoftwareTransaction() As Boolean = Nothing
            If AccountingSoftwareCount > 0 Then
                ReDim ValidAccountingSoftwareTransaction(AccountingSoftwareCount - 1)
                For i As Integer = 0 To AccountingSoftwareCount - 1
                    ValidAccountingSoftwareTransaction(i) = True
                Next
            End If

            'Matching
            If AvataxCount > 0 And AccountingSoftwareCount > 0 Then
                ' Pairs every AvaTax item with every accounting item, so the cost is AvataxCount ×
                ' AccountingSoftwareCount. A match copies the accounting code onto the AvaTax item
                ' and the AvaTax id onto the accounting item, and it clears both flags.
                For i As Integer = 0 To AvataxCount - 1
                    For j As Integer = 0 To AccountingSoftwareCount - 1
                        If Matching(AvataxList(i), AccountingSoftwareList(j)) Then
                            'Successfully Matched
                            AvataxList(i).code = AccountingSoftwareList(j).code
                            AccountingSoftwareList(j).id = AvataxList(i).id
                            ValidAvataxTransaction(i) = False
                            ValidAccountingSoftwareTransaction(j) = False
                        End If
                    Next
                Next
            End If

            'New transactions in the Accounting software
            If AccountingSoftwareCount > 0 Then
                For i As Integer = 0 To AccountingSoftwareCount - 1
                    If ValidAccountingSoftwareTransaction(i) = True Then
                        Dim Status = "New"
                        'Transactions filtered out by type come back with an empty text
                        Dim lvItem As ListViewItem = LoadTransactionData(AccountingSoftwareList(i), Status)
                        If lvItem.Text <> "" Then
                            lvTransactions.Items.Add(lvItem)
                        End If
                    End If
                Next
            End If

            'Transactions found in both systems
            If AccountingSoftwareCount > 0 And AvataxCount > 0 Then
                For i As Integer = 0 To AccountingSoftwareCount - 1
                    If ValidAccountingSoftwareTransaction(i) = False Then
                        For j As Integer = 0 To AvataxCount - 1
                            If ValidAvataxTransaction(j) = False Then
                                If ValidAccountingSoftwareTransaction(i) = False Then
                                    If Matching(AvataxList(j), AccountingSoftwareList(i)) Then
                                        Dim total As Decimal = AccountingSoftwareList(i).totalAmount
                                        Dim AvaTaxStatus As String = AvataxList(j).status.ToString
                                        If Math.Abs(AvataxList(j).totalAmount.Value + AvataxList(j).totalTax.Value - total) > 0.00001 _
                                            OrElse (AvataxList(j).totalTax <> AccountingSoftwareList(i).totalTax) Then
                                            If AvaTaxStatus <> "Cancelled" Then
                                                AvaTaxStatus = "Changed"
                                            End If
                                        End If
                                        ' Adjusted transactions get no row.
                                        If AvataxList(j).status <> DocumentStatus.Adjusted Then
                                            Dim lvItem As ListViewItem = LoadTransactionData(AccountingSoftwareList(i), AvaTaxStatus)
                                            If lvItem.Text <> "" Then
                                                lvTransactions.Items.Add(lvItem)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            lvTransactions.Sorting = SortOrder.Ascending

        End If
        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Turns one transaction into a list row, returning an item with empty Text when the type combo
    ''' excludes it. The referenceCode is read as record:customerIndex:docType. For example,
    ''' "1234:17:Sales Invoice" gives NRecord 1234, customer index 17 and type "Sales Invoice".
    ''' </summary>
    Private Function LoadTransactionData(ByVal tm As Avalara.AvaTax.RestClient.TransactionModel, ByVal Status As String) As ListViewItem

        Dim DocType As String = ""
        Dim NRecord As Integer = 0
        ' Remains 0 when referenceCode is Nothing or has a single field, and becomes -1 when the
        ' second field is not numeric.
        Dim CustomerIndex As Integer
        If tm.referenceCode Is Nothing = False Then
            Dim tmSplit As String() = tm.referenceCode.Split(":")

            'NRecord
            If IsNumeric(tmSplit(0)) = True Then
                NRecord = tmSplit(0)
            Else
                NRecord = 0
            End If

            'CustomerIndex
            If tmSplit.Count >= 2 Then
                If IsNumeric(tmSplit(1)) = True Then
                    CustomerIndex = tmSplit(1)
                Else
                    CustomerIndex = -1
                End If
            End If

            'DocType
            If tmSplit.Count >= 3 Then
                DocType = tmSplit(2)
            Else
                ' With only one or two fields, the type name comes from the transaction's own
                ' type. With no referenceCode at all, DocType stays empty.
                DocType = tm.type.ToString()
            End If

        End If
        Select Case comboType.SelectedItem.ToString
            Case "All"
                'No additional filtering needed
            Case DocType
                'Matches the selected type
            Case Else
                Return New ListViewItem("")
                'Return an empty list view item
        End Select

        'Customer Name
        Dim CustomerName As String = ASRoutines.GetCustomerName(CustomerIndex)

        'Reference No.
        Dim CompanyID As String
        Dim ReferenceNo As String
        If tm.code Is Nothing Then
            CompanyID = ""
            ReferenceNo = ""
        Else
            ' A code such as "ABC:1001" gives ReferenceNo "1001". Any code without exactly two
            ' parts leaves the reference blank.
            Dim CodeSplit() As String = tm.code.Split(":")
            CompanyID = CodeSplit(0)
            If CodeSplit.Count = 2 Then
                ReferenceNo = CodeSplit(1)
            Else
                ReferenceNo = ""
            End If
        End If

        ' Only New order-like documents are relabelled. Otherwise a Temporary AvaTax status
        ' overrides whatever status was passed in, including Changed.
        If Status = "New" AndAlso (DocType = "Sales Order" OrElse DocType = "Proposal" OrElse DocType = "Quote") Then

            'If tax is already calculated the transaction is marked "Tax Computed"
            ' A missing totalTax compares as Nothing, which If treats as False, so it shows "Tax
            ' Computed".
            If tm.totalTax = 0.0 Then
                Status = "Calculate only"
            Else
                Status = "Tax Computed"
            End If
        ElseIf tm.status = DocumentStatus.Temporary Then
            'Check for unposted transactions
            Status = "Unposted"
        End If

        Dim lvItem As New ListViewItem(DocType)
        lvItem.SubItems.Add(tm.date) 'Date
        lvItem.SubItems.Add(ReferenceNo) 'Reference No.
        lvItem.SubItems.Add(CustomerName) 'Customer
        ' The "N" format uses the current culture with two decimals. In en-US, 1234.5 shows as
        ' "1,234.50".
        lvItem.SubItems.Add(Convert.ToDouble(tm.totalAmount.Value).ToString("N")) 'Total Amount
        lvItem.SubItems.Add(tm.totalTax.ToString) 'Tax
        lvItem.SubItems.Add(Status) 'Status
        lvItem.SubItems.Add(tm.purchaseOrderNo) 'CustomerPo
        lvItem.SubItems.Add(CustomerIndex.ToString)
        lvItem.SubItems.Add(tm.status.ToString)
        lvItem.SubItems.Add(NRecord.ToString)
        lvItem.SubItems.Add(tm.code)
        If tm.id.HasValue Then
            lvItem.SubItems.Add(tm.id.Value)
        Else
            lvItem.SubItems.Add("")
        End If
        lvItem.SubItems.Add(tm.exemptNo)
        lvItem.SubItems.Add(tm.customerCode)
        lvItem.SubItems.Add(tm.salespersonCode)
        ' Only a status passed in as "Deleted" colours the row red. That can come from a matched
        ' AvaTax status string.
        If Status = "Deleted" Then
            lvItem.ForeColor = Drawing.Color.Red
        End If
        ' The Tag carries the record number that SelectedIndexChanged exposes as SelectedNRecord.
        lvItem.Tag = NRecord

        Return lvItem

    End Function
    ''' <summary>
    ''' Two transactions match when their leading referenceCode numbers are equal. Any exception
    ''' counts as no match.
    ''' </summary>
    Private Function Matching(ByVal AvataxTransaction As Avalara.AvaTax.RestClient.TransactionModel,
                              ByVal AccountingTransaction As Avalara.AvaTax.RestClient.TransactionModel) As Boolean
        Try

            Dim AvataxNRecord As Integer = GetNRecordFromReferenceCode(AvataxTransaction)
            Dim AccountingNRecord As Integer = GetNRecordFromReferenceCode(AccountingTransaction)
            If AvataxNRecord = AccountingNRecord Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns 0 when referenceCode is Nothing or its first field is not numeric, so such
    ''' transactions share the number 0 in Matching.
    ''' </summary>
    Private Function GetNRecordFromReferenceCode(ByVal tm As Avalara.AvaTax.RestClient.TransactionModel)
        Dim tmSplit As String() = tm.referenceCode?.Split(":")

        'NRecord
        If tmSplit IsNot Nothing Then
            If IsNumeric(tmSplit(0)) = True Then
                Return CInt(tmSplit(0))
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' The header text carries the sort marker: "&gt; " for ascending, "&lt; " for descending.
    ''' Clicking "Date" gives "&gt; Date", a second click gives "&lt; Date", and a third gives "&gt;
    ''' Date" again. Clicking another column strips the two-character prefix from the old one and
    ''' starts it ascending.
    ''' </summary>
    Private Sub LvTransactions_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvTransactions.ColumnClick
        Dim clickedCol As ColumnHeader = Me.lvTransactions.Columns(e.Column)
        Dim newSortOrder As SortOrder

        If m_SortingColumn Is Nothing Then
            newSortOrder = SortOrder.Ascending
        Else
            If clickedCol.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    newSortOrder = SortOrder.Descending
                Else
                    newSortOrder = SortOrder.Ascending
                End If
            Else
                newSortOrder = SortOrder.Ascending
            End If

            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        m_SortingColumn = clickedCol

        If newSortOrder = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        Me.lvTransactions.ListViewItemSorter = New ListViewComparer(e.Column, newSortOrder)
        Me.lvTransactions.Sort()
    End Sub
    Private Sub LvTransactions_DoubleClick(sender As Object, e As EventArgs) Handles lvTransactions.DoubleClick
        ' Updates SelectedNRecord before the OK logic runs, so a double-click behaves like
        ' select-then-OK.
        LvTransactions_SelectedIndexChanged(sender, e)
        ButtonOK_Click(sender, e)
    End Sub
    Private Sub LvTransactions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvTransactions.SelectedIndexChanged
        If lvTransactions.SelectedItems.Count > 0 Then
            m_SelectedNRecord = lvTransactions.SelectedItems(0).Tag
            ButtonOK.Enabled = True
        End If
    End Sub
    Private Sub ComboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboType.SelectedIndexChanged
        If Loading = False Then
            'User changed the combo box... save their selection
            If comboType.SelectedIndex <> OldTypeIndex Then
                OldTypeIndex = comboType.SelectedIndex
                My.Settings.TransactionTypeIndex = comboType.SelectedIndex
                My.Settings.Save()
                ButtonRefresh.Focus()
            End If
        End If
    End Sub
    Private Sub ComboSelect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboSelect.SelectedIndexChanged
        If Loading = False Then
            'User changed the combo box...
            If comboSelect.SelectedIndex <> OldSelectIndex Then
                OldSelectIndex = comboSelect.SelectedIndex
                My.Settings.TransactionSelectIndex = comboSelect.SelectedIndex
                My.Settings.Save()
                HighlightSelectedTransactions()
            End If
        End If
    End Sub
    Private Sub HighlightSelectedTransactions()
        ' Clears earlier selections first, so the chosen rule replaces the selection rather than
        ' adding to it.
        lvTransactions.SelectedItems.Clear()

        ' The saved index, not the combo itself, decides what gets selected. An index outside 1-9,
        ' such as 0, matches no case and selects nothing.
        OldSelectIndex = My.Settings.TransactionSelectIndex

        'Nothing to select
        If lvTransactions.Items.Count = 0 Then
            Exit Sub
        End If

        'Select the line items based on the SelectCombo
        For i As Integer = 0 To lvTransactions.Items.Count - 1
            Dim NewSelection As Boolean = False
            Dim Type = lvTransactions.Items(i).Text
            ' Sub-item 6 is the displayed status set in LoadTransactionData. The Invoices rule
            ' tests the type in the item text instead.
            Dim Status = lvTransactions.Items(i).SubItems(6).Text
            Select Case OldSelectIndex
                Case 1 'None
                    NewSelection = False
                Case 2 'All
                    NewSelection = True
                Case 3 'Calculate only
                    If Status = "Calculate only" Then
                        NewSelection = True
                    End If
                Case 4 'Cancelled
                    If Status = "Cancelled" Then
                        NewSelection = True
                    End If
                Case 5 'Changed
                    If Status = "Changed" Then
                        NewSelection = True
                    End If
                Case 6 'Invoices
                    If Type = "Sales Invoice" Then
                        NewSelection = True
                    End If
                Case 7 'New
                    If Status = "New" Then
                        NewSelection = True
                    End If
                Case 8 'Saved
                    If Status = "Saved" Then
                        NewSelection = True
                    End If
                Case 9 'Unposted
                    If Status = "Unposted" Then
                        NewSelection = True
                    End If
            End Select
            If NewSelection = True Then
                lvTransactions.Items(i).Selected = True
            End If
        Next i
        ' Keeps the selection visible when the list loses focus.
        lvTransactions.HideSelection = False
        lvTransactions.Focus()

    End Sub
    Private Sub ButtonRefresh_Click(sender As Object, e As EventArgs) Handles ButtonRefresh.Click
        ' Reloading clears every row, so the highlight rule is applied again to the new rows.
        DisplayTransactions()
        HighlightSelectedTransactions()
    End Sub
End Class
End Namespace
