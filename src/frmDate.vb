Namespace AvaTax_for_Sage_50
''' <summary>
''' A date picker shown under the combo box it fills.
''' </summary>
Public Class frmDate

    ''' <summary>
    ''' Places the picker at a point on the screen.
    ''' </summary>
    Public Sub FormLocation(Left As Integer, Top As Integer)
        Location = New Point(Left, Top)
    End Sub

    Public Property SelectedDate As Date
        Get
            Return MonthCalendar1.SelectionStart.Date
        End Get
        Set(value As Date)
            MonthCalendar1.SetDate(value)
        End Set
    End Property

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Close()
    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Close()
    End Sub
End Class
End Namespace
