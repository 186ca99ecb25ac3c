' Lists the entries of the shared event log gblLocalEventLog and lets the user clear it or read
' error details. Loading creates the log object if none exists yet and fills one row per entry,
' keyed by the entry's Index. Selecting an error row finds that entry again by Index, and clearing
' replaces the shared log object.
Namespace AvaTax_for_Sage_50
Public Class FrmEventLog

    Private Sub FrmEventLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ex As Exception
        Try
            If gblLocalEventLog Is Nothing Then
                gblLocalEventLog = New EventLog(gblSage50CompanyPath, gblEventLogName)
            End If
        Catch ex
            ' Only the message is carried over, and the form fails to load when the log cannot be
            ' opened.
            Throw New Exception("Create eventlog failed: " & ex.Message)
        End Try

        ' Label1 starts hidden and is shown only if the loop meets an entry whose type is Error.
        Label1.Visible = False
        With ListView_EventLog
            .Visible = True
            .Items.Clear()
            .View = View.Details
            .Sorting = Windows.Forms.SortOrder.None
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .FullRowSelect = True

            Dim Events As EventLogCollection
            Dim EventRecord As EventLogEntry
            Events = gblLocalEventLog.Entries
            Dim displayView As Windows.Forms.ListViewItem

            For Each EventRecord In Events
                ' Row text is the entry Index, which the selection handler matches against;
                ' sub-items follow as time, type and message, so sub-item 2 holds the type.
                displayView = New Windows.Forms.ListViewItem(EventRecord.Index.ToString)
                displayView.SubItems.Add(EventRecord.TimeWritten.ToString)
                displayView.SubItems.Add(EventRecord.EntryType.ToString)
                If EventRecord.EntryType.ToString = "Error" Then
                    Label1.Visible = True
                End If
                displayView.SubItems.Add(EventRecord.Message)
                .Items.Add(displayView)
            Next EventRecord
        End With

    End Sub


    Private Sub ButtonClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ClearLog.Click
        Try
            gblLocalEventLog.Clear()
            ListView_EventLog.Items.Clear()
            gblLocalEventLog = Nothing
            ' A fresh object is built after clearing, so later reads go through a new instance.
            gblLocalEventLog = New EventLog(gblSage50CompanyPath, gblEventLogName)

        Catch ex As Exception
            MsgBox("Error clearing event log: " + ex.Message)
        End Try

    End Sub

    Private Sub ListView_EventLog_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_EventLog.SelectedIndexChanged
        Dim Events As EventLogCollection
        Dim EventRecord As EventLogEntry
        Dim ItemText As String
        Dim EventTime As String

        If ListView_EventLog.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ItemText = ListView_EventLog.SelectedItems.Item(0).Text
        ' Only Error rows react: entries are scanned in order until one's Index text equals the
        ' row text, and its message is shown with its raw data passed through
        ' UnicodeBytesToString.
        If ListView_EventLog.SelectedItems.Item(0).SubItems(2).Text = "Error" Then
            Events = gblLocalEventLog.Entries
            For Each EventRecord In Events
                EventTime = EventRecord.Index.ToString
                If ItemText = EventTime Then
                    MsgBox(EventRecord.Message & vbNewLine & UnicodeBytesToString(EventRecord.RawData))
                    Exit Sub
                End If
            Next EventRecord
        End If

    End Sub

End Class
End Namespace
