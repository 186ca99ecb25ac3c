Namespace AvaTax_for_Sage_50
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEventLog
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
        Me.Button_ClearLog = New System.Windows.Forms.Button()
        Me.ListView_EventLog = New System.Windows.Forms.ListView()
        Me.ListView_Index = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView_Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView_Type = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView_Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button_ClearLog
        '
        Me.Button_ClearLog.Location = New System.Drawing.Point(61, 392)
        Me.Button_ClearLog.Name = "Button_ClearLog"
        Me.Button_ClearLog.Size = New System.Drawing.Size(96, 24)
        Me.Button_ClearLog.TabIndex = 0
        Me.Button_ClearLog.Text = "Clear Log"
        Me.Button_ClearLog.UseVisualStyleBackColor = True
        '
        'ListView_EventLog
        '
        Me.ListView_EventLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ListView_Index, Me.ListView_Time, Me.ListView_Type, Me.ListView_Message})
        Me.ListView_EventLog.Location = New System.Drawing.Point(20, 17)
        Me.ListView_EventLog.Name = "ListView_EventLog"
        Me.ListView_EventLog.Size = New System.Drawing.Size(1071, 353)
        Me.ListView_EventLog.TabIndex = 1
        Me.ListView_EventLog.UseCompatibleStateImageBehavior = False
        Me.ListView_EventLog.View = System.Windows.Forms.View.Details
        '
        'ListView_Index
        '
        Me.ListView_Index.Text = "Index"
        Me.ListView_Index.Width = 40
        '
        'ListView_Time
        '
        Me.ListView_Time.Text = "Time"
        Me.ListView_Time.Width = 130
        '
        'ListView_Type
        '
        Me.ListView_Type.Text = "Type"
        Me.ListView_Type.Width = 80
        '
        'ListView_Message
        '
        Me.ListView_Message.Text = "Message"
        Me.ListView_Message.Width = 800
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(174, 398)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(917, 21)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Click on Error type records to see details of error"
        '
        'frmEventLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1112, 428)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListView_EventLog)
        Me.Controls.Add(Me.Button_ClearLog)
        Me.Name = "frmEventLog"
        Me.Text = "Event Log"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_ClearLog As System.Windows.Forms.Button
    Friend WithEvents ListView_EventLog As System.Windows.Forms.ListView
    Friend WithEvents ListView_Index As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView_Time As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView_Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView_Message As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
