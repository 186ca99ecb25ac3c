' Stand-in for the PawCom2 Sage 50 data library: not Sage 50's engine. It runs the program's
' Btrieve-style calls against a company folder of plain text data files that it defines itself:
' each file holds one record a line, tab separated, under a first line naming the fields.
Imports System.Globalization
Imports System.IO

Namespace PawCom2

''' <summary>
''' One open data file. Gets and steps fill the current record, which the record objects bound by
''' Initialize(ThreadIndex) read and write; btUpdate and btInsert write it back to the file.
''' </summary>
Public Class Btrieve

    Friend Const NotOpen As Short = 3
    Friend Const KeyNotFound As Short = 4
    Friend Const EndOfFile As Short = 9
    Friend Const NoPosition As Short = 8
    Friend Const FileNotFound As Short = 12
    Friend Const ReadOnlyFile As Short = 46
    Friend Const FileLocked As Short = 85

    ' Key segments of each file: key number, then (field, type, offset) with type I4, I2 or S.
    Private Shared ReadOnly Keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"Customer.dat", "0:CustomerID,S,0|4:Index,I4,0"},
        {"LineItem.dat", "0:ItemID,S,0|2:Index,I4,0"},
        {"JrnlHdr.dat", "1:NRecord,I4,0|4:Reference,S,0|7:JournalID,I2,0;Period,I2,2;TrxDate,S,4"},
        {"JrnlRow.dat", "0:NRecord,I4,0;LineNo,I2,4|1:NRecord,I4,0;LineNo,I2,4"},
        {"General.dat", "0:RecordType,I2,0"},
        {"Employee.dat", "0:EmployeeID,S,0|4:Index,I4,0"},
        {"TaxCode.dat", "0:SalesTaxCode,S,0"},
        {"TaxAuth.dat", "0:ID,S,0"},
        {"Chart.dat", "0:AccountID,S,0|3:Index,I4,0"},
        {"Vendor.dat", "0:VendorID,S,0"},
        {"Address.dat", "1:VendorRecordNumber,I4,0;AddressTypeNumber,I4,4|2:CustomerRecordNumber,I4,0;AddressTypeNumber,I4,4"}}

    Private Shared ReadOnly OpenHandles As New Dictionary(Of Integer, Btrieve)
    Private Shared LastHandle As Integer
    Private Shared ReadOnly Tables As New Dictionary(Of String, DataFile)(StringComparer.Ordinal)
    Private Shared ReadOnly HeldWrites As New List(Of DataFile)
    Private Shared InTransaction As Boolean

    Private File As DataFile
    Private ReadOnly KeyBuffer(254) As Byte
    Private Current As Dictionary(Of String, String)
    Private Buffer As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private CurrentKey As Short
    Private Writable As Boolean

    Private ReadOnly Id As Integer

    Public Sub New()
        SyncLock OpenHandles
            LastHandle += 1
            Id = LastHandle
            OpenHandles(Id) = Me
        End SyncLock
    End Sub

    Public ReadOnly Property ThreadIndex As Integer
        Get
            Return Id
        End Get
    End Property

    Friend Shared Function Bound(ThreadIndex As Integer) As Btrieve
        SyncLock OpenHandles
            Return OpenHandles(ThreadIndex)
        End SyncLock
    End Function

    Public ReadOnly Property NumberOfRecords As Integer
        Get
            If File Is Nothing Then Return 0
            Return File.Rows.Count
        End Get
    End Property

    Public ReadOnly Property NewGUID As String
        Get
            Return Guid.NewGuid.ToString("B").ToUpperInvariant
        End Get
    End Property

    ''' <summary>
    ''' Mode -2 opens read-only. The file is read again when it changed on disk since it was last
    ''' loaded, unless a transaction holds writes to it.
    ''' </summary>
    Public Function btOpen(FileName As String, Mode As Short) As Short
        Dim fullPath As String = Path.GetFullPath(FileName.Replace("\"c, Path.DirectorySeparatorChar))
        If Not IO.File.Exists(fullPath) Then Return FileNotFound
        SyncLock Tables
            Dim table As DataFile = Nothing
            If Not Tables.TryGetValue(fullPath, table) Then
                Dim keyText As String = Nothing
                If Not Keys.TryGetValue(Path.GetFileName(fullPath), keyText) Then keyText = ""
                table = New DataFile(fullPath, keyText)
                Tables(fullPath) = table
            End If
            If Not HeldWrites.Contains(table) Then table.Refresh()
            File = table
        End SyncLock
        Writable = (Mode <> -2)
        Current = Nothing
        Return 0
    End Function

    Public Function btClose() As Short
        File = Nothing
        Current = Nothing
        SyncLock OpenHandles
            OpenHandles.Remove(Id)
        End SyncLock
        Return 0
    End Function

    Public Sub SetKeyInt32(Value As Integer, Offset As Short)
        BitConverter.GetBytes(Value).CopyTo(KeyBuffer, Offset)
    End Sub

    Public Sub SetKeyInt16(Value As Short, Offset As Short)
        BitConverter.GetBytes(Value).CopyTo(KeyBuffer, Offset)
    End Sub

    Public Sub SetKeyString(Value As String, Length As Short, Offset As Short)
        For i As Integer = 0 To Length - 1
            KeyBuffer(Offset + i) = If(i < Value.Length, CByte(AscW(Value(i)) And &HFF), CByte(0))
        Next
    End Sub

    Public Function btGetEqual(Key As Short, Lock As Short) As Short
        If File Is Nothing Then Return NotOpen
        Return Position(Key, File.Ordered(Key).FirstOrDefault(Function(r) File.Compare(Key, r, KeyBuffer) = 0), KeyNotFound)
    End Function

    Public Function btGetGreaterThanOrEqual(Key As Short, Lock As Short) As Short
        If File Is Nothing Then Return NotOpen
        Return Position(Key, File.Ordered(Key).FirstOrDefault(Function(r) File.Compare(Key, r, KeyBuffer) >= 0), EndOfFile)
    End Function

    Public Function btGetFirst(Key As Short, Lock As Short) As Short
        If File Is Nothing Then Return NotOpen
        Return Position(Key, File.Ordered(Key).FirstOrDefault, EndOfFile)
    End Function

    Public Function btGetNext(Key As Short, Lock As Short) As Short
        If File Is Nothing Then Return NotOpen
        If Current Is Nothing Then Return NoPosition
        ' This stub orders the step by the key passed here, even when it differs from the key of
        ' the get that set the position. Btrieve instead answers a Get Next whose key number
        ' differs from the previous operation's with status 7.
        Dim ordered As List(Of Dictionary(Of String, String)) = File.Ordered(Key)
        Dim at As Integer = ordered.IndexOf(Current)
        Return Position(Key, If(at >= 0 AndAlso at + 1 < ordered.Count, ordered(at + 1), Nothing), EndOfFile)
    End Function

    Public Function btStepFirst(Lock As Short) As Short
        If File Is Nothing Then Return NotOpen
        Return Position(-1, File.Rows.FirstOrDefault, EndOfFile)
    End Function

    Public Function btStepNext(Lock As Short) As Short
        If File Is Nothing Then Return NotOpen
        If Current Is Nothing Then Return NoPosition
        Dim at As Integer = File.Rows.IndexOf(Current)
        Return Position(-1, If(at + 1 < File.Rows.Count, File.Rows(at + 1), Nothing), EndOfFile)
    End Function

    ''' <summary>
    ''' Writes the current record back where it was found. The position, and the key that found
    ''' it, stay as they were, so a later btGetNext goes on from this record.
    ''' </summary>
    Public Function btUpdate(Key As Short, Lock As Short) As Short
        If File Is Nothing Then Return NotOpen
        If Not Writable Then Return ReadOnlyFile
        If Current Is Nothing OrElse Not File.Rows.Contains(Current) Then Return NoPosition
        For Each field As KeyValuePair(Of String, String) In Buffer
            Current(field.Key) = field.Value
        Next
        Return Written()
    End Function

    Public Function btInsert(Key As Short) As Short
        If File Is Nothing Then Return NotOpen
        If Not Writable Then Return ReadOnlyFile
        Dim row As New Dictionary(Of String, String)(Buffer, StringComparer.OrdinalIgnoreCase)
        File.Rows.Add(row)
        Current = row
        Return Written()
    End Function

    ''' <summary>
    ''' Writes of every handle are held from here until btEndTransaction saves them or
    ''' btAbortTransaction drops them.
    ''' </summary>
    Public Function btBeginTransaction(Exclusive As Boolean, Lock As Short) As Short
        SyncLock Tables
            InTransaction = True
            HeldWrites.Clear()
        End SyncLock
        Return 0
    End Function

    Public Function btEndTransaction() As Short
        SyncLock Tables
            For Each table As DataFile In HeldWrites
                table.Save()
            Next
            HeldWrites.Clear()
            InTransaction = False
        End SyncLock
        Return 0
    End Function

    Public Function btAbortTransaction() As Short
        SyncLock Tables
            For Each table As DataFile In HeldWrites
                table.Refresh(True)
            Next
            HeldWrites.Clear()
            InTransaction = False
        End SyncLock
        Return 0
    End Function

    Private Function Written() As Short
        SyncLock Tables
            If InTransaction Then
                If Not HeldWrites.Contains(File) Then HeldWrites.Add(File)
            Else
                Try
                    File.Save()
                Catch ex As UnauthorizedAccessException
                    ' A file the user may not write keeps the records it has on disk, and the
                    ' write fails.
                    File.Refresh(True)
                    Return FileLocked
                End Try
            End If
        End SyncLock
        Return 0
    End Function

    Private Function Position(Key As Short, Row As Dictionary(Of String, String), Missing As Short) As Short
        If Row Is Nothing Then Return Missing
        Current = Row
        CurrentKey = Key
        Buffer = New Dictionary(Of String, String)(Row, StringComparer.OrdinalIgnoreCase)
        Return 0
    End Function

    Friend Sub ClearBuffer()
        Buffer = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Sub

    Friend Function Text(Field As String) As String
        Dim value As String = Nothing
        If Buffer.TryGetValue(Field, value) Then Return value
        Return ""
    End Function

    Friend Sub SetText(Field As String, Value As String)
        Buffer(Field) = If(Value, "")
        If File IsNot Nothing Then File.AddField(Field)
    End Sub

    Friend Function Number(Field As String) As Double
        Dim value As String = Text(Field)
        If value = "" Then Return 0
        Return Double.Parse(value, CultureInfo.InvariantCulture)
    End Function

    Friend Sub SetNumber(Field As String, Value As Double)
        SetText(Field, Value.ToString("R", CultureInfo.InvariantCulture))
    End Sub

    Friend Function Flag(Field As String) As Boolean
        Return String.Equals(Text(Field), "True", StringComparison.OrdinalIgnoreCase)
    End Function

    Friend Function Day(Field As String) As Date
        Dim value As String = Text(Field)
        If value = "" Then Return Nothing
        Return Date.ParseExact(value, "yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    Friend Sub SetDay(Field As String, Value As Date)
        SetText(Field, Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
    End Sub

End Class

''' <summary>
''' A data file held in memory: its field names, its records in file order, and its keys.
''' </summary>
Friend Class DataFile

    Friend ReadOnly Rows As New List(Of Dictionary(Of String, String))
    Private ReadOnly Fields As New List(Of String)
    Private ReadOnly FilePath As String
    Private ReadOnly KeySegments As New Dictionary(Of Short, String())
    Private LoadedStamp As Date

    Friend Sub New(FilePath As String, KeyText As String)
        Me.FilePath = FilePath
        For Each key As String In KeyText.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim parts() As String = key.Split(":"c)
            KeySegments(CShort(parts(0))) = parts(1).Split(";"c)
        Next
    End Sub

    Friend Sub Refresh(Optional Always As Boolean = False)
        Dim stamp As Date = File.GetLastWriteTimeUtc(FilePath)
        If Not Always AndAlso stamp = LoadedStamp Then Return
        Dim lines() As String = File.ReadAllLines(FilePath)
        Fields.Clear()
        Fields.AddRange(lines(0).Split(ControlChars.Tab))
        Rows.Clear()
        For i As Integer = 1 To lines.Length - 1
            If lines(i) = "" Then Continue For
            Dim values() As String = lines(i).Split(ControlChars.Tab)
            Dim row As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For f As Integer = 0 To Fields.Count - 1
                row(Fields(f)) = If(f < values.Length, values(f), "")
            Next
            Rows.Add(row)
        Next
        LoadedStamp = stamp
    End Sub

    Friend Sub AddField(Field As String)
        If Not Fields.Contains(Field, StringComparer.OrdinalIgnoreCase) Then Fields.Add(Field)
    End Sub

    Friend Sub Save()
        Dim lines As New List(Of String) From {String.Join(ControlChars.Tab, Fields)}
        For Each row As Dictionary(Of String, String) In Rows
            lines.Add(String.Join(ControlChars.Tab, Fields.Select(Function(f) If(row.ContainsKey(f), row(f), ""))))
        Next
        File.WriteAllLines(FilePath, lines)
        LoadedStamp = File.GetLastWriteTimeUtc(FilePath)
    End Sub

    ''' <summary>
    ''' The records in the order of a key: by its segments in turn, equal ones in file order.
    ''' </summary>
    Friend Function Ordered(Key As Short) As List(Of Dictionary(Of String, String))
        If Not KeySegments.ContainsKey(Key) Then Return New List(Of Dictionary(Of String, String))
        ' OrderBy is a stable sort, so records with equal keys keep their file order.
        Return Rows.OrderBy(Function(r) r, Comparer(Of Dictionary(Of String, String)).Create(Function(a, b) CompareRows(Key, a, b))).ToList
    End Function

    Private Function CompareRows(Key As Short, A As Dictionary(Of String, String), B As Dictionary(Of String, String)) As Integer
        For Each segment As String In KeySegments(Key)
            Dim part() As String = segment.Split(","c)
            Dim result As Integer = CompareValues(part(1), Value(A, part(0)), Value(B, part(0)))
            If result <> 0 Then Return result
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Compares a record with the key buffer, segment by segment in offset order. A string segment
    ''' runs to its first NUL byte.
    ''' </summary>
    Friend Function Compare(Key As Short, Row As Dictionary(Of String, String), Buffer() As Byte) As Integer
        For Each segment As String In KeySegments(Key)
            Dim part() As String = segment.Split(","c)
            Dim offset As Integer = CInt(part(2))
            Dim wanted As String
            Select Case part(1)
                Case "I4"
                    wanted = BitConverter.ToInt32(Buffer, offset).ToString(CultureInfo.InvariantCulture)
                Case "I2"
                    wanted = BitConverter.ToInt16(Buffer, offset).ToString(CultureInfo.InvariantCulture)
                Case Else
                    Dim ending As Integer = Array.IndexOf(Buffer, CByte(0), offset)
                    If ending < 0 Then ending = Buffer.Length
                    wanted = New String(Buffer.Skip(offset).Take(ending - offset).Select(Function(b) ChrW(b)).ToArray)
            End Select
            Dim result As Integer = CompareValues(part(1), Value(Row, part(0)), wanted)
            If result <> 0 Then Return result
        Next
        Return 0
    End Function

    Private Shared Function Value(Row As Dictionary(Of String, String), Field As String) As String
        Dim text As String = If(Row.ContainsKey(Field), Row(Field), "")
        ' A date segment is kept as its sortable text without separators.
        If Field = "TrxDate" Then Return text.Replace("-", "")
        Return text
    End Function

    Private Shared Function CompareValues(SegmentType As String, A As String, B As String) As Integer
        If SegmentType = "S" Then Return String.CompareOrdinal(A, B)
        Return Val(A).CompareTo(Val(B))
    End Function

End Class

End Namespace
