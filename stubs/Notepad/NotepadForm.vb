' Stand-in for Notepad, which the program starts to show its debug file: a window that shows the
' text file named on the command line.
Namespace Notepad
Public Class NotepadForm
    Inherits Form

    Public Sub New(FileName As String)
        Text = IO.Path.GetFileName(FileName) & " - Notepad"
        ClientSize = New Drawing.Size(700, 500)
        Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill,
                                       .Text = IO.File.ReadAllText(FileName).Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf)})
    End Sub

    ''' <summary>
    ''' Mono drops the backslash of a Windows-style separator when it passes the path on, so where
    ''' the path is not found a separator is put back after the longest folder that exists.
    ''' </summary>
    <STAThread()>
    Shared Sub Main(Args As String())
        Dim FileName As String = Args(0)
        For i As Integer = Args(0).Length - 1 To 1 Step -1
            If IO.File.Exists(FileName) Then Exit For
            If IO.Directory.Exists(Args(0).Substring(0, i)) Then FileName = IO.Path.Combine(Args(0).Substring(0, i), Args(0).Substring(i))
        Next
        Application.Run(New NotepadForm(FileName))
    End Sub
End Class
End Namespace
