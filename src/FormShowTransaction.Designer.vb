Namespace AvaTax_for_Sage_50
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormShowTransaction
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

        Me.ListViewHeader = New System.Windows.Forms.ListView()
        Me.ColumnField = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListViewLines = New System.Windows.Forms.ListView()
        Me.ColumnLine = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnItemCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnTaxCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnTax = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListViewHeader
        '
        Me.ListViewHeader.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnField, Me.ColumnValue})
        Me.ListViewHeader.FullRowSelect = True
        Me.ListViewHeader.Location = New System.Drawing.Point(12, 12)
        Me.ListViewHeader.Name = "ListViewHeader"
        Me.ListViewHeader.Size = New System.Drawing.Size(340, 380)
        Me.ListViewHeader.TabIndex = 0
        Me.ListViewHeader.UseCompatibleStateImageBehavior = False
        Me.ListViewHeader.View = System.Windows.Forms.View.Details
        '
        'ColumnField
        '
        Me.ColumnField.Text = "Field"
        Me.ColumnField.Width = 110
        '
        'ColumnValue
        '
        Me.ColumnValue.Text = "Value"
        Me.ColumnValue.Width = 200
        '
        'ListViewLines
        '
        Me.ListViewLines.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnLine, Me.ColumnItemCode, Me.ColumnDescription, Me.ColumnAmount, Me.ColumnTaxCode, Me.ColumnTax})
        Me.ListViewLines.FullRowSelect = True
        Me.ListViewLines.Location = New System.Drawing.Point(364, 12)
        Me.ListViewLines.Name = "ListViewLines"
        Me.ListViewLines.Size = New System.Drawing.Size(520, 380)
        Me.ListViewLines.TabIndex = 1
        Me.ListViewLines.UseCompatibleStateImageBehavior = False
        Me.ListViewLines.View = System.Windows.Forms.View.Details
        '
        'ColumnLine
        '
        Me.ColumnLine.Text = "Line"
        Me.ColumnLine.Width = 40
        '
        'ColumnItemCode
        '
        Me.ColumnItemCode.Text = "Item"
        Me.ColumnItemCode.Width = 80
        '
        'ColumnDescription
        '
        Me.ColumnDescription.Text = "Description"
        Me.ColumnDescription.Width = 150
        '
        'ColumnAmount
        '
        Me.ColumnAmount.Text = "Amount"
        Me.ColumnAmount.Width = 70
        '
        'ColumnTaxCode
        '
        Me.ColumnTaxCode.Text = "Tax Code"
        Me.ColumnTaxCode.Width = 70
        '
        'ColumnTax
        '
        Me.ColumnTax.Text = "Tax"
        Me.ColumnTax.Width = 60
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(776, 403)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(96, 24)
        Me.ButtonClose.TabIndex = 2
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'FormShowTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(896, 440)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ListViewHeader)
        Me.Controls.Add(Me.ListViewLines)
        Me.Name = "FormShowTransaction"
        Me.Text = "AvaTax Transaction"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewHeader As System.Windows.Forms.ListView
    Friend WithEvents ColumnField As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListViewLines As System.Windows.Forms.ListView
    Friend WithEvents ColumnLine As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnItemCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnAmount As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnTaxCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnTax As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
End Namespace
