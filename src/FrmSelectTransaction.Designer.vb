Namespace AvaTax_for_Sage_50
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelectTransaction
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.lvTransactions = New System.Windows.Forms.ListView()
        Me.lvMyType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvTrxDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvReference = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvCustomerName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvTax = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvMyStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvCustomerPO = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvCustomerIndex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvRestStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvNRecord = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvDocType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvRestID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvExemptionNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvCustomerId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvSalesPersonId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxFrom = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxTo = New System.Windows.Forms.ComboBox()
        Me.comboType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.comboSelect = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(705, 501)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(104, 32)
        Me.ButtonOK.TabIndex = 0
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(831, 501)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(104, 32)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'lvTransactions
        '
        Me.lvTransactions.AllowColumnReorder = True
        Me.lvTransactions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvTransactions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvMyType, Me.lvTrxDate, Me.lvReference, Me.lvCustomerName, Me.lvAmount, Me.lvTax, Me.lvMyStatus, Me.lvCustomerPO, Me.lvCustomerIndex, Me.lvRestStatus, Me.lvNRecord, Me.lvDocType, Me.lvRestID, Me.lvExemptionNo, Me.lvCustomerId, Me.lvSalesPersonId})
        Me.lvTransactions.FullRowSelect = True
        Me.lvTransactions.HideSelection = False
        Me.lvTransactions.Location = New System.Drawing.Point(16, 55)
        Me.lvTransactions.Margin = New System.Windows.Forms.Padding(4)
        Me.lvTransactions.Name = "lvTransactions"
        Me.lvTransactions.Size = New System.Drawing.Size(917, 431)
        Me.lvTransactions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvTransactions.TabIndex = 0
        Me.lvTransactions.UseCompatibleStateImageBehavior = False
        Me.lvTransactions.View = System.Windows.Forms.View.Details
        '
        'lvMyType
        '
        Me.lvMyType.Text = "Type"
        Me.lvMyType.Width = 110
        '
        'lvTrxDate
        '
        Me.lvTrxDate.Text = "Date"
        Me.lvTrxDate.Width = 70
        '
        'lvReference
        '
        Me.lvReference.Text = "Reference No."
        Me.lvReference.Width = 150
        '
        'lvCustomerName
        '
        Me.lvCustomerName.Text = "Customer"
        Me.lvCustomerName.Width = 150
        '
        'lvAmount
        '
        Me.lvAmount.Text = "Total Amount"
        Me.lvAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lvAmount.Width = 80
        '
        'lvTax
        '
        Me.lvTax.Text = "Tax"
        Me.lvTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lvMyStatus
        '
        Me.lvMyStatus.DisplayIndex = 7
        Me.lvMyStatus.Text = "Status"
        Me.lvMyStatus.Width = 125
        '
        'lvCustomerPO
        '
        Me.lvCustomerPO.DisplayIndex = 11
        Me.lvCustomerPO.Text = "CustomerPO"
        Me.lvCustomerPO.Width = 125
        '
        'lvCustomerIndex
        '
        Me.lvCustomerIndex.DisplayIndex = 6
        Me.lvCustomerIndex.Text = "CustomerIndex"
        Me.lvCustomerIndex.Width = 0
        '
        'lvRestStatus
        '
        Me.lvRestStatus.DisplayIndex = 8
        Me.lvRestStatus.Text = "RestStatus"
        Me.lvRestStatus.Width = 0
        '
        'lvNRecord
        '
        Me.lvNRecord.DisplayIndex = 9
        Me.lvNRecord.Text = "NRecord"
        Me.lvNRecord.Width = 0
        '
        'lvDocType
        '
        Me.lvDocType.DisplayIndex = 10
        Me.lvDocType.Text = "DocType"
        Me.lvDocType.Width = 0
        '
        'lvRestID
        '
        Me.lvRestID.Text = "RestId"
        Me.lvRestID.Width = 0
        '
        'lvExemptionNo
        '
        Me.lvExemptionNo.Text = "ExemptionNo"
        Me.lvExemptionNo.Width = 0
        '
        'lvCustomerId
        '
        Me.lvCustomerId.Text = "CustomerId"
        Me.lvCustomerId.Width = 0
        '
        'lvSalesPersonId
        '
        Me.lvSalesPersonId.Text = "SalesPersonId"
        Me.lvSalesPersonId.Width = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "From:"
        '
        'ComboBoxFrom
        '
        Me.ComboBoxFrom.FormattingEnabled = True
        Me.ComboBoxFrom.Location = New System.Drawing.Point(69, 10)
        Me.ComboBoxFrom.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxFrom.Name = "ComboBoxFrom"
        Me.ComboBoxFrom.Size = New System.Drawing.Size(163, 21)
        Me.ComboBoxFrom.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(271, 14)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "To:"
        '
        'ComboBoxTo
        '
        Me.ComboBoxTo.FormattingEnabled = True
        Me.ComboBoxTo.Location = New System.Drawing.Point(309, 10)
        Me.ComboBoxTo.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxTo.Name = "ComboBoxTo"
        Me.ComboBoxTo.Size = New System.Drawing.Size(159, 21)
        Me.ComboBoxTo.TabIndex = 6
        '
        'comboType
        '
        Me.comboType.FormattingEnabled = True
        Me.comboType.Items.AddRange(New Object() {"All", "Proposal", "Quote", "Receipt", "Return", "Sales Credit Memo", "Sales from Proposal", "Sales Invoice", "Sales Order"})
        Me.comboType.Location = New System.Drawing.Point(571, 10)
        Me.comboType.Margin = New System.Windows.Forms.Padding(4)
        Me.comboType.Name = "comboType"
        Me.comboType.Size = New System.Drawing.Size(155, 21)
        Me.comboType.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(517, 15)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Type:"
        '
        'comboSelect
        '
        Me.comboSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.comboSelect.FormattingEnabled = True
        Me.comboSelect.Items.AddRange(New Object() {"", "None", "All", "Calculate only", "Cancelled", "Changed", "Invoices", "New", "Saved", "Unposted"})
        Me.comboSelect.Location = New System.Drawing.Point(80, 501)
        Me.comboSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.comboSelect.Name = "comboSelect"
        Me.comboSelect.Size = New System.Drawing.Size(169, 21)
        Me.comboSelect.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 506)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Select: "
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.Location = New System.Drawing.Point(858, 10)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRefresh.TabIndex = 13
        Me.ButtonRefresh.Text = "Refresh"
        Me.ButtonRefresh.UseVisualStyleBackColor = True
        '
        'FrmSelectTransaction
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(953, 550)
        Me.Controls.Add(Me.ButtonRefresh)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.comboSelect)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.comboType)
        Me.Controls.Add(Me.ComboBoxTo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBoxFrom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lvTransactions)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmSelectTransaction"
        Me.Text = "Select Sage50 Transactions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents lvTransactions As System.Windows.Forms.ListView
    Friend WithEvents lvMyType As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvTrxDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvReference As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvCustomerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFrom As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTo As System.Windows.Forms.ComboBox
    Friend WithEvents lvAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvCustomerIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents comboType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lvMyStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvTax As System.Windows.Forms.ColumnHeader
    Friend WithEvents comboSelect As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lvRestStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvNRecord As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvDocType As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvCustomerPO As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvRestID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvExemptionNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvCustomerId As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvSalesPersonId As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonRefresh As Button
End Class
End Namespace
