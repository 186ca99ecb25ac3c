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

    <STAThread()>
    Shared Sub Main(Args As String())
        Application.Run(New NotepadForm(Args(0)))
    End Sub
End Class
End Namespace
