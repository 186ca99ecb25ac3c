' Wraps an AvaTax REST client so that most calls to the tax service are timed, written to a local
' event log when gblEventLogging is set, and guarded against AvaTaxError exceptions. In most
' methods a caught error is logged and may be shown to the user, and the method then returns
' Nothing instead of rethrowing. A caller builds the wrapper with either a named environment or a
' custom Uri, passes credentials through one of the WithSecurity overloads, and then calls the
' transaction, tax code, company, account and address methods. Every timed method shares the T1
' field: it holds a millisecond timestamp on entry and the elapsed time after the call, so
' overlapping calls on one instance would mix their timings. Transaction codes pass through
' EncodedString before they reach the client, and LogError attaches the full error text to each
' error entry as raw bytes.
Imports Avalara.AvaTax.RestClient
Namespace AvaTax_for_Sage_50
Public Class LocalClient
    ''' <summary>
    ''' The wrapped client, assigned only in the constructors; it stays Nothing if construction
    ''' raised an AvaTaxError, because both constructors catch that error instead of rethrowing it.
    ''' </summary>
    Private ReadOnly myClient As AvaTaxClient
    ''' <summary>
    ''' Shared timing field: DateTime ticks are 100 ns, so dividing by 10000 gives milliseconds; a
    ''' difference of 2,500,000 ticks between entry and exit is therefore logged as 250 ms.
    ''' </summary>
    Private T1 As Long
    ''' <summary>
    ''' Reused buffer for the raw data attached to error entries; LogError and the first constructor
    ''' overwrite it on each error.
    ''' </summary>
    Private rawData() As Byte

    'create an instance of the client
    Sub New(appName As String, appVersion As String, machineName As String, environment As AvaTaxEnvironment)
        ' Timing starts only when logging is on, so T1 has no meaning when gblEventLogging is
        ' False.
        If gblEventLogging Then
            Try
                T1 = DateTime.UtcNow.Ticks \ 10000
                gblLocalEventLog.WriteEntry("Create AvaTaxClient instance(" & environment.ToString() & ")", EventLogEntryType.Information)
            Catch ex As Exception
                ShowEventLogError("create instance entry", ex)
            End Try
        End If
        Try
            ' If this throws an AvaTaxError, myClient is left unassigned and the constructor still
            ' finishes normally after showing the error.
            myClient = New AvaTaxClient(appName, appVersion, machineName, environment,
                                        Nothing)

        Catch ax As AvaTaxError
            If gblEventLogging Then
                Try
                    ' The full error text goes into the entry's binary data, and only the short
                    ' message goes into the visible text.
                    rawData = UnicodeStringToBytes(ax.ToString)
                    gblLocalEventLog.WriteEntry("Creation of AvaTaxClient instance failed " & ax.Message, EventLogEntryType.Error, 0, 0, rawData)
                Catch ex As Exception
                    ShowEventLogError("creation error", ex)
                End Try
            End If
            ShowAvataxError("Creating AvaTaxClient instance", ax)
        End Try
        ' The exit entry is written even after a failed creation, so a "created in N ms" line can
        ' follow a "failed" line in the log.
        If gblEventLogging Then
            Try
                T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                gblLocalEventLog.WriteEntry("AvaTaxClient instance created in " & T1 & " ms.", EventLogEntryType.Information)
            Catch ex As Exception
                ShowEventLogError("create instance exit", ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Works like the first constructor but targets a custom base Uri; on failure it logs only the
    ''' message, with no raw data.
    ''' </summary>
    Sub New(appName As String, appVersion As String, machineName As String, customEnvironment As Uri)
        If gblEventLogging Then
            Try
                T1 = DateTime.UtcNow.Ticks \ 10000
                gblLocalEventLog.WriteEntry("Create AvaTaxClient instance(" & customEnvironment.ToString() & ")", EventLogEntryType.Information)
            Catch ex As Exception
                ShowEventLogError("create instance entry", ex)
            End Try
        End If
        Try
            myClient = New AvaTaxClient(appName, appVersion, machineName, customEnvironment,
                                        Nothing)

        Catch ax As AvaTaxError
            If gblEventLogging Then
                ' This write is not wrapped in its own Try, so an event log failure here leaves
                ' the catch block before ShowAvataxError runs.
                gblLocalEventLog.WriteEntry("Creation Of AvaTaxClient instance failed: " & ax.Message, EventLogEntryType.Error)
            End If
            ShowAvataxError("Creating AvaTaxClient instance", ax)
        End Try
        If gblEventLogging Then
            Try
                T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                gblLocalEventLog.WriteEntry("AvaTaxClient instance created in " & T1 & " ms.", EventLogEntryType.Information)
            Catch ex As Exception
                ShowEventLogError("create instance exit", ex)
            End Try
        End If
    End Sub
    'add security with username and password
    Function WithSecurity(username As String, password As String) As AvaTaxClient
        If gblEventLogging Then
            Try
                ' Only the user name is logged, and the password is replaced by a fixed mask.
                gblLocalEventLog.WriteEntry("   With (" & username & ", " & "********" & ")", EventLogEntryType.Information)
            Catch ex As Exception
                ShowEventLogError("WithSecurity", ex)
            End Try
        End If
        Try
            ' On failure the caller receives Nothing after the error is shown, so the return value
            ' must be checked before use.
            Return myClient.WithSecurity(username, password)
        Catch ax As AvaTaxError
            If gblEventLogging Then
                Try
                    gblLocalEventLog.WriteEntry("   With failed: " & ax.Message, EventLogEntryType.Error)
                Catch ex As Exception
                    ShowEventLogError("WithSecurity", ex)
                End Try
            End If
            ShowAvataxError("WithSecurity", ax)
            Return Nothing
        End Try
    End Function
    'add security with accountnumber and license key
    Function WithSecurity(accountId As Integer, licenseKey As String) As AvaTaxClient
        If gblEventLogging Then
            Try
                ' The account id is logged in clear, and the license key is masked like a
                ' password.
                gblLocalEventLog.WriteEntry("   With (" & accountId & ", " & "********" & ")", EventLogEntryType.Information)
            Catch ex As Exception
                ShowEventLogError("WithSecurity", ex)
            End Try
        End If
        Try
            ' Returns the library's result directly; any error handling matches the user name
            ' overload.
            Return myClient.WithSecurity(accountId, licenseKey)
        Catch ax As AvaTaxError
            If gblEventLogging Then
                Try
                    gblLocalEventLog.WriteEntry("   With failed: " & ax.Message, EventLogEntryType.Error)
                Catch ex As Exception
                    ShowEventLogError("WithSecurity", ex)
                End Try
            End If
            ShowAvataxError("WithSecurity", ax)
            Return Nothing
        End Try
    End Function
    'commit a transaction
    Function CommitTransaction(CompanyCode As String, TransactionCode As String, myDocumentType As DocumentType, Model As CommitTransactionModel) As TransactionModel
        If gblEventLogging Then
            Try
                ' WriteEntry without an entry type records an Information entry; reading
                ' Model.commit needs a non-null Model, or the inner catch reports an event log
                ' error and the commit still proceeds.
                gblLocalEventLog.WriteEntry("CommitTransaction('" & CompanyCode &
                                            "' , '" & TransactionCode &
                                            "' , '" & myDocumentType.ToString() &
                                            "' , '" & Model.commit.ToString() & "')")
                ' The timestamp is taken after the entry is written, so the log write itself is
                ' not counted in the elapsed time.
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("CommitTransaction entry", ex)
            End Try
        End If
        Try
            ' The transaction code is encoded because it travels in the request path; the empty
            ' string is the include argument, so no extra detail is requested.
            Dim tx = myClient.CommitTransaction(CompanyCode, EncodedString(TransactionCode), myDocumentType, "", Model)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("CommitTransaction returned TransactionModel in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("CommitTransaction exit", ex)
                End Try
            End If
            Return tx
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("CommitTransaction error: " & ax.Message, ax)
            End If
            ' The debug line is added whether or not logging is on, which is unlike the LogError
            ' call above it.
            AddDebugLine("CommitTransaction error: " & ax.Message)
            ShowAvataxError("Commit Transaction", ax)
            Return Nothing
        End Try
    End Function

    'create a transaction
    Function CreateTransaction(include As String, model As CreateTransactionModel) As TransactionModel
        If gblEventLogging Then
            Try
                ' Unlike the code-based methods, nothing is passed through EncodedString here,
                ' because the transaction code travels inside the model.
                gblLocalEventLog.WriteEntry("CreateTransaction('" & include & "','" & model.ToString & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("CreateTransaction entry", ex)
            End Try
        End If
        Try
            Dim tx As TransactionModel = myClient.CreateTransaction(include, model)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("CreateTransaction returned TransactionModel in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("CreateTransaction exit", ex)
                End Try
            End If
            Return tx
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("CreateTransaction error: " & ax.Message, ax)
            End If
            AddDebugLine("CreateTransaction error: " & ax.Message)
            ' The model's code is added to the dialog title so that the user can tell which
            ' document failed.
            ShowAvataxError("Create Transaction " & model.code, ax)
            Return Nothing
        End Try
    End Function

    'retrieve transaction record by company + transactioncode + documenttype
    Public Function GetTransactionByCode(companyCode As String, transactionCode As String, myDocumentType As DocumentType, include As String) As TransactionModel
        If gblEventLogging Then
            Try
                ' The raw code is logged, while the encoded form is what is sent.
                gblLocalEventLog.WriteEntry("GetTransactionByCode('" & companyCode & "','" & transactionCode & "','" & myDocumentType.ToString & "','" & include & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("GetTransactionByCode entry", ex)
            End Try
        End If
        Try
            ' The include string is passed through unchanged and controls which child records the
            ' service returns with the transaction.
            Dim tx As TransactionModel = myClient.GetTransactionByCode(companyCode, EncodedString(transactionCode), myDocumentType, include)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("GetTransactionByCode returned transaction record in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("GetTransactionByCode exit", ex)
                End Try
            End If
            Return tx
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("GetTransactionByCode error: " & ax.Message, ax)
            End If
            AddDebugLine("GetTransactionByCode error: " & ax.Message)
            ShowAvataxError("GetTransactionByCode", ax)
            Return Nothing
        End Try
    End Function 'GetTransactionByCode

    'retrieve transaction record by company + transactionid
    Function GetTransactionById(id As Long, include As String) As TransactionModel
        ' An id of zero returns Nothing with no call and no log entry, so a caller cannot tell it
        ' apart from a failed lookup.
        If id = 0 Then Return Nothing
        If gblEventLogging Then
            Try
                gblLocalEventLog.WriteEntry("GetTransactionById('" & id & "','" & include & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("GetTransactionById entry", ex)
            End Try
        End If
        Try
            Dim tx As TransactionModel = myClient.GetTransactionById(id, include)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("GetTransactionById returned transaction record in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("GetTransactionById exit", ex)
                End Try
            End If
            Return tx
        Catch ax As AvaTaxError
            ' Reads the first error detail's number; this assumes at least one detail with a
            ' value, otherwise this line throws from inside the catch block.
            Dim errNumber As Integer = ax.error.error.details(0).number.Value
            ' Error 4 is suppressed completely, with no log entry and no dialog, but only when
            ' gblIgnoreError4 is set; otherwise it is logged and shown like other errors.
            If errNumber = 4 AndAlso gblIgnoreError4 Then
                ' do not display this error.
            Else
                If gblEventLogging Then
                    LogError("GetTransactionById error: " & ax.Message, ax)
                End If
                ' Error 5 is logged but never shown; for example, number 5 with logging on gives
                ' an event log entry and no dialog.
                If errNumber = 5 Then
                Else
                    ShowAvataxError("GetTransactionByID", ax)
                End If
            End If
            Return Nothing
        End Try
    End Function

    'retrieve list of Tax Codes 
    Function ListTaxCodes(filter As String, top As Integer, skip As Integer, orderBy As String) As FetchResult(Of TaxCodeModel)
        If gblEventLogging Then
            Try
                ' The entry text puts a period before orderBy, so a call with filter "x", top 10,
                ' skip 0 and orderBy "code" logs ('x',10,0.'code').
                gblLocalEventLog.WriteEntry("ListTaxCodes('" & filter & "'," & top & "," & skip & ".'" & orderBy & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("ListTaxCodes entry", ex)
            End Try
        End If
        Try
            Dim result As FetchResult(Of TaxCodeModel) = myClient.ListTaxCodes(filter, top, skip, orderBy)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    ' If the result's value list were Nothing, Count would throw here, and the
                    ' inner catch reports it as an event log error.
                    gblLocalEventLog.WriteEntry("ListTaxCodes returned " & result.value.Count & " TaxCode records in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("ListTaxCodes exit", ex)
                End Try
            End If
            Return result
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("ListTaxCodes error: " & ax.Message, ax)
            End If
            ' Error 35 is logged but not shown, and every other error number produces a dialog.
            If ax.error.error.details(0).number <> 35 Then
                ShowAvataxError("List Tax Codes", ax)
            End If
            Return Nothing
        End Try

    End Function

    'retrieve list of tax codes for a company
    Function ListTaxCodesByCompany(Company As String, filter As String, include As String, top As Integer, skip As Integer, orderBy As String) As FetchResult(Of TaxCodeModel)
        If gblEventLogging Then
            Try
                gblLocalEventLog.WriteEntry("ListTaxCodesByCompany('" & Company & "','" & filter & "'," & top & "," & skip & ".'" & orderBy & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("ListTaxCodesByCompany entry", ex)
            End Try
        End If
        Try
            ' The company argument must be numeric text; CInt raises an InvalidCastException for
            ' anything else, and that exception is not an AvaTaxError, so it is not caught here.
            Dim result As FetchResult(Of TaxCodeModel) = myClient.ListTaxCodesByCompany(CInt(Company), filter, include, top, skip, orderBy)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("ListTaxCodesByCompany returned " & result.value.Count & " TaxCode records in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("ListTaxCodesByCompany exit", ex)
                End Try
            End If
            Return result
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("ListTaxCodesByCompany error: " & ax.Message, ax)
            End If
            ' This is the reverse of ListTaxCodes: only error 4 is shown, and all other errors
            ' return Nothing silently apart from the log entry.
            If ax.error.error.details(0).number = 4 Then
                Call ShowAvataxError("ListTaxCodesByCompany", ax)
            End If
            Return Nothing
        End Try
    End Function

    'list entity use codes
    Function ListEntityUseCodes(filter As String, top As Integer, skip As Integer, orderBy As String) As FetchResult(Of EntityUseCodeModel)
        If gblEventLogging Then
            Try
                gblLocalEventLog.WriteEntry("ListEntityUsexCodes('" & filter & "'," & top & "," & skip & ".'" & orderBy & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("ListEntityUseCodes entry", ex)
            End Try
        End If
        Try
            ' The filter, top, skip and orderBy arguments are passed unchanged for the service to
            ' apply.
            Dim er As FetchResult(Of EntityUseCodeModel) = myClient.ListEntityUseCodes(filter, top, skip, orderBy)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("ListEntityUseCodes returned " & er.value.Count & " EntityUseCode records in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("ListEntityUseCodes", ex)
                End Try
            End If
            Return er
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("ListEntityUseCodes error: " & ax.Message, ax)
            End If
            ' Every error here is shown, with no number-based filtering.
            ShowAvataxError("List Entity Use Codes", ax)
            Return Nothing
        End Try
    End Function

    'list transactions by company
    Function ListTransactionsByCompany(companyCode As String, include As String, filter As String, top As Integer, skip As Integer, OrderBy As String) As FetchResult(Of TransactionModel)
        If gblEventLogging Then
            Try
                gblLocalEventLog.WriteEntry("ListTransactionsByCompany('" & companyCode & "','" & include & "','" & filter & "'," & top & "," & skip & ".'" & OrderBy & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("ListTransactionsByCompany entry", ex)
            End Try
        End If
        Try
            ' The second library argument is passed as Nothing, which leaves that option unset;
            ' paging and ordering come from top, skip and OrderBy.
            Dim tx As FetchResult(Of TransactionModel) = myClient.ListTransactionsByCompany(companyCode, Nothing, include, filter, top, skip, OrderBy)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("ListTransactionsByCompany returned " & tx.value.Count & "  TransactionModel records in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("ListTrainsactionByCompany exit", ex)
                End Try
            End If
            Return tx
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("ListTransactionsByCompany error: " & ax.Message, ax)
            End If
            ' All errors are shown, and the caller receives Nothing.
            ShowAvataxError("List Transactions by Company", ax)
            Return Nothing
        End Try
    End Function

    'ping the server
    Function Ping() As PingResultModel
        If gblEventLogging Then
            Try
                gblLocalEventLog.WriteEntry("Ping")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("Ping entry", ex)
            End Try
        End If
        Try
            ' Ping is the only method here whose catch below takes any Exception, not just
            ' AvaTaxError.
            Dim pingResult As PingResultModel = myClient.Ping()
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("Ping returned in " & T1 & " ms.")
                Catch ex As Exception
                    ShowEventLogError("Ping exit", ex)
                End Try
            End If
            Return pingResult
        Catch pex As Exception
            If gblEventLogging Then
                gblLocalEventLog.WriteEntry("Ping returned an unknown error: " & pex.Message)
            End If
            MsgBox("Ping error:" & pex.Message)
            Return Nothing
        End Try
    End Function

    'list all accounts
    Function QueryAccounts(include As String, filter As String, top As Integer?, skip As Integer?, OrderBy As String) As FetchResult(Of AccountModel)
        If gblEventLogging Then
            Try
                ' A missing top or skip concatenates as an empty string; for example, top 10 with
                ' no skip logs ('inc','flt',10.,'ord').
                gblLocalEventLog.WriteEntry("QueryAccounts('" & include & "','" & filter & "'," & If(top.HasValue, CStr(top.GetValueOrDefault()), Nothing) & "." & If(skip.HasValue, CStr(skip.GetValueOrDefault()), Nothing) & ",'" & OrderBy & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("QueryAccounts entry", ex)
            End Try
        End If
        Try
            ' The nullable top and skip are passed to the library as they are, so a missing value
            ' reaches it as no value rather than zero.
            Dim gl As FetchResult(Of AccountModel) = myClient.QueryAccounts(include, filter, top, skip, OrderBy)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("QueryAccounts returned " & gl.value.Count & " Account records in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("QueryAccounts exit", ex)
                End Try
            End If
            Return gl
        Catch ax As AvaTaxError
            If gblEventLogging Then
                ' The message text is left out of the title, but LogError still adds the error
                ' code and the first detail's description.
                LogError("QuesryAccounts  error: ", ax)
            End If
            ShowAvataxError("Query Accounts", ax)
            Return Nothing
        End Try
    End Function

    'list all companies
    Function QueryCompanies(Include As String, Filter As String, top As Integer?, skip As Integer?, OrderBy As String) As FetchResult(Of CompanyModel)
        If gblEventLogging Then
            Try
                ' Uses the same nullable formatting as QueryAccounts.
                gblLocalEventLog.WriteEntry("QueryCompanies('" & Include & "','" & Filter & "'," & If(top.HasValue, CStr(top.GetValueOrDefault()), Nothing) & "." & If(skip.HasValue, CStr(skip.GetValueOrDefault()), Nothing) & ",'" & OrderBy & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("QueryCompanies entry", ex)
            End Try
        End If
        Try
            Dim gl As FetchResult(Of CompanyModel) = myClient.QueryCompanies(Include, Filter, top, skip, OrderBy)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("QueryCompanies returned " & gl.value.Count & " Company records in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("QueryCompanies exit", ex)
                End Try
            End If
            Return gl
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("QueryCompanies  error: " & ax.Message, ax)
            End If
            ' As in ListTaxCodes, error 35 is logged but not shown.
            If ax.error.error.details(0).number <> 35 Then
                ShowAvataxError("Query Companies", ax)
            End If
            Return Nothing
        End Try
    End Function

    'query accessible taxcodes
    Function QueryTaxCodes(Filter As String, include As String, top As Integer?, skip As Integer, OrderBy As String) As FetchResult(Of TaxCodeModel)
        If gblEventLogging Then
            Try
                ' skip is concatenated directly because it can never be Nothing.
                gblLocalEventLog.WriteEntry("QueryTaxCodes('" & Filter & "','" & include & "'," & If(top.HasValue, CStr(top.GetValueOrDefault()), Nothing) & "." & skip & ",'" & OrderBy & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("QueryTaxCodes entry", ex)
            End Try
        End If
        Try
            Dim gl As FetchResult(Of TaxCodeModel) = myClient.QueryTaxCodes(Filter, include, top, skip, OrderBy)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("QueryTaxCodes returned " & gl.value.Count & " TaxCode records in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("QueryTaxCodes exit", ex)
                End Try
            End If
            Return gl
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("QuesryTaxCodes error: " & ax.Message, ax)
            End If
            ShowAvataxError("Query Tax Codes", ax)
            Return Nothing
        End Try
    End Function

    'resolve an address
    Function ResolveAddress(Line1 As String, line2 As String, line3 As String, city As String, region As String, postalCode As String, country As String, myTextCase As TextCase?) As AddressResolutionModel
        If gblEventLogging Then
            Try
                ' The text case option is not written to the log, though it is passed to the
                ' service.
                gblLocalEventLog.WriteEntry("ResolveAddress('" & Line1 & "','" & line2 & "','" & line3 & "'.'" & city & "','" & region & "','" & postalCode & "','" & country & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("ResolveAddress entry", ex)
            End Try
        End If
        Try
            ' The nullable text case is passed through unchanged.
            Dim gl As AddressResolutionModel = myClient.ResolveAddress(Line1, line2, line3, city, region, postalCode, country, myTextCase)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("ResolveAddress returned resolved address in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("ResolveAddress exit", ex)
                End Try
            End If
            Return gl
        Catch ax As AvaTaxError
            ' Address errors are only logged and never shown, so the caller must handle a Nothing
            ' result itself.
            If gblEventLogging Then
                LogError("Resolve Address error: " & ax.Message, ax)
            End If
            Return Nothing
        End Try
    End Function

    'uncommiting a transaction
    Public Function UncommitTransaction(CompanyCode As String, TransactionCode As String, myDocumentType As DocumentType) As TransactionModel
        ' Starts as Nothing, so the success path after the Try returns whatever the client
        ' produced.
        Dim tx As TransactionModel = Nothing
        If gblEventLogging Then
            Try
                gblLocalEventLog.WriteEntry("UncommitTransaction('" & CompanyCode & "','" & TransactionCode & "','" & myDocumentType.ToString & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("UncommitTransaction entry", ex)
            End Try
        End If
        Try
            ' The transaction code is encoded for the request path, and the empty string is the
            ' include argument.
            tx = myClient.UncommitTransaction(CompanyCode, EncodedString(TransactionCode), myDocumentType, "")
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("UncommitTransaction error: " & ax.Message, ax)
            End If
            ShowAvataxError("Uncommit Transaction", ax)
            Return Nothing
        Catch ex As Exception
            ' A non-AvaTax exception is shown and not rethrown, and the method returns Nothing
            ' without logging success.
            MsgBox("UncommitTransaction error" & vbCrLf & ex.Message)
            Return Nothing
        End Try
        ' Success logging sits after the Try, so it runs only when neither catch branch returned
        ' early.
        If gblEventLogging Then
            Try
                T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                gblLocalEventLog.WriteEntry("UncommitTransaction returned with success in " & T1 & " milliseconds.")
            Catch ex As Exception
                ShowEventLogError("UncommitTransaction exit", ex)
            End Try
        End If
        Return tx
    End Function

    'voiding a transaction
    Public Function VoidTransaction(CompanyCode As String, TransactionCode As String, myDocumentType As DocumentType, Model As VoidTransactionModel) As TransactionModel
        If gblEventLogging Then
            Try
                ' Model.ToString needs a non-null Model; otherwise the inner catch reports an
                ' event log error and the void call still runs.
                gblLocalEventLog.WriteEntry("VoidTransaction('" & CompanyCode & "','" & TransactionCode & "','" & myDocumentType.ToString & "'.'" & Model.ToString & "')")
                T1 = DateTime.UtcNow.Ticks \ 10000
            Catch ex As Exception
                ShowEventLogError("VoidTransaction entry", ex)
            End Try
        End If
        Try
            ' The empty string is the include argument, as in CommitTransaction and
            ' UncommitTransaction.
            Dim vt As TransactionModel = myClient.VoidTransaction(CompanyCode, EncodedString(TransactionCode), myDocumentType, "", Model)
            If gblEventLogging Then
                Try
                    T1 = DateTime.UtcNow.Ticks \ 10000 - T1
                    gblLocalEventLog.WriteEntry("VoidTransaction returned with success in " & T1 & " milliseconds.")
                Catch ex As Exception
                    ShowEventLogError("VoidTransaction exit", ex)
                End Try
            End If
            Return vt
        Catch ax As AvaTaxError
            If gblEventLogging Then
                LogError("VoidTransaction error: " & ax.Message, ax)
            End If

            ' Like GetTransactionById, this takes the first detail's number and assumes it is
            ' present.
            Dim errNumber As Integer = ax.error.error.details(0).number.Value
            ' Errors 198 and 4 are logged when logging is on but produce no dialog; both paths
            ' return Nothing, so the caller sees the same result either way.
            If errNumber = 198 Or errNumber = 4 Then
                Return Nothing
            End If
            ShowAvataxError("Void Transaction", ax)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Callers invoke this only when logging is on; it overwrites the shared rawData buffer and
    ''' builds its text from the error code and the first detail's description.
    ''' </summary>
    Private Sub LogError(Title As String, Err As AvaTaxError)
        Try
            rawData = UnicodeStringToBytes(Err.ToString)
            ' For a code C and description D, the entry reads "Title Avatax error number C:  D";
            ' an error with no details throws here, and the catch turns that into an event log
            ' error report.
            Dim errmessage As String = "Avatax error number " & Err.error.error.code & ":  " & Err.error.error.details(0).description
            gblLocalEventLog.WriteEntry(Title & " " & errmessage, EventLogEntryType.Error, 0, 0, rawData)
        Catch ex As Exception
            ShowEventLogError(Title, ex)
        End Try
    End Sub

    'Audit account
    Function AuditAccount(id As Integer, start As String, [end] As String, top As Integer?, skip As Integer?) As FetchResult(Of AuditModel)
        ' Builds the request by hand and has no logging, timing or catch, so an AvaTaxError from
        ' this call reaches the caller, unlike in the other methods.
        Dim myPath As New AvaTaxPath("/api/v2/accounts/{id}/audit")
        ' Replaces the {id} placeholder in the path template with the account id.
        myPath.ApplyField("id", id)
        myPath.AddQuery("start", start)
        myPath.AddQuery("end", [end])
        ' The $top and $skip names are OData paging parameters, and they carry the nullable values
        ' unchanged.
        myPath.AddQuery("$top", top)
        myPath.AddQuery("$skip", skip)
        ' Sends a GET with no body and returns the deserialized page of audit records.
        Return myClient.RestCall(Of FetchResult(Of AuditModel))("GET", myPath, Nothing)
    End Function

End Class
End Namespace
