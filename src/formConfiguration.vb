Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
''' <summary>
''' Settings window that picks the Sage 50 company, edits and tests the AvaTax connection, maps
''' items, ship methods and customers to codes, and sets the general options. Each change goes into
''' the globals of Global1 and is handed at once to the matching UpdateXml routine.
''' </summary>
Public Class formConfiguration

    ''' <summary>
    ''' Set when a connection setting changes, so the client is created again with the new settings.
    ''' </summary>
    Private ReconnectToServer As Boolean = False

    ''' <summary>
    ''' Set while the controls are filled from the globals, so that their change events save nothing.
    ''' </summary>
    Private Loading As Boolean = False

    Public Sub New(OwnerForm As Form)
        InitializeComponent()
        ' The form is owned by the window that opened it.
        Owner = OwnerForm
    End Sub

    Private Sub formConfiguration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Loading is raised before ShowCompanies, so rebuilding and selecting in the company combo
        ' does not select a company through its SelectedIndexChanged handler.
        Loading = True
        ShowCompanies()
        ' Any environment other than exactly "Production", including an empty one, shows as
        ' Sandbox.
        ComboBoxEnvironment.SelectedItem = If(gblAvalaraEnvironment = "Production", "Production", "Sandbox")
        TextBoxURL.Text = gblAvalaraURL
        RadioButtonAccountKey.Checked = (gblAvalaraSecurityMethod = "AccountKey")
        ' The radio buttons are set as a pair, so any security method other than "AccountKey"
        ' shows as user name and password.
        RadioButtonUsername.Checked = Not RadioButtonAccountKey.Checked
        TextBoxAccount.Text = gblAvalaraAccount
        TextBoxKey.Text = gblAvalaraKey
        TextBoxUsername.Text = gblAvalaraUsername
        TextBoxPassword.Text = gblAvalaraPassword
        CheckBoxDisableWarnings.Checked = gblDisableWarningMessages
        CheckBoxEnableLogging.Checked = gblEventLogging
        CheckBoxAutoUpdate.Checked = gblAutoUpdate
        CheckBoxVerifyAddresses.Checked = gblAlwaysVerifyAddresses
        CheckBoxEnableDebugging.Checked = gblEnableDebugging
        Loading = False
    End Sub

    ''' <summary>
    ''' Saves the general settings, and creates the local event log when logging is on.
    ''' </summary>
    Private Sub SaveGeneralData()
        UpdateXmlGeneralData()
        ' The settings are handed on first. The event log is created at most once per run: only
        ' when logging is on, no log exists yet and a company path is known, since that path is
        ' the log's first argument.
        If gblEventLogging AndAlso gblLocalEventLog Is Nothing AndAlso gblSage50CompanyPath <> "" Then
            gblLocalEventLog = New EventLog(gblSage50CompanyPath, gblEventLogName)
        End If
    End Sub

    Private Sub ShowCompanies()
        Loading = True
        ' The combo is rebuilt from gblCompanyLookup in array order, each entry shown as name
        ' followed by its path in parentheses. As a result, a combo index equals a lookup index.
        ComboBoxCompanies.Items.Clear()
        For ndx As Integer = 0 To gblNumberOfCompanyLookupRecords - 1
            ComboBoxCompanies.Items.Add(gblCompanyLookup(ndx).CompanyName & "  (" & gblCompanyLookup(ndx).CompanyPath & ")")
        Next
        ' The selection and company details are shown only once a company name is known. The code
        ' label is refreshed in every case, so an empty code clears it.
        If gblSage50CompanyName <> "" Then
            ComboBoxCompanies.SelectedIndex = gblCompanySelectedIndex
            TextBoxCompanyPath.Text = gblSage50CompanyPath
            LabelCompanyName.Text = gblSage50CompanyName & vbNewLine & "Sage 50 version " & gblSage50CompanyVersion
        End If
        LabelCompanyCode.Text = gblSage50CompanyCode
        Loading = False
    End Sub

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        ' The dialog opens at the path typed so far, and only OK copies the chosen folder back.
        Dim Browser As New FolderBrowserDialog With {.SelectedPath = TextBoxCompanyPath.Text}
        If Browser.ShowDialog() = DialogResult.OK Then TextBoxCompanyPath.Text = Browser.SelectedPath
        Browser.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the company's name and Sage 50 version from the folder and makes it the selected
    ''' company, adding it to the companies already chosen.
    ''' </summary>
    Private Sub ButtonSelectCompany_Click(sender As Object, e As EventArgs) Handles ButtonSelectCompany.Click
        ' Trimming spaces and trailing slashes makes "C:\Co\" and "C:\Co" the same path for the
        ' exact, case-sensitive match below.
        Dim CompanyPath As String = TextBoxCompanyPath.Text.Trim.TrimEnd("\"c, "/"c)
        Dim OldPath As String = gblSage50CompanyPath
        Dim CompanyData As Sage50CompanyDataModel
        Try
            ' The candidate path is placed in gblSage50CompanyPath before the call, which takes no
            ' path argument. OldPath restores it when the read throws, so the previous company
            ' stays selected.
            gblSage50CompanyPath = CompanyPath
            CompanyData = New AccountingSoftwareRoutines().GetSage50CompanyData()
        Catch ex As Exception
            gblSage50CompanyPath = OldPath
            MsgBox("No Sage 50 company was found in " & CompanyPath & ":" & vbNewLine & ex.Message)
            Exit Sub
        End Try
        Dim ndx As Integer = 0
        ' This is a linear search by path, and ndx stops at the count when the path is not listed.
        ' For example, with 2 companies and a new path, ndx is 2, the count becomes 3 and ReDim
        ' Preserve grows the array to indices 0 to 2.
        Do While ndx < gblNumberOfCompanyLookupRecords AndAlso gblCompanyLookup(ndx).CompanyPath <> CompanyPath
            ndx += 1
        Loop
        If ndx = gblNumberOfCompanyLookupRecords Then
            gblNumberOfCompanyLookupRecords += 1
            ReDim Preserve gblCompanyLookup(ndx)
            gblCompanyLookup(ndx).CompanyPath = CompanyPath
            ' A new entry starts with no company code and the current time as its timestamp. Name
            ' and version are filled below for both new and existing entries.
            gblCompanyLookup(ndx).CompanyCode = ""
            gblCompanyLookup(ndx).LastTimestamp = Now
        End If
        gblCompanyLookup(ndx).CompanyName = CompanyData.Name
        ' The version is read from the folder on every selection, so a company selected again
        ' picks up a changed version.
        gblCompanyLookup(ndx).CompanyVersion = PawCom2.PublicDefinitions.PeachtreeVersion(CompanyPath).ToString
        SelectCompany(ndx)
    End Sub

    Private Sub ComboBoxCompanies_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxCompanies.SelectedIndexChanged
        ' Only a user's choice selects a company; while Loading is set, the change comes from
        ' ShowCompanies rebuilding the list.
        If Not Loading AndAlso ComboBoxCompanies.SelectedIndex >= 0 Then SelectCompany(ComboBoxCompanies.SelectedIndex)
    End Sub

    Private Sub SelectCompany(Index As Integer)
        ' Exactly the entry at Index is marked selected and all others are cleared, so an index
        ' out of range leaves none selected. Saving then runs before the list is redrawn.
        For ndx As Integer = 0 To gblNumberOfCompanyLookupRecords - 1
            gblCompanyLookup(ndx).Selected = (ndx = Index)
        Next
        SaveGeneralData()
        ShowCompanies()
    End Sub

    Private Sub Connection_Changed(sender As Object, e As EventArgs) Handles ComboBoxEnvironment.SelectedIndexChanged, TextBoxURL.TextChanged,
            RadioButtonAccountKey.CheckedChanged, TextBoxAccount.TextChanged, TextBoxKey.TextChanged, TextBoxUsername.TextChanged, TextBoxPassword.TextChanged
        ' Any edit to the environment, URL, security method or credentials marks the client as
        ' stale. The client is rebuilt before the next tab switch, by Test, or when the window
        ' closes. Only RadioButtonAccountKey is handled, because choosing the other button
        ' unchecks it and fires its CheckedChanged too.
        If Not Loading Then ReconnectToServer = True
    End Sub

    Private Sub ButtonSaveConnection_Click(sender As Object, e As EventArgs) Handles ButtonSaveConnection.Click
        ' The environment is saved as the combo's text. URL, account, key and user name are
        ' trimmed, while the password is kept as typed, so leading or trailing spaces remain part
        ' of it.
        gblAvalaraEnvironment = ComboBoxEnvironment.Text
        gblAvalaraURL = TextBoxURL.Text.Trim
        ' Any state other than the account-key button saves "UsernamePassword", which
        ' SecurityDataSpecified and InitializeClientService handle as their non-AccountKey branch.
        gblAvalaraSecurityMethod = If(RadioButtonAccountKey.Checked, "AccountKey", "UsernamePassword")
        gblAvalaraAccount = TextBoxAccount.Text.Trim
        gblAvalaraKey = TextBoxKey.Text.Trim
        gblAvalaraUsername = TextBoxUsername.Text.Trim
        gblAvalaraPassword = TextBoxPassword.Text
        ' Saving alone does not reconnect; ReconnectToServer stays as it is, so the client is
        ' rebuilt later.
        SaveGeneralData()
        LabelConnectionResult.Text = "Saved."
    End Sub

    ''' <summary>
    ''' Saves the connection, connects again with it and asks the server whether it accepts the
    ''' credentials.
    ''' </summary>
    Private Sub ButtonTestConnection_Click(sender As Object, e As EventArgs) Handles ButtonTestConnection.Click
        ' The test saves first, so it uses exactly the fields on screen. The flag is cleared
        ' because a new client is built right here.
        ButtonSaveConnection_Click(sender, e)
        ReconnectToServer = False
        ' The old client is dropped first. InitializeClientService creates nothing when the data
        ' are incomplete, so a null client afterwards means incomplete data rather than a leftover
        ' connection.
        Global1.gblLocalClient = Nothing
        AvalaraOperations.InitializeClientService()
        If gblLocalClient Is Nothing Then
            LabelConnectionResult.Text = "The connection information is not complete."
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Ping runs on the UI thread, and the wait cursor is the only feedback while it does.
        Dim Result As PingResultModel = gblLocalClient.Ping()
        Me.Cursor = Cursors.Default
        If Result Is Nothing Then
            LabelConnectionResult.Text = "The AvaTax server did not answer."
        ElseIf Result.authenticated.GetValueOrDefault Then
            LabelConnectionResult.Text = "Connected to " & Result.version & ", authenticated."
        Else
            LabelConnectionResult.Text = "Connected to " & Result.version & ", but the server refused the credentials: not authenticated."
        End If
    End Sub

    Private Sub ButtonChooseCompanyCode_Click(sender As Object, e As EventArgs) Handles ButtonChooseCompanyCode.Click
        Dim frmCodes As New frmAvaTaxCompanyCodes
        frmCodes.ShowDialog()
        frmCodes.Dispose()
        ' Whatever gblSage50CompanyCode holds after the dialog closes is copied into the lookup
        ' entry at gblCompanySelectedIndex, then saved and shown.
        gblCompanyLookup(gblCompanySelectedIndex).CompanyCode = gblSage50CompanyCode
        SaveGeneralData()
        ShowCompanies()
    End Sub

    Private Sub TabControl1_Selected(sender As Object, e As TabControlEventArgs) Handles TabControl1.Selected
        ' Each time one of these tabs is shown, its tables are read again through the ReadXML
        ' routines before they are displayed.
        If TabControl1.SelectedTab Is TabPageTaxCodes Then
            ReadXMLTaxCodes()
            ReadXMLItemTaxCodes()
            ReadXMLShipOptions()
            ShowTaxCodes()
        ElseIf TabControl1.SelectedTab Is TabPageEntityUseCodes Then
            ReadXMLCustomerEntityUseCodes()
            ShowEntityUseCodes()
        End If
    End Sub

    Private Sub ShowTaxCodes()
        LabelTaxCodeCount.Text = gblNumberOfAvaTaxTaxCodeRecords & " AvaTax tax codes"
        ' The ship tax code combo offers the loaded AvaTax codes. The ship method list always has
        ' ten rows, one per gblShipOptions entry, filled or empty.
        ComboBoxShipTaxCode.Items.Clear()
        For ndx As Integer = 0 To gblNumberOfAvaTaxTaxCodeRecords - 1
            ComboBoxShipTaxCode.Items.Add(gblAvaTaxTaxCodes(ndx).TaxCode)
        Next
        ListViewItems.Items.Clear()
        For ndx As Integer = 0 To gblNumberOfItemTaxCodeRecords - 1
            ListViewItems.Items.Add(New ListViewItem({gblItemTaxCodes(ndx).ItemID, gblItemTaxCodes(ndx).TaxCode}))
        Next
        ListViewShipMethods.Items.Clear()
        For ndx As Integer = 0 To 9
            ListViewShipMethods.Items.Add(New ListViewItem({gblShipOptions(ndx).ShipMethod, gblShipOptions(ndx).TaxCode}))
        Next
    End Sub

    Private Sub ButtonLoadTaxCodes_Click(sender As Object, e As EventArgs) Handles ButtonLoadTaxCodes.Click
        Me.Cursor = Cursors.WaitCursor
        ' Tax codes are requested sorted by taxCode, with top and skip of 0. A null result keeps
        ' the current list.
        Dim Result As FetchResult(Of TaxCodeModel) = gblLocalClient.ListTaxCodes(Nothing, 0, 0, "taxCode")
        Me.Cursor = Cursors.Default
        If Result Is Nothing Then Exit Sub
        ' The array is sized to the result. For example, 250 codes give indices 0 to 249 and a
        ' count of 250, while an empty result gives an empty array and a count of 0.
        ReDim gblAvaTaxTaxCodes(Result.value.Count - 1)
        For ndx As Integer = 0 To Result.value.Count - 1
            gblAvaTaxTaxCodes(ndx).TaxCode = Result.value(ndx).taxCode
            gblAvaTaxTaxCodes(ndx).Description = Result.value(ndx).description
        Next
        gblNumberOfAvaTaxTaxCodeRecords = Result.value.Count
        UpdateXmlTaxCodes()
        ShowTaxCodes()
    End Sub

    Private Sub ButtonItemTaxCode_Click(sender As Object, e As EventArgs) Handles ButtonItemTaxCode.Click, ListViewItems.DoubleClick
        If ListViewItems.SelectedIndices.Count = 0 Then Exit Sub
        ' Only the first selected row is edited. Its index is passed in gblSelectedItemTaxCode,
        ' because FrmItemTaxCode takes no arguments. Double-clicking the list also reaches here.
        gblSelectedItemTaxCode = ListViewItems.SelectedIndices(0)
        Dim frmItem As New FrmItemTaxCode
        frmItem.ShowDialog()
        frmItem.Dispose()
        ShowTaxCodes()
    End Sub

    Private Sub ButtonShipTaxCode_Click(sender As Object, e As EventArgs) Handles ButtonShipTaxCode.Click
        If ListViewShipMethods.SelectedIndices.Count = 0 Then Exit Sub
        ' The code is trimmed and stored on the first selected ship method, then saved; empty text
        ' clears that method's code.
        gblShipOptions(ListViewShipMethods.SelectedIndices(0)).TaxCode = ComboBoxShipTaxCode.Text.Trim
        UpdateXmlShipOptions()
        ShowTaxCodes()
    End Sub

    Private Sub ShowEntityUseCodes()
        ListViewCustomers.Items.Clear()
        For ndx As Integer = 0 To gblNumberOfCustomerRecords - 1
            ListViewCustomers.Items.Add(New ListViewItem({gblCustomers(ndx).CustomerID, gblCustomers(ndx).EntityUseCode, gblCustomers(ndx).CodeDescription}))
        Next
        ' Entity use codes are fetched only while the combo is empty and a client exists, so this
        ' happens at most once per window once it succeeds. A null result leaves the combo empty,
        ' and the next visit tries again. The leading empty item lets a code be cleared.
        If ComboBoxEntityUseCode.Items.Count > 0 OrElse gblLocalClient Is Nothing Then Exit Sub
        Dim Result As FetchResult(Of EntityUseCodeModel) = gblLocalClient.ListEntityUseCodes(Nothing, 0, 0, "code")
        If Result Is Nothing Then Exit Sub
        ComboBoxEntityUseCode.Items.Add("")
        For Each Code As EntityUseCodeModel In Result.value
            ComboBoxEntityUseCode.Items.Add(Code.code & " - " & Code.name)
        Next
    End Sub

    ''' <summary>
    ''' Gives the selected customers the chosen entity use code; the empty choice clears it.
    ''' </summary>
    Private Sub ButtonEntityUseCode_Click(sender As Object, e As EventArgs) Handles ButtonEntityUseCode.Click
        ' Entries read "code - name", and splitting into at most two parts keeps a name that
        ' itself contains " - ". For example, "A - Federal government" gives the code "A" and its
        ' description, while the empty entry gives an empty code and description.
        Dim Choice() As String = Split(ComboBoxEntityUseCode.Text, " - ", 2)
        ' Selected list positions match gblCustomers indices, because ShowEntityUseCodes lists the
        ' customers in array order.
        For Each ndx As Integer In ListViewCustomers.SelectedIndices
            gblCustomers(ndx).EntityUseCode = Choice(0)
            gblCustomers(ndx).CodeDescription = If(Choice.Length > 1, Choice(1), "")
        Next
        UpdateXmlCustomerEntityUseCodes()
        ShowEntityUseCodes()
    End Sub

    Private Sub ButtonSaveOptions_Click(sender As Object, e As EventArgs) Handles ButtonSaveOptions.Click
        ' The options are copied from the check boxes only when Save is pressed; toggling a box
        ' alone changes nothing.
        gblDisableWarningMessages = CheckBoxDisableWarnings.Checked
        gblEventLogging = CheckBoxEnableLogging.Checked
        gblAutoUpdate = CheckBoxAutoUpdate.Checked
        gblAlwaysVerifyAddresses = CheckBoxVerifyAddresses.Checked
        gblEnableDebugging = CheckBoxEnableDebugging.Checked
        SaveGeneralData()
    End Sub

    Private Sub ButtonShowEventLog_Click(sender As Object, e As EventArgs) Handles ButtonShowEventLog.Click
        Dim frmLog As New FrmEventLog
        frmLog.ShowDialog()
        frmLog.Dispose()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    Private Sub btnShowServerEventLog_Click(sender As Object, e As EventArgs) Handles btnShowServerEventLog.Click
        Me.Cursor = Cursors.WaitCursor

        Dim auditRecords As List(Of AuditModel)
        Dim endTime = DateAndTime.Now
        ' The audit window covers the last hour. Both ends are turned into UTC and written in the
        ' "u" pattern, yyyy-MM-dd HH:mm:ssZ.
        Dim startDate = endTime.AddHours(-1).ToUniversalTime().ToString("u")
        Dim endDate = endTime.ToUniversalTime().ToString("u")
        MsgBox(startDate & vbCrLf & endDate)

        Try
            ' This asks for up to 30 audit records from skip 0 for the account. CInt throws for
            ' non-numeric account text, and the general handler below reports it.
            auditRecords = Global1.gblLocalClient.AuditAccount(CInt(Global1.gblAvalaraAccount), startDate, endDate, 30, 0).value.ToList()
            If auditRecords.Count = 0 Then
                MsgBox("No transactions found.")
            End If

            ' Each record gets its own message box, which lists only the fields that are not null.
            ' The version parts start on a new line with a comma.
            For Each auditRecord In auditRecords
                Dim msg As String = "Transaction ID:  " & auditRecord.transactionId
                msg &= vbCrLf & "AccountID:  " & auditRecord.accountId
                If auditRecord.ipAddress IsNot Nothing Then
                    msg &= vbCrLf & "IP Address:  " & auditRecord.ipAddress
                End If
                If auditRecord.machineName IsNot Nothing Then
                    msg &= vbCrLf & "Machine Name:  " & auditRecord.machineName
                End If
                If auditRecord.clientName IsNot Nothing Then
                    msg &= vbCrLf & "Client:  " & auditRecord.clientName
                End If
                If auditRecord.clientVersion IsNot Nothing Then
                    msg &= vbCrLf & ", Version:  " & auditRecord.clientVersion
                End If
                If auditRecord.adapterVersion IsNot Nothing Then
                    msg &= vbCrLf & "Adapter Version:  " & auditRecord.adapterVersion
                End If
                If auditRecord.serverName IsNot Nothing Then
                    msg &= vbCrLf & "Server:  " & auditRecord.serverName
                End If
                If auditRecord.serverVersion IsNot Nothing Then
                    msg &= vbCrLf & ", Version:  " & auditRecord.serverVersion
                End If

                If auditRecord.referenceId IsNot Nothing Then
                    msg &= vbCrLf & "Reference Id: " & auditRecord.referenceId
                End If
                If auditRecord.severityLevelId IsNot Nothing Then
                    msg &= vbCrLf & "Severity Level Id: " & auditRecord.severityLevelId
                End If

                MsgBox(msg, MsgBoxStyle.OkOnly, "Audit Information")
            Next
        Catch ex As AvaTaxError
            Global1.ShowAvataxError("Show Server Event Log", ex)
        Catch ex As Exception
            MsgBox("Error getting Account data:" & vbCrLf & ex.Message)
        End Try

        auditRecords = Nothing
        ' The cursor is reset after the Try, so it is restored both on success and after a handled
        ' error.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TabControl1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl1.Selecting

        ' A pending connection change rebuilds the client before any tab switch, so the next tab
        ' works with the saved settings.
        If ReconnectToServer Then
            ReconnectToServer = False
            Global1.gblLocalClient = Nothing
            AvalaraOperations.InitializeClientService()

        End If

        ' The tabs at index 2, 3 and 4 need both connection data and a company. Without connection
        ' data, the message names the tabs still to complete; with connection data, only the
        ' company name is checked. Cancelling keeps the current tab.
        If Not Global1.SecurityDataSpecified() Then
            Select Case TabControl1.SelectedIndex
                Case 2, 3, 4
                    Dim msg As String
                    If Global1.gblSage50CompanyName = "" Then
                        msg = "You need to complete the information on the Sage50 and Connection tabs "
                    Else
                        msg = "You need to complete the information on the Connection tab "
                    End If
                    msg &= "before you can access this tab"
                    MsgBox(msg)
                    e.Cancel = True
            End Select
        Else
            Select Case TabControl1.SelectedIndex
                Case 2, 3, 4
                    If Global1.gblSage50CompanyName = "" Then
                        MsgBox("You need to complete the information on the Sage50 tab before you can access this tab")
                        e.Cancel = True
                    End If
            End Select

        End If

    End Sub

    Private Sub formConfiguration_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing rebuilds the client from the globals when a connection field was edited. The
        ' globals change only through Save or Test, so edits that were never saved are not
        ' applied.
        If ReconnectToServer Then
            Global1.gblLocalClient = Nothing
            AvalaraOperations.InitializeClientService()
        End If
    End Sub

End Class
End Namespace
