Namespace AvaTax_for_Sage_50
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransactionAddresses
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

        Me.ListViewAddresses = New System.Windows.Forms.ListView()
        Me.ColumnLocationType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnLine1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnLine2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnLine3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnCity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnRegion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnPostalCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnCountry = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListViewAddresses
        '
        Me.ListViewAddresses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnLocationType, Me.ColumnLine1, Me.ColumnLine2, Me.ColumnLine3, Me.ColumnCity, Me.ColumnRegion, Me.ColumnPostalCode, Me.ColumnCountry})
        Me.ListViewAddresses.FullRowSelect = True
        Me.ListViewAddresses.Location = New System.Drawing.Point(12, 12)
        Me.ListViewAddresses.Name = "ListViewAddresses"
        Me.ListViewAddresses.Size = New System.Drawing.Size(780, 200)
        Me.ListViewAddresses.TabIndex = 0
        Me.ListViewAddresses.UseCompatibleStateImageBehavior = False
        Me.ListViewAddresses.View = System.Windows.Forms.View.Details
        '
        'ColumnLocationType
        '
        Me.ColumnLocationType.Text = "Location"
        Me.ColumnLocationType.Width = 90
        '
        'ColumnLine1
        '
        Me.ColumnLine1.Text = "Line 1"
        Me.ColumnLine1.Width = 160
        '
        'ColumnLine2
        '
        Me.ColumnLine2.Text = "Line 2"
        Me.ColumnLine2.Width = 120
        '
        'ColumnLine3
        '
        Me.ColumnLine3.Text = "Line 3"
        Me.ColumnLine3.Width = 100
        '
        'ColumnCity
        '
        Me.ColumnCity.Text = "City"
        Me.ColumnCity.Width = 120
        '
        'ColumnRegion
        '
        Me.ColumnRegion.Text = "Region"
        Me.ColumnRegion.Width = 60
        '
        'ColumnPostalCode
        '
        Me.ColumnPostalCode.Text = "Postal Code"
        Me.ColumnPostalCode.Width = 90
        '
        'ColumnCountry
        '
        Me.ColumnCountry.Text = "Country"
        Me.ColumnCountry.Width = 70
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(684, 223)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(96, 24)
        Me.ButtonClose.TabIndex = 1
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'frmTransactionAddresses
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(804, 260)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ListViewAddresses)
        Me.Name = "frmTransactionAddresses"
        Me.Text = "Transaction Addresses"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewAddresses As System.Windows.Forms.ListView
    Friend WithEvents ColumnLocationType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnLine1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnLine2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnLine3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnCity As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnRegion As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnPostalCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnCountry As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

End Class
End Namespace
