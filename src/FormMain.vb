' Main window that runs the tax workflow for journal transactions. A selection dialog fills the
' shared gblTransactions list and sets gblFormResponse, and the list view is rebuilt from that
' list. Compute and commit receive the form's AvataxTransactions list, then the display is redrawn
' and timed. The Processed flag controls interaction: until taxes have been computed or committed
' for the current selection, rows cannot be selected or opened. On load the tax client and company
' id are set up, then UpdateFormData uses the configuration globals to decide which controls show
' and whether the folder watcher runs.
Namespace AvaTax_for_Sage_50
    Public Class FormMain

        ''' <summary>
        ''' Raises Changed for *.dat writes in the company folder. FswPath configures and starts it,
        ''' and UpdateFormData starts or stops it to follow gblAutoUpdate.
        ''' </summary>
        Friend WithEvents Fsw As New IO.FileSystemWatcher

        ''' <summary>
        ''' Passed to ComputeTaxes and CommitTaxes. LvTransactions_Click reads the entry at the
        ''' selected row's index, so positions in this list are paired with list view rows.
        ''' </summary>
        Dim AvataxTransactions As New List(Of Avalara.AvaTax.RestClient.TransactionModel)

        ''' <summary>
        ''' Set to True after a compute or commit. Reset to False by a new selection or by closing
        ''' the server history dialog. While it is False, rows cannot be selected or opened.
        ''' </summary>
        Private Processed As Boolean = False

        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' A failed authorization only shows a message, and start-up continues.
            Dim objAuth As New PawCom2.Registration()
            Call objAuth.sb_CheckAuthorization("YOUR_APP_ID", "YOUR_REGISTRATION_KEY")
            If objAuth.IsAuthorized3P = False Then
                MsgBox("Could not connect to PawCom2 library for accessing Sage50 data")
            End If
            Me.Text = "AvaTax for Sage50 US Edition, V" & gblPluginVersion
            gblDebugEnabled = False
            ReadXMLGeneralData()
            gblEventLogging = False ''When debugging, set to true to create an event file on disk D, ''and set to false before building .msi file.
            ' Starts with the transaction group hidden and both tax buttons disabled.
            ' DisplayTransactions enables the buttons only after transactions exist.
            SetTransactionState(False)
            lblStatus.Text = ""
            ButtonComputeTaxes.Enabled = False
            ButtonCommitTax.Enabled = False
            GroupBoxTransaction.Visible = False
            Application.DoEvents()

        End Sub

        <STAThread()>
        Friend Shared Sub Main()
            ' FormMain here is the Visual Basic default instance of the form, so the constructor
            ' above runs when that instance is first used.
            Application.Run(FormMain)
        End Sub

        Private Sub SetTransactionState(State As Boolean)
            GroupBoxTransaction.Visible = State
        End Sub

        ''' <summary>
        ''' Rebuilds the list view from gblTransactions and derives the button states from the rows.
        ''' Compute is enabled if any row exists, and commit only if some row has status "Saved" or
        ''' "Changed". For example, rows with statuses "Saved" and "Committed" enable both buttons,
        ''' while an empty list disables both.
        ''' </summary>
        Private Sub DisplayTransactions()

            Dim HasSaved As Boolean = False
            Dim HasProcessed As Boolean = False

            LvTransactions.Visible = True
            LvTransactions.Items.Clear()
            LvTransactions.View = View.Details
            LvTransactions.Sorting = SortOrder.None

            LvTransactions.HeaderStyle = ColumnHeaderStyle.Clickable
            LvTransactions.FullRowSelect = True
            Dim my_item As ListViewItem

            ' The "Standard" format adds thousand separators and two decimals, so 1234.5 shows as
            ' 1,234.50. The Tag keeps the record number for the row.
            For Each T As Transaction In gblTransactions
                my_item = New ListViewItem(T.MyType)
                my_item.SubItems.Add(T.TrxDate)
                my_item.SubItems.Add(T.Reference)
                my_item.SubItems.Add(T.CustomerName)
                my_item.SubItems.Add(Format(T.Amount, "Standard"))
                my_item.SubItems.Add(Format(T.Tax, "Standard"))
                my_item.SubItems.Add(T.MyStatus)
                my_item.SubItems.Add(T.CustomerPO)
                my_item.Tag = T.NRecord

                LvTransactions.Items.Add(my_item)

                'display transaction based on status
                HasProcessed = True
                Select Case T.MyStatus
                    Case "Saved", "Changed"
                        HasSaved = True
                End Select
            Next

            ' If there is only one transaction, make that one be selected
            If gblTransactions.Count = 1 Then
                ' With more than one row, gblSelectedTransaction keeps whatever value it had.
                gblSelectedTransaction = gblTransactions.Item(0)
            End If

            ButtonComputeTaxes.Enabled = HasProcessed

            ButtonCommitTax.Enabled = HasSaved

        End Sub

        Private Sub ButtonClose_Click(sender As Object, e As System.EventArgs) Handles ButtonClose.Click
            Me.Close()
        End Sub

        Private Sub ButtonCommitTax_Click(sender As Object, e As System.EventArgs) Handles ButtonCommitTax.Click

            ' DateTime ticks are 100 nanoseconds, so integer division by 10000 gives milliseconds.
            ' For example, an elapsed 25,000,000 ticks reports 2500 milliseconds.
            Dim StartTime As Long = System.DateTime.UtcNow.Ticks \ 10000
            Dim MilliSeconds As Long

            lblStatus.Text = ""
            Me.Cursor = Cursors.WaitCursor
            Dim ReturnMessage As String = CommitTaxes(AvataxTransactions)
            ' DisplayTransactions below resets this from the rows, so the button stays disabled
            ' only if no row still has status "Saved" or "Changed".
            ButtonCommitTax.Enabled = False
            ' The displayed transactions are updated before the redraw, so the list and buttons
            ' reflect the state after the commit.
            UpdateDisplayedTransactions()
            DisplayTransactions()
            MilliSeconds = ((System.DateTime.UtcNow.Ticks \ 10000) - StartTime)
            lblStatus.Text = ReturnMessage & " (" & MilliSeconds & " milliseconds)"
            Processed = True
            LblDoubleClick.Visible = True
            Me.Cursor = Cursors.Default
        End Sub

        Private Sub ButtonComputeTaxes_Click(sender As Object, e As System.EventArgs) Handles ButtonComputeTaxes.Click

            Dim MilliSeconds As Long
            Dim ReturnMessage As String

            Dim StartTime As Long = System.DateTime.UtcNow.Ticks \ 10000
            ' When debugging is on, the shared start time and message are seeded so that
            ' AddDebugLine entries build on this run.
            If gblDebugEnabled Then
                gblDebugStartTime = StartTime
                gblDebugMessage = "ComputeTaxes called"
            End If

            lblStatus.Text = "Computing taxes . . . "
            ' Forces the status label to repaint before the blocking call. The UI thread does not
            ' process paint messages while ComputeTaxes runs.
            Me.Update()

            Me.Cursor = Cursors.WaitCursor
            ReturnMessage = ComputeTaxes(AvataxTransactions)

            lblStatus.Text = "Updating display . . . "
            Me.Update()

            If gblDebugEnabled Then
                AddDebugLine("Display Transactions")
            End If

            DisplayTransactions()

            MilliSeconds = ((System.DateTime.UtcNow.Ticks \ 10000) - StartTime)
            If gblDebugEnabled Then
                AddDebugLine("Compute Taxes completed")
            End If
            If gblDebugEnabled Then
                ' Writes the collected debug text to a file and opens it only after the display
                ' has been refreshed.
                ShowDebugInfo()
            End If

            lblStatus.Text = ReturnMessage & " (" & MilliSeconds & " milliseconds)"
            Processed = True
            LblDoubleClick.Visible = True
            Me.Cursor = Cursors.Default
        End Sub

        Private Sub ButtonSelectJournalTransaction_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelectJournalTransaction.Click

            lblStatus.Text = ""
            LblDoubleClick.Visible = False

            Dim MyFrmSelectTransaction As New FrmSelectTransaction
            MyFrmSelectTransaction.Owner = Me
            MyFrmSelectTransaction.ShowDialog()

            ' Only an "OK" response shows the transaction group, clears Processed and redraws.
            ' Clearing Processed means rows cannot be opened until taxes are computed again.
            If gblFormResponse = "OK" Then
                SetTransactionState(True)
                Processed = False
                DisplayTransactions()
            End If
            MyFrmSelectTransaction.Dispose()

        End Sub

        Private Sub ButtonServerHistory_Click(sender As Object, e As System.EventArgs) Handles ButtonServerHistory.Click

            lblStatus.Text = ""

            Dim MyfrmShowServerRecords As New frmShowServerRecords
            MyfrmShowServerRecords.Owner = Me
            MyfrmShowServerRecords.ShowDialog()

            Me.Cursor = Cursors.WaitCursor
            ' Clearing Processed locks row selection again until the next compute or commit.
            Processed = False

            ' Update displayed transactions in case user just resolved an AvaTax exception
            gblIgnoreError4 = True  'Do not show error 4 if it is returned from GetTax.  
            ' Below, we un-set the value so that other jobs are not affected. 
            UpdateDisplayedTransactions()
            gblIgnoreError4 = False
            DisplayTransactions()

            Me.Cursor = Cursors.Default
            MyfrmShowServerRecords.Dispose()

        End Sub

        Private Sub FormMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

            'Show is set here in order to get rid of a blank appearance waiting for Server connection.
            Me.Cursor = Cursors.WaitCursor
            ' Showing the form first lets the window paint before the slower server initialization
            ' below.
            Me.Show()
            ToolStrip_MenuItem_Configuration.Enabled = False 'Prevents allowing access to configuration by user while updating is still in process

            If gblSage50CompanyName = "" OrElse Not SecurityDataSpecified() Then
                LabelStartup.Visible = False
            End If
            Application.DoEvents()

            If gblAutoUpdate Then
                FswPath(gblSage50CompanyPath)
            Else
                Me.Fsw.EnableRaisingEvents = False
            End If

            ' The client service is initialized before the company id lookup. The Configuration
            ' menu stays disabled for both calls.
            Call AvalaraOperations.InitializeClientService()
            AvalaraOperations.GetCompanyID()

            ToolStrip_MenuItem_Configuration.Enabled = True

            ButtonSelectJournalTransaction.Visible = LabelStartup.Visible
            ToolStrip_MenuItem_SetTaxCodes.Visible = LabelStartup.Visible
            groupBoxTaxServiceMethods.Visible = LabelStartup.Visible
            ' Recomputes control visibility from the configuration, which overrides the values
            ' copied from LabelStartup just above.
            UpdateFormData()

            LabelStartup.Visible = False
            Me.Cursor = Cursors.Default

        End Sub

        Friend Sub FswPath(ByVal Path As String)

            Try

                ' Events are turned off first, so an empty path or an exception leaves the watcher
                ' stopped.
                Me.Fsw.EnableRaisingEvents = False

                ' In Visual Basic, comparing a string to Nothing also matches an empty string, so
                ' both values exit here.
                If Path = Nothing Then Exit Sub
                Me.Fsw.Path = Path
                ' Only LastWrite changes to files matching *.dat raise the Changed event.
                Me.Fsw.NotifyFilter = IO.NotifyFilters.LastWrite
                Me.Fsw.Filter = "*.dat"
                Me.Fsw.EnableRaisingEvents = True

            Catch ex As Exception
                MsgBox("frmMain.fswPath failed:" & vbNewLine & ex.Message)
            End Try

        End Sub

        Private Sub Fsw_Changed(sender As Object, e As System.IO.FileSystemEventArgs) Handles Fsw.Changed

            ' Builds the full path from the configured company folder and the file name in the
            ' event, then shows its last write time.
            Dim fname = gblSage50CompanyPath & "\" & e.Name
            Dim dLastWrite = System.IO.File.GetLastWriteTime(fname)
            MsgBox(fname & vbNewLine & dLastWrite)

        End Sub

        Private Sub LvTransactions_Click(sender As Object, e As System.EventArgs) Handles LvTransactions.Click

            Dim Index As Integer

            ' Opening a row requires Processed and an actual selection. Any exception, such as an
            ' index with no matching entry in AvataxTransactions, is reported in a message box.
            If Processed = False Then Exit Sub
            If LvTransactions.SelectedItems.Count = 0 Then Exit Sub

            Index = LvTransactions.SelectedIndices(0)
            Try
                Dim frmTransaction As New FormShowTransaction(AvataxTransactions(Index))
                frmTransaction.ShowDialog()
                frmTransaction.Dispose()
            Catch ex As Exception
                MsgBox("Could not show the transaction:" & vbNewLine & ex.Message)
            End Try

        End Sub

        Private Sub LvTransactions_ItemSelectionChanged(sender As Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles LvTransactions.ItemSelectionChanged

            ' Disallow selection of transaction prior to tax computation
            If Processed = False AndAlso e.IsSelected Then
                e.Item.Selected = False
            End If

        End Sub

        Private Sub ToolStrip_MenuItem_Configuration_Click(sender As System.Object, e As System.EventArgs) Handles ToolStrip_MenuItem_Configuration.Click

            Dim frmConfig As New FormConfiguration(Me)
            frmConfig.Owner = Me
            SecurityDataSpecified()
            frmConfig.ShowDialog()
            ' Runs after the dialog closes, so changed settings are applied to visibility, the XML
            ' data and the watcher state.
            UpdateFormData()
            frmConfig.Dispose()
        End Sub

        Private Sub ToolStrip_MenuItem_SetTaxCodes_Click(sender As System.Object, e As System.EventArgs) Handles ToolStrip_MenuItem_SetTaxCodes.Click

            Dim frmSelectCustomer As New frmSetTaxcodes
            frmSelectCustomer.ShowDialog()
            frmSelectCustomer.Dispose()

        End Sub

        ''' <summary>
        ''' Checks the configuration in order: security data, then Sage50 company name, then AvaTax
        ''' company code. The first missing item sets the guidance text. Only when all three are
        ''' present are the transaction controls shown and the ship option, item tax code and
        ''' customer entity use code XML data loaded.
        ''' </summary>
        Private Sub UpdateFormData()

            Dim ValidCompanyForTransaction As Boolean = False

            If Not SecurityDataSpecified() Then
                LblSage50Company.Text = "Click Configuration above to set up connection information for AvaTax server."
            ElseIf gblSage50CompanyName = "" Then
                LblSage50Company.Text = "Click Configuration above, select a Sage50 company and specify the Avatax company code."
            ElseIf gblSage50CompanyCode = "" Then
                LblSage50Company.Text = "Click Configuration on the menu bar and specify the Avatax company code"
            Else
                ValidCompanyForTransaction = True
            End If

            ButtonSelectJournalTransaction.Visible = ValidCompanyForTransaction
            ButtonSelectJournalTransaction.Enabled = ValidCompanyForTransaction
            groupBoxTaxServiceMethods.Visible = ValidCompanyForTransaction

            If ValidCompanyForTransaction Then
                LblSage50Company.Text = gblSage50CompanyName
                ReadXMLShipOptions()
                ReadXMLItemTaxCodes()
                ReadXMLCustomerEntityUseCodes()
            End If

            ' Keeps the watcher in step with gblAutoUpdate. It starts when the setting is on and
            ' the watcher is idle, and stops when the setting is off and the watcher is running.
            If gblAutoUpdate = True And Fsw.EnableRaisingEvents = False Then
                FswPath(gblSage50CompanyPath)
            ElseIf gblAutoUpdate = False And Fsw.EnableRaisingEvents = True Then
                Fsw.EnableRaisingEvents = False
            End If

        End Sub

        ''' <summary>
        ''' Overwrites DebugInfo.txt in the application folder with gblDebugMessage, then opens it
        ''' in Notepad without waiting for Notepad to close.
        ''' </summary>
        Private Sub ShowDebugInfo()

            ' Output debug information and display in notepad
            Dim DebugPath As String = GetAppPath() & "\DebugInfo.txt"
            If IO.File.Exists(DebugPath) Then System.IO.File.Delete(DebugPath)
            Dim DebugFile = My.Computer.FileSystem.OpenTextFileWriter(DebugPath, False)
            DebugFile.Write(gblDebugMessage)
            DebugFile.Close()
            DebugFile.Dispose()
            Dim NotepadProcess As New System.Diagnostics.Process
            NotepadProcess.StartInfo = New System.Diagnostics.ProcessStartInfo("notepad.exe", DebugPath)
            NotepadProcess.Start()

        End Sub

    End Class

End Namespace
