Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
''' <summary>
''' Globals shared by the forms, the settings files and the accounting and AvaTax routines, and
''' the small helpers they all call.
''' </summary>
Module Global1

    Public Structure CompanyLookup
        Public CompanyPath As String
        Public CompanyName As String
        Public CompanyVersion As String
        Public CompanyCode As String
        Public Selected As Boolean
        Public LastTimestamp As Date
    End Structure

    Public Structure ShipOption
        Public ShipMethod As String
        Public TaxCode As String
    End Structure

    Public Structure ItemTaxCode
        Public ItemID As String
        Public TaxCode As String
    End Structure

    Public Structure CustomerEntityUseCode
        Public CustomerID As String
        Public EntityUseCode As String
        Public CodeDescription As String
    End Structure

    Public Structure AvaTaxTaxCode
        Public TaxCode As String
        Public Description As String
    End Structure

    Public Const gblPluginVersion As String = "1.0"
    Public Const gblEventLogName As String = "AvaTaxEventLog"
    ' The skip of the company query, so the list starts at the first company.
    Public Const CompanyQuerySkip As Integer = 0

    ' Company selection
    Public gblSage50CompanyPath As String = ""
    Public gblSage50CompanyName As String = ""
    Public gblSage50CompanyCode As String = ""
    Public gblSage50CompanyVersion As String = ""
    Public gblSage50LastTimestamp As Date
    Public gblSage50CompanyID As Integer
    Public gblCompanyLookup() As CompanyLookup
    Public gblNumberOfCompanyLookupRecords As Integer
    Public gblCompanySelectedIndex As Integer
    Public PTVersion As Integer

    ' AvaTax settings
    Public gblAvalaraURL As String = ""
    Public gblAvalaraAccount As String = ""
    Public gblAvalaraKey As String = ""
    Public gblAvalaraUsername As String = ""
    Public gblAvalaraPassword As String = ""
    Public gblAvaTaxRequestTimeout As Integer = 100
    Public gblDisableWarningMessages As Boolean
    Public gblEventLogging As Boolean
    Public gblAutoUpdate As Boolean
    Public gblShowAutoUpdateResults As Boolean = True
    Public gblAvalaraEnvironment As String = ""
    Public gblAvalaraSecurityMethod As String = "AccountKey"
    Public gblAlwaysVerifyAddresses As Boolean
    Public gblDefaultTransactionDateRange As String = "Sage50 Open Period"
    Public gblEnableDebugging As Boolean
    Public gblDevelopmentMode As Boolean

    ' Debug and logging
    Public gblDebugEnabled As Boolean
    Public gblDebugMessage As String = ""
    Public gblDebugStartTime As Long
    Public gblLocalEventLog As EventLog
    Public gblLocalClient As LocalClient
    Public gblIgnoreError4 As Boolean

    ' Lookup tables
    Public gblShipOptions(9) As ShipOption
    Public gblItemTaxCodes() As ItemTaxCode
    Public gblNumberOfItemTaxCodeRecords As Integer
    Public gblSelectedItemTaxCode As Integer
    Public gblCustomers() As CustomerEntityUseCode
    Public gblNumberOfCustomerRecords As Integer
    Public gblAvaTaxTaxCodes() As AvaTaxTaxCode = {}
    Public gblNumberOfAvaTaxTaxCodeRecords As Integer

    ' Transaction selection and tax
    Public gblFormResponse As String = ""
    Public gblTransactions As New List(Of Transaction)
    Public gblSelectedTransaction As Transaction
    Public gblTotalAmount As Double
    Public gblTotalTax As Double
    Public gblTotalOriginalTax As Double

    ''' <summary>
    ''' Appends a line, stamped with the milliseconds since gblDebugStartTime, while debugging is
    ''' on.
    ''' </summary>
    Sub AddDebugLine(Line As String)
        If Not gblDebugEnabled Then Exit Sub
        gblDebugMessage &= vbNewLine & (DateTime.UtcNow.Ticks \ 10000 - gblDebugStartTime) & " ms: " & Line
    End Sub

    Sub WarningMsgBox(Message As String)
        If Not gblDisableWarningMessages Then MsgBox(Message, MsgBoxStyle.Exclamation)
    End Sub

    Sub ShowAvataxError(Title As String, Err As AvaTaxError)
        If Err.error Is Nothing OrElse Err.error.error Is Nothing OrElse Err.error.error.details Is Nothing OrElse Err.error.error.details.Count = 0 Then
            MsgBox(Title & ":" & vbNewLine & Err.Message)
            Exit Sub
        End If
        Dim frmError As New frmAvaTaxError(Title, Err)
        frmError.ShowDialog()
        frmError.Dispose()
    End Sub

    ''' <summary>
    ''' Reports a failed write to the local event log, so it writes nothing to that log itself.
    ''' </summary>
    Sub ShowEventLogError(Title As String, ex As Exception)
        MsgBox("Could not write the " & Title & " event log entry:" & vbNewLine & ex.Message)
    End Sub

    ''' <summary>
    ''' Escapes a transaction code, such as "CUST01:1006", for use as a part of a URL path.
    ''' </summary>
    Function EncodedString(Value As String) As String
        Return Uri.EscapeDataString(Value)
    End Function

    Function UnicodeStringToBytes(Value As String) As Byte()
        Return System.Text.Encoding.Unicode.GetBytes(Value)
    End Function

    Function UnicodeBytesToString(Value As Byte()) As String
        Return System.Text.Encoding.Unicode.GetString(Value)
    End Function

    Function GetAppPath() As String
        Return My.Application.Info.DirectoryPath.TrimEnd("\"c, "/"c)
    End Function

    ''' <summary>
    ''' The default transaction date range: the Sage 50 open period, or today when it cannot be
    ''' read.
    ''' </summary>
    Sub GetDateRange(ByRef StartDate As Date, ByRef EndDate As Date)
        Dim ASR As New AccountingSoftwareRoutines
        If Not ASR.GetCurrentDates(StartDate, EndDate) Then
            StartDate = Today
            EndDate = Today
        End If
    End Sub

    ''' <summary>
    ''' True when the connection data of the chosen security method are complete: account and
    ''' licence key, or user name and password.
    ''' </summary>
    Function SecurityDataSpecified() As Boolean
        If gblAvalaraSecurityMethod = "AccountKey" Then
            Return gblAvalaraAccount <> "" AndAlso gblAvalaraKey <> ""
        End If
        Return gblAvalaraUsername <> "" AndAlso gblAvalaraPassword <> ""
    End Function

End Module
End Namespace
