Namespace AvaTax_for_Sage_50
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        Me.Fsw.EnableRaisingEvents = False

        Me.lblStatus.Dispose()
        Me.groupBoxTaxServiceMethods.Dispose()

        If disposing AndAlso Not Components Is Nothing Then
            Components.Dispose()
        End If
        MyBase.Dispose(disposing)

    End Sub

    Private Sub InitializeComponent()
        Me.groupBoxTaxServiceMethods = New System.Windows.Forms.GroupBox()
        Me.ButtonComputeTaxes = New System.Windows.Forms.Button()
        Me.ButtonServerHistory = New System.Windows.Forms.Button()
        Me.ButtonCommitTax = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStrip_MenuItem_Configuration = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_MenuItem_SetTaxCodes = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblSage50Company = New System.Windows.Forms.Label()
        Me.ButtonSelectJournalTransaction = New System.Windows.Forms.Button()
        Me.GroupBoxTransaction = New System.Windows.Forms.GroupBox()
        Me.LvTransactions = New System.Windows.Forms.ListView()
        Me.LvHdrType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvHdrDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvHdrReferenceNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvHdrToFrom = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvHdrAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvHdrTax = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvHdrStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvHdrCustomerPO = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LvCustomerIndex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LabelStartup = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblDoubleClick = New System.Windows.Forms.Label()
        Me.groupBoxTaxServiceMethods.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBoxTransaction.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBoxTaxServiceMethods
        '
        Me.groupBoxTaxServiceMethods.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBoxTaxServiceMethods.BackColor = System.Drawing.SystemColors.Control
        Me.groupBoxTaxServiceMethods.Controls.Add(Me.ButtonComputeTaxes)
        Me.groupBoxTaxServiceMethods.Controls.Add(Me.ButtonServerHistory)
        Me.groupBoxTaxServiceMethods.Controls.Add(Me.ButtonCommitTax)
        Me.groupBoxTaxServiceMethods.Controls.Add(Me.lblStatus)
        Me.groupBoxTaxServiceMethods.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBoxTaxServiceMethods.Location = New System.Drawing.Point(20, 415)
        Me.groupBoxTaxServiceMethods.Name = "groupBoxTaxServiceMethods"
        Me.groupBoxTaxServiceMethods.Size = New System.Drawing.Size(843, 109)
        Me.groupBoxTaxServiceMethods.TabIndex = 2
        Me.groupBoxTaxServiceMethods.TabStop = False
        Me.groupBoxTaxServiceMethods.Text = "Tax Service Methods:"
        Me.groupBoxTaxServiceMethods.Visible = False
        '
        'ButtonComputeTaxes
        '
        Me.ButtonComputeTaxes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonComputeTaxes.Location = New System.Drawing.Point(37, 22)
        Me.ButtonComputeTaxes.Name = "ButtonComputeTaxes"
        Me.ButtonComputeTaxes.Size = New System.Drawing.Size(202, 28)
        Me.ButtonComputeTaxes.TabIndex = 12
        Me.ButtonComputeTaxes.Text = "Compute Taxes"
        '
        'ButtonServerHistory
        '
        Me.ButtonServerHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonServerHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonServerHistory.Location = New System.Drawing.Point(620, 22)
        Me.ButtonServerHistory.Name = "ButtonServerHistory"
        Me.ButtonServerHistory.Size = New System.Drawing.Size(202, 28)
        Me.ButtonServerHistory.TabIndex = 11
        Me.ButtonServerHistory.Text = "AvaTax Server History"
        '
        'ButtonCommitTax
        '
        Me.ButtonCommitTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCommitTax.Location = New System.Drawing.Point(321, 23)
        Me.ButtonCommitTax.Name = "ButtonCommitTax"
        Me.ButtonCommitTax.Size = New System.Drawing.Size(202, 27)
        Me.ButtonCommitTax.TabIndex = 7
        Me.ButtonCommitTax.Text = "Commit"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(13, 74)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(820, 22)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = "Status information goes here"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Location = New System.Drawing.Point(762, 538)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(101, 27)
        Me.ButtonClose.TabIndex = 13
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_MenuItem_Configuration, Me.ToolStrip_MenuItem_SetTaxCodes})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(900, 33)
        Me.MenuStrip1.TabIndex = 15
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStrip_MenuItem_Configuration
        '
        Me.ToolStrip_MenuItem_Configuration.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ToolStrip_MenuItem_Configuration.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStrip_MenuItem_Configuration.Name = "ToolStrip_MenuItem_Configuration"
        Me.ToolStrip_MenuItem_Configuration.Size = New System.Drawing.Size(93, 19)
        Me.ToolStrip_MenuItem_Configuration.Tag = ""
        Me.ToolStrip_MenuItem_Configuration.Text = "Configuration"
        Me.ToolStrip_MenuItem_Configuration.ToolTipText = "Click to configure application"
        '
        'ToolStrip_MenuItem_SetTaxCodes
        '
        Me.ToolStrip_MenuItem_SetTaxCodes.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ToolStrip_MenuItem_SetTaxCodes.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStrip_MenuItem_SetTaxCodes.Name = "ToolStrip_MenuItem_SetTaxCodes"
        Me.ToolStrip_MenuItem_SetTaxCodes.Size = New System.Drawing.Size(146, 19)
        Me.ToolStrip_MenuItem_SetTaxCodes.Text = "Set Customer Tax Codes"
        Me.ToolStrip_MenuItem_SetTaxCodes.ToolTipText = "Click to set Customer tax codes"
        Me.ToolStrip_MenuItem_SetTaxCodes.Visible = False
        '
        'LblSage50Company
        '
        Me.LblSage50Company.AutoSize = True
        Me.LblSage50Company.Location = New System.Drawing.Point(123, 46)
        Me.LblSage50Company.Name = "LblSage50Company"
        Me.LblSage50Company.Size = New System.Drawing.Size(174, 13)
        Me.LblSage50Company.TabIndex = 17
        Me.LblSage50Company.Text = "Sage50 company name is put here."
        '
        'ButtonSelectJournalTransaction
        '
        Me.ButtonSelectJournalTransaction.Location = New System.Drawing.Point(26, 75)
        Me.ButtonSelectJournalTransaction.Name = "ButtonSelectJournalTransaction"
        Me.ButtonSelectJournalTransaction.Size = New System.Drawing.Size(202, 28)
        Me.ButtonSelectJournalTransaction.TabIndex = 18
        Me.ButtonSelectJournalTransaction.Tag = ""
        Me.ButtonSelectJournalTransaction.Text = "Select Sage50 Transactions"
        Me.ButtonSelectJournalTransaction.UseVisualStyleBackColor = True
        Me.ButtonSelectJournalTransaction.Visible = False
        '
        'GroupBoxTransaction
        '
        Me.GroupBoxTransaction.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxTransaction.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBoxTransaction.Controls.Add(Me.LvTransactions)
        Me.GroupBoxTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxTransaction.Location = New System.Drawing.Point(18, 118)
        Me.GroupBoxTransaction.Name = "GroupBoxTransaction"
        Me.GroupBoxTransaction.Size = New System.Drawing.Size(845, 290)
        Me.GroupBoxTransaction.TabIndex = 19
        Me.GroupBoxTransaction.TabStop = False
        Me.GroupBoxTransaction.Text = "Transactions to Process"
        '
        'LvTransactions
        '
        Me.LvTransactions.AllowColumnReorder = True
        Me.LvTransactions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LvTransactions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LvHdrType, Me.LvHdrDate, Me.LvHdrReferenceNo, Me.LvHdrToFrom, Me.LvHdrAmount, Me.LvHdrTax, Me.LvHdrStatus, Me.LvHdrCustomerPO, Me.LvCustomerIndex})
        Me.LvTransactions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LvTransactions.FullRowSelect = True
        Me.LvTransactions.HideSelection = False
        Me.LvTransactions.Location = New System.Drawing.Point(8, 22)
        Me.LvTransactions.MultiSelect = False
        Me.LvTransactions.Name = "LvTransactions"
        Me.LvTransactions.Size = New System.Drawing.Size(827, 262)
        Me.LvTransactions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LvTransactions.TabIndex = 3
        Me.LvTransactions.UseCompatibleStateImageBehavior = False
        Me.LvTransactions.View = System.Windows.Forms.View.Details
        '
        'LvHdrType
        '
        Me.LvHdrType.Text = "Type"
        Me.LvHdrType.Width = 110
        '
        'LvHdrDate
        '
        Me.LvHdrDate.Text = "Date"
        Me.LvHdrDate.Width = 70
        '
        'LvHdrReferenceNo
        '
        Me.LvHdrReferenceNo.Text = "Reference No."
        Me.LvHdrReferenceNo.Width = 130
        '
        'LvHdrToFrom
        '
        Me.LvHdrToFrom.Text = "Customer"
        Me.LvHdrToFrom.Width = 150
        '
        'LvHdrAmount
        '
        Me.LvHdrAmount.Text = "Total Amount"
        Me.LvHdrAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LvHdrAmount.Width = 80
        '
        'LvHdrTax
        '
        Me.LvHdrTax.Text = "Tax"
        Me.LvHdrTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LvHdrStatus
        '
        Me.LvHdrStatus.DisplayIndex = 7
        Me.LvHdrStatus.Text = "Status"
        Me.LvHdrStatus.Width = 105
        '
        'LvHdrCustomerPO
        '
        Me.LvHdrCustomerPO.DisplayIndex = 8
        Me.LvHdrCustomerPO.Text = "Customer PO"
        Me.LvHdrCustomerPO.Width = 115
        '
        'LvCustomerIndex
        '
        Me.LvCustomerIndex.DisplayIndex = 6
        Me.LvCustomerIndex.Text = "CustomerIndex"
        Me.LvCustomerIndex.Width = 0
        '
        'LabelStartup
        '
        Me.LabelStartup.AutoSize = True
        Me.LabelStartup.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelStartup.ForeColor = System.Drawing.Color.Red
        Me.LabelStartup.Location = New System.Drawing.Point(291, 83)
        Me.LabelStartup.Name = "LabelStartup"
        Me.LabelStartup.Size = New System.Drawing.Size(271, 20)
        Me.LabelStartup.TabIndex = 4
        Me.LabelStartup.Text = "Connecting to AvaTax Server . . ."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Sage 50 Company:"
        '
        'LblDoubleClick
        '
        Me.LblDoubleClick.AutoSize = True
        Me.LblDoubleClick.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDoubleClick.ForeColor = System.Drawing.SystemColors.Highlight
        Me.LblDoubleClick.Location = New System.Drawing.Point(23, 545)
        Me.LblDoubleClick.Name = "LblDoubleClick"
        Me.LblDoubleClick.Size = New System.Drawing.Size(273, 16)
        Me.LblDoubleClick.TabIndex = 21
        Me.LblDoubleClick.Text = "Double-click transaction to show detail"
        '
        'FormMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(900, 577)
        Me.Controls.Add(Me.LblDoubleClick)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelStartup)
        Me.Controls.Add(Me.GroupBoxTransaction)
        Me.Controls.Add(Me.ButtonSelectJournalTransaction)
        Me.Controls.Add(Me.LblSage50Company)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.groupBoxTaxServiceMethods)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AvaTax for Sage50"
        Me.groupBoxTaxServiceMethods.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBoxTransaction.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents ButtonClose As System.Windows.Forms.Button
    Private lblStatus As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip_MenuItem_Configuration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblSage50Company As System.Windows.Forms.Label
    Friend WithEvents ButtonSelectJournalTransaction As System.Windows.Forms.Button
    Friend WithEvents ButtonCommitTax As System.Windows.Forms.Button
    Friend WithEvents ButtonServerHistory As System.Windows.Forms.Button
    Friend WithEvents GroupBoxTransaction As System.Windows.Forms.GroupBox
    Friend WithEvents LvTransactions As System.Windows.Forms.ListView
    Friend WithEvents LvHdrType As System.Windows.Forms.ColumnHeader
    Friend WithEvents LvHdrDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents LvHdrReferenceNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents LvHdrToFrom As System.Windows.Forms.ColumnHeader
    Friend WithEvents LvHdrAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents LvHdrStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents LvCustomerIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents LvHdrTax As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonComputeTaxes As System.Windows.Forms.Button
    Friend WithEvents ToolStrip_MenuItem_SetTaxCodes As System.Windows.Forms.ToolStripMenuItem
    Friend groupBoxTaxServiceMethods As System.Windows.Forms.GroupBox
    Friend WithEvents LvHdrCustomerPO As System.Windows.Forms.ColumnHeader
    Friend ReadOnly Components As System.ComponentModel.IContainer
    Friend WithEvents LabelStartup As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblDoubleClick As System.Windows.Forms.Label

End Class
End Namespace
