' Stand-in for the host program's calendar dialog (PolymorpheRévolution.PolyCalendar): a month
' calendar with OK and Cancel; Text is its title.
Namespace PolymorpheRévolution
    Public Class PolyCalendar
        Inherits Form
        ' Mono draws every day of the month in one spot unless the calendar's font is 8 points.
        Public ReadOnly Calendar As New MonthCalendar With {.MaxSelectionCount = 1, .Location = New Point(10, 10), .Font = New Font(DefaultFont.FontFamily, 8)}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(250, 230)
            Dim Ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(10, 195)}
            Dim Cancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(100, 195)}
            Controls.AddRange(New Control() {Calendar, Ok, Cancel})
            AcceptButton = Ok : CancelButton = Cancel
        End Sub

        Public Sub LoadData(ByVal Pold As PolyData.PolyData, ByVal Title As String, ByVal D As Date)
            Text = Title
            SelectedDate = D
        End Sub

        Public Property SelectedDate As Date
            Get
                Return Calendar.SelectionStart.Date
            End Get
            Set(ByVal value As Date)
                Calendar.SetDate(value)
            End Set
        End Property
    End Class
End Namespace
