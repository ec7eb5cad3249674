' Draws the time ruler as a cached bitmap, ImgPl, that is as wide as Pl's horizontal scroll range.
' The bitmap holds calendar bands, a current-time mark, and minor and major ticks with their
' labels. TL_Paint builds it only while ImgPl is Nothing, so setting the public ImgPl to Nothing
' forces a rebuild. Each paint copies the bitmap shifted left by the horizontal scroll and
' overlays the drag cursor, so scrolling needs no rebuild.
Imports System.Windows.Forms
Imports System.Drawing
Public Class TimeLine
    Inherits Panel
    Dim Line1 As Integer
    Public ImgPl As Image
    Public Sub New()
        Me.DoubleBuffered = True
        Me.BackColor = Color.Black
    End Sub


    Private Sub TimeLine_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Nothing is drawn while Tl or Pl is unset, or while StartDate still holds the time-only
        ' midnight literal, which is the default Date value.
        If StartDate = #12:00:00 AM# Or Tl Is Nothing Or Pl Is Nothing Then Exit Sub
        DrawImage(e.Graphics)
    End Sub
    Private Sub DrawImage(ByVal G As Graphics)
        If ImgPl Is Nothing Then
            TL_Paint()
        End If
        G.DrawImage(ImgPl, New Point(-Pl.HorizontalScroll.Value, 0))

        ' When a drag position is set, draws a cyan line at its X minus the scroll offset. It also
        ' draws a label on a 100 x 20 snow box, taking the date from Pl.GetDateFromX when Calage
        ' is 0 and from GetCalageDateFromX otherwise.
        If PDragOver <> Nothing Then
            G.DrawLine(Pens.Cyan, PDragOver.X - Pl.HorizontalScroll.Value, 0, PDragOver.X - Pl.HorizontalScroll.Value, 0 + Height)
            Dim ss As String
            If Calage = 0 Then
                ss = Pl.GetDateFromX(PDragOver.X).ToString("dd/MM HH:mm")
            Else
                ss = GetCalageDateFromX(PDragOver.X).ToString("dd/MM HH:mm")
            End If
            G.FillRectangle(Brushes.Snow, PDragOver.X - Pl.HorizontalScroll.Value, 0, 100, 20)
            G.DrawString(ss, FLine2, Brushes.Blue, New Point(PDragOver.X - Pl.HorizontalScroll.Value, 0))
        End If

    End Sub


    Private Sub TL_Paint()
        ' One bitmap covers the whole scrollable width at the panel's height and stays until ImgPl
        ' is reset.
        ImgPl = New Bitmap(Pl.HorizontalScroll.Maximum, Height)
        Dim G As Graphics = Graphics.FromImage(ImgPl)
        Dim BackBrush As New SolidBrush(Color_TimLineBackGround), NowPen As New Pen(Brushes.Red, 3)
        G.FillRectangle(BackBrush, New Rectangle(New Point(0, 0), ImgPl.Size))
        ' Short red mark in the bottom 10 pixels at the X of the current time.
        Dim x As Integer = Pl.GetXFromDate(Now)
        G.DrawLine(NowPen, x - 1, Height - 10, x - 1, Height)
        BackBrush.Dispose() : NowPen.Dispose()

        Dim dNow As Date = StartDate
        ' Moves back to the Monday of StartDate's week; a Sunday (DayOfWeek 0) moves back six days.
        dNow = dNow.AddDays(-((CInt(dNow.DayOfWeek) + 6) Mod 7)).Date
        ' Weeks are walked from that Monday until the date at the bitmap's right edge.
        Dim EndDate As Date = Pl.GetDateFromX(ImgPl.Width)
        Dim f As String
        While dNow < EndDate
            ' Each BaseCalendar row is a band for one weekday, where JOUR 1 is the Monday and only
            ' the hour and minute of DEBUT and FIN are used. A FIN of 00:00 ends at the midnight
            ' after that day, so JOUR 1 with DEBUT 08:00 and FIN 00:00 runs from Monday 08:00 to
            ' Tuesday 00:00. Bands start 30 pixels above the bottom.
            For Each dr As DataRow In BaseCalendar.Rows
                Dim d As Date = dNow.AddDays(dr.Item("JOUR") - 1)
                d = d.AddHours(CDate(dr.Item("DEBUT")).Hour)
                Dim xStart As Integer = Pl.GetXFromDate(d.AddMinutes(CDate(dr.Item("DEBUT")).Minute))
                Dim xEnd As Integer = Pl.GetXFromDate(dNow.AddDays(dr.Item("JOUR") - If(CDate(dr.Item("FIN")).Hour = 0 And CDate(dr.Item("FIN")).Minute = 0, 0, 1)).AddHours(CDate(dr.Item("FIN")).Hour).AddMinutes(CDate(dr.Item("FIN")).Minute))
                Dim B As New SolidBrush(GetColor(dr.Item("COULEUR")))
                G.FillRectangle(B, New Rectangle(xStart, Height - 30, xEnd - xStart, Height))
                B.Dispose()
            Next
            dNow = dNow.AddDays(7)
        End While

        dNow = StartDate
        Dim i As Integer = 0
        Dim LinePen As New Pen(Color_TimLineLine), LineBrush As New SolidBrush(Color_TimLineLine), MajorPen As New Pen(Color_TimLineLine, 3)
        ' Each minor step moves dNow by MZoom minutes and x by ColumnWidth, less the share of the
        ' step's minutes reported by GetHiddenMinutes. With ColumnWidth 30, MZoom 60 and 30
        ' reported minutes, x advances 15. The label format is chosen by Zoom.
        While i < ImgPl.Width
            G.DrawLine(LinePen, i, Height - 10, i, Height)
            Select Case Zoom
                Case ZoomType.Day
                    f = "ddd dd/MM"
                Case ZoomType.QuarterDay, ZoomType.HalfDay, ZoomType.Hour
                    f = "HH"
                Case ZoomType.Week
                    f = "dd"
                Case Else
                    f = "HH:mm"
            End Select
            Dim t As String = dNow.ToString(f)
            G.DrawString(t, FLine2, LineBrush, i, Height / 2)
            i += (ColumnWidth - (GetHiddenMinutes(dNow, MZoom) / MZoom * ColumnWidth))
            dNow = dNow.AddMinutes(MZoom)

            ' When weekends are hidden, a step that lands on Saturday jumps two days to Monday at
            ' the same time of day.
            If Not View_SaturdaySunday And dNow.DayOfWeek = DayOfWeek.Saturday Then dNow = dNow.AddDays(2)
        End While
        dNow = StartDate
        i = 0
        ' Major ticks repeat the walk in steps of MZoom * DZoom minutes and ColumnWidth * DZoom
        ' pixels, minus the same share of reported minutes.
        While i < ImgPl.Width
            Select Case Zoom
                Case ZoomType.Day
                    ' Week number counted with Monday as the first day and the first four-day week
                    ' as week 1, followed by the two-digit year.
                    f = "Semaine N° " & DatePart(DateInterval.WeekOfYear, dNow, FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays).ToString & "/" & dNow.ToString("yy")
                Case ZoomType.Week
                    f = DatePart(DateInterval.WeekOfYear, dNow, FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays).ToString & "/" & dNow.ToString("yy")
                Case Else
                    f = dNow.ToString(FZoom)
            End Select
            ' Thick divider in the top 30 pixels, drawn one pixel left of the step so the label
            ' starts just right of it.
            G.DrawLine(MajorPen, i - 1, 0, i - 1, 30)
            G.DrawString(f, FLine1, LineBrush, i, 0)
            i += (ColumnWidth * DZoom - (GetHiddenMinutes(dNow, (MZoom * DZoom)) / MZoom * ColumnWidth))
            dNow = dNow.AddMinutes(MZoom * DZoom)
            If Not View_SaturdaySunday And dNow.DayOfWeek = DayOfWeek.Saturday Then dNow = dNow.AddDays(2)
        End While
        LinePen.Dispose() : LineBrush.Dispose() : MajorPen.Dispose() : G.Dispose()

    End Sub

    ''' <summary>
    ''' Renders the ruler into a bitmap at least as wide as Pl, clipped to columns Startx through
    ''' EndX. DrawImage still shifts by the current horizontal scroll value, and the caller owns the
    ''' bitmap.
    ''' </summary>
    Public Function GetImage(ByVal Startx As Integer, ByVal EndX As Integer) As Image
        Dim b As Image = New Bitmap(If(Pl.HorizontalScroll.Maximum > Pl.Width, Pl.HorizontalScroll.Maximum, Pl.Width), Me.Height)
        Dim g As Graphics = Graphics.FromImage(b)
        Dim r As Region = New Region(New Rectangle(Startx, 0, EndX - Startx, b.Height))
        g.Clip = r
        DrawImage(g)
        g.Dispose() : r.Dispose()
        Return b
    End Function
End Class
