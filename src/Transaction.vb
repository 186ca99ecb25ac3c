Namespace AvaTax_for_Sage_50
''' <summary>
''' One Sage 50 document chosen in FrmSelectTransaction, as the main window lists it and the tax
''' routines work on it.
''' </summary>
Public Class Transaction
    Public MyType As String
    Public TrxDate As String
    Public Reference As String
    Public CustomerName As String
    Public Amount As Double
    Public Tax As Double
    Public MyStatus As String
    Public CustomerPO As String
    Public CustomerIndex As Integer
    Public RestStatus As String
    Public NRecord As Integer
    Public DocType As String
    Public RestID As String
    Public ExemptionNo As String
    Public CustomerID As String
    Public SalesRepID As String
End Class
End Namespace
