''' <summary>
''' Small dialog with a calendar for the reclaim date. OK gives back the picked date, Cancel the
''' date it was given.
''' </summary>
Public Class FDatePicker
    Inherits System.Windows.Forms.Form

    Friend WithEvents CalendarDate As MonthCalendar
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button

    Private mdtmDatePicked As Date

    Public Sub New()
        ' MaxSelectionCount of 1 keeps SelectionStart as the one day that the OK handler reads.
        CalendarDate = New MonthCalendar With {.Location = New Point(8, 8), .MaxSelectionCount = 1}
        ButtonOK = New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        ButtonCancel = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        ' Cancel's right edge lines up with the calendar's; OK sits one button width plus 8 pixels
        ' to its left, leaving an 8-pixel gap, and both sit 8 pixels below the calendar.
        ButtonOK.Location = New Point(CalendarDate.Right - 2 * ButtonOK.Width - 8, CalendarDate.Bottom + 8)
        ButtonCancel.Location = New Point(CalendarDate.Right - ButtonCancel.Width, CalendarDate.Bottom + 8)

        Controls.AddRange(New Control() {CalendarDate, ButtonOK, ButtonCancel})
        ClientSize = New Size(CalendarDate.Right + 8, ButtonOK.Bottom + 8)
        Text = "Reclaim date"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ' With Manual start, the form opens at its Location, which the caller sets.
        StartPosition = FormStartPosition.Manual
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
    End Sub

    Friend Property DatePicked As Date
        Get
            Return mdtmDatePicked
        End Get
        Set(ByVal value As Date)
            ' Both the field and the calendar are set, so Cancel hands back this value unchanged
            ' while OK replaces it with the calendar's selection.
            mdtmDatePicked = value
            CalendarDate.SetDate(value)
        End Set
    End Property

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        mdtmDatePicked = CalendarDate.SelectionStart
    End Sub

End Class
