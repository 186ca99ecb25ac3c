Namespace AvaTax_for_Sage_50
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaTaxCompanyCodes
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ListView_CompanyCode = New System.Windows.Forms.ListView()
        Me.ListView_CompanyCode_CompanyCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView_CompanyCode_Name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView_CompanyCode_AccountID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView_CompanyCode_ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView_CompanyCode_Status = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(656, 305)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(124, 25)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'ListView_CompanyCode
        '
        Me.ListView_CompanyCode.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ListView_CompanyCode_CompanyCode, Me.ListView_CompanyCode_Name, Me.ListView_CompanyCode_AccountID, Me.ListView_CompanyCode_ID, Me.ListView_CompanyCode_Status})
        Me.ListView_CompanyCode.Location = New System.Drawing.Point(14, 15)
        Me.ListView_CompanyCode.Name = "ListView_CompanyCode"
        Me.ListView_CompanyCode.Size = New System.Drawing.Size(766, 275)
        Me.ListView_CompanyCode.TabIndex = 1
        Me.ListView_CompanyCode.UseCompatibleStateImageBehavior = False
        Me.ListView_CompanyCode.View = System.Windows.Forms.View.Details
        '
        'ListView_CompanyCode_CompanyCode
        '
        Me.ListView_CompanyCode_CompanyCode.Text = "AvaTax Company Code"
        Me.ListView_CompanyCode_CompanyCode.Width = 150
        '
        'ListView_CompanyCode_Name
        '
        Me.ListView_CompanyCode_Name.Text = "Name"
        Me.ListView_CompanyCode_Name.Width = 255
        '
        'ListView_CompanyCode_AccountID
        '
        Me.ListView_CompanyCode_AccountID.Text = "AvaTax Account ID"
        Me.ListView_CompanyCode_AccountID.Width = 115
        '
        'ListView_CompanyCode_ID
        '
        Me.ListView_CompanyCode_ID.Text = "AvaTax Company ID"
        Me.ListView_CompanyCode_ID.Width = 110
        '
        'ListView_CompanyCode_Status
        '
        Me.ListView_CompanyCode_Status.Text = "Status"
        Me.ListView_CompanyCode_Status.Width = 115
        '
        'frmAvaTaxCompanyCodes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(796, 342)
        Me.Controls.Add(Me.ListView_CompanyCode)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "frmAvaTaxCompanyCodes"
        Me.Text = "Available AvaTax Company Codes"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ListView_CompanyCode As System.Windows.Forms.ListView
    Friend WithEvents ListView_CompanyCode_CompanyCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView_CompanyCode_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView_CompanyCode_AccountID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView_CompanyCode_ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView_CompanyCode_Status As System.Windows.Forms.ColumnHeader
End Class
End Namespace
