' Keeps an application event log as an XML file with a root Entries element holding one Entry
' element per record. Writes go through the five-argument WriteEntry, which the shorter overloads
' fill with zero defaults; the entry is appended and the whole file is saved again. Entries reads
' every Entry back by child position into EventLogEntry objects gathered in an EventLogCollection.
' GetDoc reloads the file on each call and creates an empty log first if none exists, so reads and
' writes share only the file named by mFilename.
Imports System.IO
Imports System.Xml
Imports System.Text

Namespace AvaTax_for_Sage_50
''' <summary>
''' Summary description for EventLog.
''' </summary>
Public Class EventLog

    ''' <summary>
    ''' Folder of the log file, always ending in a path separator once the constructor succeeds.
    ''' </summary>
    Private ReadOnly mPath As String
    ''' <summary>
    ''' Full log file path, for example "C:\Logs\" plus "EventLog" plus ".xml"; every file operation
    ''' uses it.
    ''' </summary>
    Private ReadOnly mFilename As String

    Public Sub New()
        MyClass.New(GetAppPath(), "EventLog")
    End Sub

    Public Sub New(ByVal Path As String)
        MyClass.New(Path, "EventLog")
    End Sub

    ''' <summary>
    ''' Any failure while preparing the folder is shown in a message box rather than thrown, so the
    ''' object is still built and mFilename may be left unset.
    ''' </summary>
    Public Sub New(ByVal Path As String, ByVal LogName As String)
        MyBase.New()
        Try
            'validate existence or create :
            mPath = Path
            Dim d As New DirectoryInfo(mPath)
            If d.Exists = False Then
                d.Create()
                ' Checks the folder a second time and tries once more with
                ' Directory.CreateDirectory, turning a failure into an exception with a shorter
                ' message.
                If Directory.Exists(mPath) = False Then
                    Try
                        Directory.CreateDirectory(mPath)
                    Catch ex As Exception
                        Throw New Exception("Create Directory failed: " & ex.Message)
                    End Try
                End If
            End If
            ' A path that ends in either "/" or "\" is left as is; any other gets "\" so the log
            ' name is not joined onto the folder name.
            If mPath.EndsWith("/") = False AndAlso mPath.EndsWith("\") = False Then
                mPath += "\"
            End If
            mFilename = mPath & LogName & ".xml"
        Catch ex As Exception
            MsgBox("EventLog startup failed: " & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the file and writes a new empty log, so the next entry gets index 1.
    ''' </summary>
    Friend Sub Clear()
        Try
            If File.Exists(mFilename) = True Then
                File.Delete(mFilename)
            End If
            CreateAvaTaxEventLog()
        Catch ex As Exception
            MsgBox("EventLog.Clear failed: " & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads children by position, so it depends on the order WriteEntry appends them: Index, Time,
    ''' Message, Type, EventID, Category, RawData. Each text value is trimmed and converted
    ''' implicitly to the property's type.
    ''' </summary>
    Friend Function Entries() As EventLogCollection
        Dim lLogEntries As XmlNodeList = GetDoc().GetElementsByTagName("Entry")
        Dim logEntries As New EventLogCollection
        For iEntry As Integer = 0 To lLogEntries.Count - 1
            Dim entry As New EventLogEntry()
            entry.Index = lLogEntries(iEntry).ChildNodes.Item(0).InnerText.Trim()
            entry.TimeWritten = lLogEntries(iEntry).ChildNodes.Item(1).InnerText.Trim()
            entry.Message = lLogEntries(iEntry).ChildNodes.Item(2).InnerText.Trim()
            entry.EntryType = lLogEntries(iEntry).ChildNodes.Item(3).InnerText.Trim()
            entry.EventID = lLogEntries(iEntry).ChildNodes.Item(4).InnerText.Trim()
            entry.Category = lLogEntries(iEntry).ChildNodes.Item(5).InnerText.Trim()
            ' RawData was stored as a UTF-16 string, so it is turned back into bytes with the same
            ' encoding.
            entry.RawData = System.Text.Encoding.Unicode.GetBytes(lLogEntries(iEntry).ChildNodes.Item(6).InnerText.Trim())
            logEntries.Add(entry)
        Next iEntry
        Return logEntries
    End Function

    Friend Sub WriteEntry(ByVal Message As String)
        WriteEntry(Message, EventLogEntryType.Information, 0, 0, Nothing)
    End Sub

    Public Sub WriteEntry(ByVal message As String, ByVal type As EventLogEntryType)
        WriteEntry(message, type, 0, 0, Nothing)
    End Sub

    Public Sub WriteEntry(ByVal message As String, ByVal type As EventLogEntryType, ByVal eventID As Integer)
        WriteEntry(message, type, eventID, 0, Nothing)
    End Sub

    Public Sub WriteEntry(ByVal message As String, ByVal type As EventLogEntryType, ByVal eventID As Integer, ByVal category As Short)
        WriteEntry(message, type, eventID, category, Nothing)
    End Sub

    ''' <summary>
    ''' All other WriteEntry overloads end here. Arguments are checked before the file is touched,
    ''' so a rejected call changes nothing.
    ''' </summary>
    Friend Sub WriteEntry(ByVal message As String, ByVal type As EventLogEntryType, ByVal eventID As Integer, ByVal category As Short, ByVal rawData As Byte())
        ' Event IDs must fit the range 0 to 65535.
        If eventID < 0 OrElse eventID > UShort.MaxValue Then
            Throw New ArgumentException("EventID " & eventID.ToString())
        End If
        If Not [Enum].IsDefined(GetType(EventLogEntryType), type) Then
            Throw New System.ComponentModel.InvalidEnumArgumentException("type", CInt(type), GetType(EventLogEntryType))
        End If
        Dim xLogDoc As XmlDocument = GetDoc()
        Dim xLogChild As XmlElement
        ' The index is one more than the current number of entries, for example 4 when three
        ' entries exist; it is not stored anywhere else.
        Dim index As Long = xLogDoc.GetElementsByTagName("Entry").Count + 1
        ' Entries is the root element written by CreateAvaTaxEventLog, and new entries go after
        ' the existing ones.
        Dim xLogEntries As XmlElement = DirectCast(xLogDoc.SelectSingleNode("Entries"), XmlElement)
        Dim xLogEntry As XmlElement = xLogDoc.CreateElement("Entry")
        xLogChild = xLogDoc.CreateElement("Index")
        xLogChild.InnerText = index.ToString
        xLogEntry.AppendChild(xLogChild)
        xLogChild = xLogDoc.CreateElement("Time")
        ' The local time is stored as text in the current culture's format, and Entries converts
        ' it back the same way.
        xLogChild.InnerText = Now.ToString
        xLogEntry.AppendChild(xLogChild)
        xLogChild = xLogDoc.CreateElement("Message")
        xLogChild.InnerText = message
        xLogEntry.AppendChild(xLogChild)
        xLogChild = xLogDoc.CreateElement("Type")
        xLogChild.InnerText = type
        xLogEntry.AppendChild(xLogChild)
        xLogChild = xLogDoc.CreateElement("EventID")
        xLogChild.InnerText = eventID.ToString
        xLogEntry.AppendChild(xLogChild)
        xLogChild = xLogDoc.CreateElement("Category")
        xLogChild.InnerText = category.ToString
        xLogEntry.AppendChild(xLogChild)
        xLogChild = xLogDoc.CreateElement("RawData")
        ' Without raw data an empty element is written, so every entry keeps seven children in the
        ' same order.
        Dim data As String = ""
        If rawData IsNot Nothing Then
            data = System.Text.Encoding.Unicode.GetString(rawData)
        End If
        xLogChild.InnerText = data
        xLogEntry.AppendChild(xLogChild)
        xLogEntries.AppendChild(xLogEntry)
        ' A failed save is shown in a message box only, and the new entry exists only in the
        ' discarded in-memory document.
        Try
            xLogDoc.Save(mFilename)
        Catch ex As Exception
            MsgBox("Exception: " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites mFilename with an XML declaration and an empty Entries root element.
    ''' </summary>
    Private Sub CreateAvaTaxEventLog()
        Try
            Dim eventLogWriter As New XmlTextWriter(mFilename, Nothing)
            eventLogWriter.WriteStartDocument()
            eventLogWriter.WriteStartElement("Entries")
            eventLogWriter.WriteEndElement()
            eventLogWriter.WriteEndDocument()
            eventLogWriter.Close()
        Catch ex As Exception
            MsgBox("Create failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a fresh copy each time, so changes made by other code to the file are picked up.
    ''' </summary>
    Private Function GetDoc() As XmlDocument
        If File.Exists(mFilename) = False Then
            CreateAvaTaxEventLog()
        End If
        Dim doc As New XmlDocument()
        doc.Load(mFilename)
        Return doc
    End Function
End Class
''' <summary>
''' Collection of EventLogEntry objects.
''' </summary>
Public Class EventLogCollection
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Entries are kept in the order they were added, which for Entries is file order.
    ''' </summary>
    Private ReadOnly EventLogList As New List(Of EventLogEntry)

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return EventLogList.GetEnumerator
    End Function

    ''' <summary>
    ''' Accepts any object, but anything that is not an EventLogEntry makes DirectCast throw
    ''' InvalidCastException.
    ''' </summary>
    Public Sub Add(ByVal EventLogEntry As Object)
        EventLogList.Add(DirectCast(EventLogEntry, EventLogEntry))
    End Sub

End Class
''' <summary>
''' Summary description for EventLogEntry.
''' </summary>
Public Class EventLogEntry

    ''' <summary>
    ''' Holds one log record's values with no checks; Entries fills them from the XML text.
    ''' </summary>
    Private mCategory As Short
    Private mEntryType As EventLogEntryType
    Private mEventID As Integer
    Private mIndex As Long
    Private mMessage As String
    Private mRawData As Byte()
    Private mTimeWritten As DateTime

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Category() As Short
        Get
            Return mCategory
        End Get
        Set(ByVal value As Short)
            mCategory = value
        End Set
    End Property

    Public Property EntryType() As EventLogEntryType
        Get
            Return mEntryType
        End Get
        Set(ByVal value As EventLogEntryType)
            mEntryType = value
        End Set
    End Property

    Public Property EventID() As Integer
        Get
            Return mEventID
        End Get
        Set(ByVal value As Integer)
            mEventID = value
        End Set
    End Property

    Public Property Index() As Long
        Get
            Return mIndex
        End Get
        Set(ByVal value As Long)
            mIndex = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return Me.mMessage
        End Get
        Set(ByVal value As String)
            mMessage = value
        End Set
    End Property

    Public Property RawData() As Byte()
        Get
            Return mRawData
        End Get
        Set(ByVal value As Byte())
            mRawData = value
        End Set
    End Property

    Public Property TimeWritten() As DateTime
        Get
            Return mTimeWritten
        End Get
        Set(ByVal value As DateTime)
            mTimeWritten = value
        End Set
    End Property
End Class
End Namespace
