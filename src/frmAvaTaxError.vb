' Shows an AvaTax error in a dialog, one detail at a time. The constructor fills the title and
' target labels, keeps the error's detail list and shows the first entry. Each click of the next
' button advances a one-based counter and shows the matching detail, hiding the button once the
' counter reaches the detail count. Missing fields display as empty text, number 0 or "Unknown"
' severity.
Imports Avalara.AvaTax.RestClient

Namespace AvaTax_for_Sage_50
Public Class frmAvaTaxError

    Private ReadOnly NumberOfErrors As Integer = 0
    ''' <summary>
    ''' One-based position of the detail on screen; it starts at 1 because the constructor already
    ''' shows the first one.
    ''' </summary>
    Private ErrorCount As Integer = 1
    Private ReadOnly Details As New List(Of Avalara.AvaTax.RestClient.ErrorDetail)

    Public Sub New(Title As String, Err As AvaTaxError)

        InitializeComponent()

        LabelTitle.Text = Title & " : " & Err.error.error.code

        LabelCausedBy.Text = "Caused by " & Err.error.error.target

        NumberOfErrors = Err.error.error.details.Count
        ' With a single detail there is nothing to page to, so the button is hidden at once.
        If NumberOfErrors = 1 Then
            ButtonNextErrorMessage.Visible = False
        End If

        Details = Err.error.error.details

        DisplayErrorDetail(Err.error.error.details(0))

    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    Private Sub DisplayErrorDetail(Detail As Avalara.AvaTax.RestClient.ErrorDetail)

        Dim I As Integer = 0
        If Detail.number.HasValue Then
            I = Detail.number.Value
        End If
        LabelNumber.Text = "AvaTax Error Number " & I

        If Detail.message Is Nothing Then
            LabelMessage.Text = ""
        Else
            LabelMessage.Text = Detail.message
        End If

        Dim RefersTo As String = ""
        If Not Detail.refersTo Is Nothing Then
            RefersTo = Detail.refersTo
        End If
        LabelRefersTo.Text = "Refers to " & RefersTo

        Dim S As String = ""
        ' The value 4 marks a missing severity and maps to "Unknown" below; any other unmatched
        ' value leaves the label empty.
        Dim severity As Integer = 4
        If Detail.severity.HasValue Then
            severity = Detail.severity.Value
        End If

        Select Case severity
            Case SeverityLevel.Success
                S = "Success"
            Case SeverityLevel.Warning
                S = "Warning"
            Case SeverityLevel.Error
                S = "Error"
            Case SeverityLevel.Exception
                S = "Exception"
            Case 4
                S = "Unknown"
        End Select

        LabelSeverity.Text = S

        Dim LabelDescriptionText As String = ""
        If Detail.description IsNot Nothing Then
            LabelDescriptionText = Detail.description
        End If

        LabelDescription.Text = LabelDescriptionText

    End Sub

    Private Sub ButtonNextErrorMessage_Click(sender As Object, e As EventArgs) Handles ButtonNextErrorMessage.Click

        ErrorCount += 1

        ' The counter is one-based and the list zero-based, so the first click sets ErrorCount to
        ' 2 and shows Details(1).
        DisplayErrorDetail(Details(ErrorCount - 1))

        ' With three details, the second click shows the last one and hides the button.
        If ErrorCount = NumberOfErrors Then
            ButtonNextErrorMessage.Visible = False
        End If

    End Sub

    Private Sub FrmAvaTaxError_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class

End Namespace
