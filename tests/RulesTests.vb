Imports Planning

' Job 32 (the Print form) and 33: the GlobalFunctions rules the jobs rest on.
Public Class RulesTests
    Inherits Board

    <Fact>
    Public Sub ZoomSetsColumnMinutesAndStartDateSnapsPerZoom()
        ' QuarterHour gives 15 minutes a column and a DZoom of 4. A start of 2 Dec 2026 at 15:00
        ' snaps to that midnight.
        GlobalFunctions.Zoom = GlobalFunctions.ZoomType.QuarterHour
        Assert.Equal({15, 4}, {GlobalFunctions.MZoom, GlobalFunctions.DZoom})
        GlobalFunctions.StartDate = #12/2/2026 3:00:00 PM#
        Assert.Equal(#12/2/2026#, GlobalFunctions.StartDate)
        GlobalFunctions.Zoom = GlobalFunctions.ZoomType.Day
        Assert.Equal(1440, GlobalFunctions.MZoom)
        ' In Day zoom a column is 1440 minutes. Sunday 6 Dec 2026 snaps back to Monday 30 Nov.
        GlobalFunctions.StartDate = #12/6/2026 3:00:00 PM#
        Assert.Equal(#11/30/2026#, GlobalFunctions.StartDate)
        ' In Month zoom a column is 30 × 1440 minutes, and 17 Dec snaps to 1 Dec. A start 40 days
        ' ahead is pulled back to today or earlier.
        GlobalFunctions.Zoom = GlobalFunctions.ZoomType.Month
        Assert.Equal({30 * 1440, 1}, {GlobalFunctions.MZoom, GlobalFunctions.DZoom})
        GlobalFunctions.StartDate = #12/17/2026#
        Assert.Equal(#12/1/2026#, GlobalFunctions.StartDate)
        GlobalFunctions.StartDate = Date.Today.AddDays(40)
        Assert.True(GlobalFunctions.StartDate <= Date.Today)
    End Sub

    <Fact>
    Public Sub ColoursAndMinuteToHour()
        ' Load ratios map to colours: 0.5 to green, 0.85 to orange and 0.95 to red. A capacity
        ' ratio of 0.8 maps to DeepSkyBlue.
        Assert.Equal(Color.Green, GlobalFunctions.GetChgColor(0.5))
        Assert.Equal(Color.Orange, GlobalFunctions.GetChgColor(0.85))
        Assert.Equal(Color.Red, GlobalFunctions.GetChgColor(0.95))
        Assert.Equal(Color.DeepSkyBlue, GlobalFunctions.GetCapColor(0.8))
        ' GetColor gives grey for DBNull and reads both an ARGB integer as text and a colour name.
        Assert.Equal(Color.Gray, GlobalFunctions.GetColor(DBNull.Value))
        Assert.Equal(Color.Red.ToArgb, GlobalFunctions.GetColor(Color.Red.ToArgb.ToString).ToArgb)
        Assert.Equal(Color.SkyBlue, GlobalFunctions.GetColor("SkyBlue"))
        ' Whole hours, then "h", then minutes on two digits: 100 gives 1h40 and 5 gives 0h05.
        Assert.Equal("1h40", GlobalFunctions.MinuteToHour(100))
        Assert.Equal("0h05", GlobalFunctions.MinuteToHour(5))
    End Sub

    <Fact>
    Public Sub HiddenAndNonWorkingMinutes()
        ' Periods are "start-end" pairs split by ";", and an end of 00:00 is midnight. Over a
        ' whole day, 12:00–13:00 hides 60 minutes and 20:00–24:00 hides 240, 300 in all.
        GlobalFunctions.HiddenPeriod = "12:00-13:00;20:00-00:00"
        Assert.Equal(60 + 240, GlobalFunctions.GetHiddenMinutes(#12/2/2026#, 1440))
        Assert.Equal(0, GlobalFunctions.GetHiddenMinutes(#12/2/2026 12:30:00 PM#, 60))
        GlobalFunctions.HiddenPeriod = ""
        Assert.Equal(0, GlobalFunctions.GetHiddenMinutes(#12/2/2026#, 1440))
        ' Calendar rows belong to a resource, or to "*". The code R'1 carries a quote into the
        ' lookup.
        GlobalFunctions.Calendar = New DataTable
        GlobalFunctions.Calendar.Columns.Add("RESSOURCE") : GlobalFunctions.Calendar.Columns.Add("DEBUT", GetType(Date)) : GlobalFunctions.Calendar.Columns.Add("FIN", GetType(Date))
        GlobalFunctions.Calendar.Rows.Add("R'1", #12/2/2026 8:00:00 AM#, #12/2/2026 10:00:00 AM#)
        GlobalFunctions.Calendar.Rows.Add("*", #12/2/2026 9:00:00 AM#, #12/2/2026 11:00:00 AM#)
        GlobalFunctions.Calendar.Rows.Add("R2", #12/2/2026 8:00:00 AM#, #12/2/2026 5:00:00 PM#)
        ' From 9:00 to 10:30, R'1's own 8:00–10:00 row overlaps by 60 minutes and the "*" row
        ' (9:00–11:00) by 90. R2's row is left out. The overlaps are added, not merged, giving
        ' 150.
        Assert.Equal(60 + 90, GlobalFunctions.GetNonWorking("R'1", #12/2/2026 9:00:00 AM#, #12/2/2026 10:30:00 AM#))
    End Sub

    <Fact>
    Public Sub XAndDateConvertBothWaysWithAndWithoutWeekendsAndSnap()
        AddRessource("R1") : AddRessource("R2", 2)
        Open()
        Gv.TS_Zoom.SelectedItem = "Heure"
        Dim Pl = GlobalFunctions.Pl, Sd = GlobalFunctions.StartDate
        ' In hour zoom, 3 hours are 3 columns, and 1.5 columns read back as 90 minutes.
        Assert.Equal(GlobalFunctions.ColumnWidth * 3, Pl.GetXFromDate(Sd.AddHours(3)))
        Assert.Equal(Sd.AddMinutes(90), Pl.GetDateFromX(CInt(GlobalFunctions.ColumnWidth * 1.5)))
        GlobalFunctions.Calage = 30
        ' With a 30-minute step, 1.4 columns (84 minutes) snaps to 90, the nearer mark.
        Assert.Equal(Sd.AddMinutes(90), GlobalFunctions.GetCalageDateFromX(CInt(GlobalFunctions.ColumnWidth * 1.4)))
        GlobalFunctions.Calage = 0
        GlobalFunctions.View_SaturdaySunday = False
        Try
            ' (13 − DayOfWeek) Mod 7 + 7 is always 7 to 13 days, and always lands on a Saturday.
            ' For a Sunday start it is 13 days, and for a Saturday start it is 7.
            Dim Sat = Sd.AddDays((13 - CInt(Sd.DayOfWeek)) Mod 7 + 7), Mon = Sat.AddDays(2)
            ' With weekends hidden, Saturday and Monday share one x. Monday sits 24 hour columns
            ' after Friday's midnight, and x maps back to Monday's dates past the gap.
            Assert.Equal(Pl.GetXFromDate(Mon), Pl.GetXFromDate(Sat))
            Assert.Equal(Pl.GetXFromDate(Sat.AddDays(-1)) + 24 * GlobalFunctions.ColumnWidth, Pl.GetXFromDate(Mon))
            Assert.Equal(Mon.AddHours(2), Pl.GetDateFromX(Pl.GetXFromDate(Mon) + 2 * GlobalFunctions.ColumnWidth))
        Finally
            ' Restored in Finally, so a failed assert still leaves weekends shown for later code.
            GlobalFunctions.View_SaturdaySunday = True
        End Try
        ' Rows: y to resource and back, hit-test of row boundaries.
        Assert.Equal("R2", GlobalFunctions.Rg.GetRessourceByy(GlobalFunctions.RowHeight + 1))
        ' A y above the first row still reads as R1. The exact bottom of R2 (2 × RowHeight) reads
        ' as no resource. GetyPosition ignores case, giving R2's top plus DepTask, and gives -1
        ' for an unknown code.
        Assert.Equal("R1", GlobalFunctions.Rg.GetRessourceByy(-5))
        Assert.Null(GlobalFunctions.Rg.GetRessourceByy(GlobalFunctions.RowHeight * 2))
        Assert.Equal(GlobalFunctions.RowHeight + GlobalFunctions.DepTask, GlobalFunctions.Rg.GetyPosition("r2"))
        Assert.Equal(-1, GlobalFunctions.Rg.GetyPosition("X"))
        Assert.True(GlobalFunctions.Rg.IsFirstLine(GlobalFunctions.RowHeight * 2))
        Assert.False(GlobalFunctions.Rg.IsFirstLine(GlobalFunctions.RowHeight * 3))
    End Sub

    <Fact>
    Public Sub PrintFormDrawsTheTimelinePage()
        AddRessource("R1") : AddCalendar()
        Open()
        ' The print handler is invoked by reflection with a 1200×200 bitmap as the page. Every
        ' third row and seventh column of the timeline's image is compared against the page 30 px
        ' lower.
        Using P As New Print(GlobalFunctions.Pl, GlobalFunctions.Rg, GlobalFunctions.Tl), Bmp As New Bitmap(1200, 200), G = Graphics.FromImage(Bmp)
            Dim R As New Rectangle(0, 0, 1200, 200)
            G.Clear(Color.White)
            P.GetType.GetMethod("Pd_PrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(P, {P.Pd, New Printing.PrintPageEventArgs(G, R, R, Nothing)})
            ' Below its title, the page holds the timeline's own image, pixel for pixel, from y 30.
            Dim Img = CType(GlobalFunctions.Tl.ImgPl, Bitmap)
            For y = 0 To Math.Min(Img.Height, R.Height - 30) - 1 Step 3
                For x = 0 To Math.Min(Img.Width, R.Width) - 1 Step 7
                    Assert.Equal(Img.GetPixel(x, y).ToArgb, Bmp.GetPixel(x, y + 30).ToArgb)
                Next
            Next
            Assert.Equal(Color.White.ToArgb, Bmp.GetPixel(600, 20).ToArgb) ' the title's line is left to it
        End Using
    End Sub
End Class
