Imports System.IO
Imports Planning

' Jobs 2-14: the toolbar, its dialogs and the splitter.
Public Class ToolbarTests
    Inherits Board
    ''' <summary>
    ''' A (R1, 8:00–10:00, comment "urgent", latest end 9:00) ends past its latest end. B (R2,
    ''' 9:00–10:00) has no latest end set.
    ''' </summary>
    Private A, B As Integer

    Public Sub New()
        AddRessource("R1", 1) : AddRessource("R2", 2) : AddCalendar()
        A = AddTask("R1", "Alpha", Monday.AddHours(8), 120)
        B = AddTask("R2", "Beta", Monday.AddHours(9), 60)
        Exec("UPDATE PLANNING_TACHES SET COMMENTAIRE = 'urgent', FIN_AU_PLUS_TARD = @p0 WHERE ID = @p1", Monday.AddHours(9), A)
        Open()
    End Sub

    Private Function Config(Optional ByVal Zoom As String = "") As String
        ' Settings are kept per board name. A zoom name appends "_" and the zoom, for settings
        ' kept per zoom; with none, the board-wide key is read.
        Return Db.GetConfig("Planning_Séquoia_" & Name & If(Zoom = "", "", "_" & Zoom))
    End Function

    <Fact>
    Public Sub ChargeWindowRecomputesAndSavesOffset()
        ' A window of 7 days from today counts only its weekdays, at 480 minutes each; five
        ' weekdays give 2400. R1's load holds only A's 120 minutes, hence the Mod 120. The offset
        ' of 6 days is saved.
        Gv.DTP_CH2.Value = Gv.DTP_CH1.Value.AddDays(6)
        Dim Days = Enumerable.Range(0, 7).Count(Function(i) Date.Today.AddDays(i).DayOfWeek <> DayOfWeek.Saturday AndAlso Date.Today.AddDays(i).DayOfWeek <> DayOfWeek.Sunday)
        Assert.Equal(Days * 480, CInt(GlobalFunctions.Ressources.Select("CODE = 'R1'")(0)("CAPACITE")))
        Assert.Equal(0, CInt(GlobalFunctions.Ressources.Select("CODE = 'R1'")(0)("CHARGE")) Mod 120)
        Assert.Contains("<Decal_Charge>6</Decal_Charge>", Config())
    End Sub

    <Fact>
    Public Sub ZoomRelaysOutAndKeepsItsOwnSettings()
        Gv.TS_Zoom.SelectedItem = "Heure"
        Assert.Equal(60, GlobalFunctions.MZoom)
        Assert.Contains("<Zoom>Heure</Zoom>", Config())
        ' A's loaded x must equal GetXFromDate of its start under the new zoom.
        Assert.Equal(GlobalFunctions.Pl.GetXFromDate(Monday.AddHours(8)), CInt(Loaded(A)("x")))
        ' Column width is kept per zoom: 80 set in Heure and 40 in Journée come back each time
        ' their zoom is chosen again.
        SetColumnWidth(80)
        Gv.TS_Zoom.SelectedItem = "Journée"
        SetColumnWidth(40)
        Gv.TS_Zoom.SelectedItem = "Heure"
        Assert.Equal(80, GlobalFunctions.ColumnWidth)
        Gv.TS_Zoom.SelectedItem = "Journée"
        Assert.Equal(40, GlobalFunctions.ColumnWidth)
        Gv.TS_Zoom.SelectedItem = "Heure"
        Assert.Equal(80, GlobalFunctions.ColumnWidth)
    End Sub

    Private Sub SetColumnWidth(ByVal Width As Integer)
        ' The handler is queued before the click because the click is what opens the Params form.
        OnDialog(Sub(F)
                     CType(F, Params).NUD_ColumnWidth.Value = Width
                     CType(F, Params).Btn_Update.PerformClick()
                 End Sub)
        Gv.TS_Param.PerformClick()
    End Sub

    <Fact>
    Public Sub ParamsPreviewLiveValiderSavesAnnulerRestores()
        Dim Seen = 0
        ' The new row height applies while the form is open (Seen is 70). Close puts back 50.
        OnDialog(Sub(F)
                     CType(F, Params).NUD_RowHeight.Value = 70
                     Seen = GlobalFunctions.RowHeight
                     CType(F, Params).Btn_Close.PerformClick()
                 End Sub)
        Gv.TS_Param.PerformClick()
        Assert.Equal(70, Seen)
        Assert.Equal(50, GlobalFunctions.RowHeight)
        OnDialog(Sub(F)
                     CType(F, Params).NUD_RowHeight.Value = 60
                     CType(F, Params).NUD_Calage.Value = 15
                     CType(F, Params).Btn_Update.PerformClick()
                 End Sub)
        Gv.TS_Param.PerformClick()
        ' Saved under the Journée key, the zoom in effect here. A's bar is the row height less
        ' DepTask above and below.
        Assert.Contains("<RowHeight>60</RowHeight>", Config("Journée"))
        Assert.Contains("<Calage>15</Calage>", Config("Journée"))
        Assert.Equal(60 - 2 * GlobalFunctions.DepTask, CInt(Loaded(A)("h")))
        ' A hidden half hour a day: the next day's graduation comes 23.5 columns on, where its hours end.
        Gv.TS_Zoom.SelectedItem = "Heure"
        OnDialog(Sub(F)
                     CType(F, Params).Txt_HiddenPeriod.Text = "12:00-12:30"
                     CType(F, Params).Btn_Update.PerformClick()
                 End Sub)
        Gv.TS_Param.PerformClick()
        ' Called for the timeline redraw under the new hidden period; the returned image is
        ' disposed at once, and the check reads ImgPl.
        GlobalFunctions.Tl.GetImage(0, 1).Dispose()
        Assert.Equal(GlobalFunctions.Color_TimLineLine.ToArgb, CType(GlobalFunctions.Tl.ImgPl, Bitmap).GetPixel(CInt(23.5 * GlobalFunctions.ColumnWidth) - 1, 15).ToArgb)
    End Sub

    <Fact>
    Public Sub OptionsAreAppliedAndSaved()
        OnDialog(Sub(F)
                     CType(F, Options).Pnl_BackGround.BackColor = Color.Ivory
                     ' A DepTask of 7 puts A, on the first row, at y 7. StopEnd is saved, and the
                     ' background colour applies at once.
                     CType(F, Options).NUD_DepTask.Value = 7
                     CType(F, Options).Ch_StopEnd.Checked = True
                     CType(F, Options).Ch_NWPeriodInFront.Checked = True
                     CType(F, Options).Btn_Update.PerformClick()
                 End Sub)
        Gv.TS_Options.PerformClick()
        Assert.Equal(Color.Ivory.ToArgb, GlobalFunctions.Color_BackGround.ToArgb)
        Assert.Contains("<DepTask>7</DepTask>", Config())
        Assert.Contains("<StopEnd>True</StopEnd>", Config())
        Assert.Equal(7, CInt(Loaded(A)("y")))
        ' With the background in front, the grid scrolls with the board: day 21's line, 25 px in.
        GlobalFunctions.Pl.AutoScrollPosition = New Point(20 * GlobalFunctions.ColumnWidth + 25, 0)
        ' Disposed by Using; GetImage grabs the board from x 0 across its width.
        Using Img = CType(GlobalFunctions.Pl.GetImage(0, GlobalFunctions.Pl.Width), Bitmap)
            Assert.Equal(GlobalFunctions.Color_VerticalLine.ToArgb, Img.GetPixel(GlobalFunctions.ColumnWidth - 25, 25).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ActualiserReloadsFromTheDatabase()
        ' Only DEBUT changes in the database. After the reload, FIN reads 16:00, two hours on,
        ' since A keeps its 120 minutes.
        Exec("UPDATE PLANNING_TACHES SET DEBUT = @p0 WHERE ID = @p1", Monday.AddHours(14), A)
        Gv.TSRefresh.PerformClick()
        Assert.Equal(Monday.AddHours(16), CDate(Loaded(A)("FIN")))
    End Sub

    <Fact>
    Public Sub ReculerAvancerScrollOneColumnOrShiftTheWindow()
        Dim Start = GlobalFunctions.StartDate
        GlobalFunctions.Pl.AutoScrollPosition = New Point(0, 0)
        ' From scroll 0, Next scrolls one column and Previous comes back to 0. A further Previous
        ' at 0 moves the window 7 days earlier, and LastDate follows at 3 months past the new
        ' start.
        Gv.TSNext.PerformClick()
        Assert.Equal(GlobalFunctions.ColumnWidth, GlobalFunctions.Pl.HorizontalScroll.Value)
        Gv.TSPrevious.PerformClick()
        Assert.Equal(0, GlobalFunctions.Pl.HorizontalScroll.Value)
        Gv.TSPrevious.PerformClick()
        Assert.Equal(Start.AddDays(-7), GlobalFunctions.StartDate)
        Assert.Equal(Start.AddDays(-7).AddMonths(3), GlobalFunctions.LastDate)
        ' On a board scrolled down, a step keeps the rows in view.
        For i = 3 To 30 : AddRessource("R" & i.ToString, i) : Next
        Gv.TSRefresh.PerformClick()
        GlobalFunctions.Pl.AutoScrollPosition = New Point(0, 300)
        Gv.TSNext.PerformClick()
        Assert.Equal(300, GlobalFunctions.Pl.VerticalScroll.Value)
    End Sub

    <Fact>
    Public Sub AllerAScrollsToThePickedDate()
        OnDialog(Sub(F)
                     ' Going to a date scrolls so the picked date sits 10 px from the left edge.
                     CType(F, PolymorpheRévolution.PolyCalendar).SelectedDate = Monday.AddDays(14)
                     Press(F, DialogResult.OK)
                 End Sub)
        Gv.TS_GotoDate.PerformClick()
        Assert.Equal(GlobalFunctions.Pl.GetXFromDate(Monday.AddDays(14)) - 10, GlobalFunctions.Pl.HorizontalScroll.Value)
    End Sub

    <Fact>
    Public Sub LissageIsSavedAtOnceAndPushesFollowingTasks()
        ' Gamma follows A on R1 at 10:00–11:00. Fixe is locked at 10:30 and overlaps it.
        Dim C = AddTask("R1", "Gamma", Monday.AddHours(10), 60), L = AddTask("R1", "Fixe", Monday.AddHours(10).AddMinutes(30), 60, Locked:=1)
        ' The toggle is saved at once as "1". Lengthening A to 180 minutes (end 11:00) then pushes
        ' Gamma to 11:00 and leaves locked Fixe at 10:30.
        Gv.TSLissage.PerformClick()
        Assert.Equal("1", Db.GetConfig("Planning_Lissage"))
        Gv.RefreshPlanning()
        Dim Dr = Loaded(A)
        Dr("DUREE") = 180
        Gv._Pold.SaveDatarow(Dr, False, 0, "")
        Assert.Equal(Monday.AddHours(11), CDate(Task(C)("DEBUT")))
        Assert.Equal(Monday.AddHours(10).AddMinutes(30), CDate(Task(L)("DEBUT")))
        ' With the toggle off ("0"), lengthening A to 240 minutes leaves Gamma at 11:00.
        Gv.TSLissage.PerformClick()
        Assert.Equal("0", Db.GetConfig("Planning_Lissage"))
        Dr("DUREE") = 240
        Gv._Pold.SaveDatarow(Dr, False, 0, "")
        Assert.Equal(Monday.AddHours(11), CDate(Task(C)("DEBUT")))
    End Sub

    <Fact>
    Public Sub VoirLesRetardsGreysTasksThatAreNotLate()
        ' A ends after its latest end and stays active; B is greyed. A second click takes the grey
        ' off.
        Gv.TS_Later.PerformClick()
        Assert.False(CBool(Loaded(A)("Inactive")))
        Assert.True(CBool(Loaded(B)("Inactive")))
        Gv.TS_Later.PerformClick()
        Assert.False(CBool(Loaded(B)("Inactive")))
    End Sub

    <Fact>
    Public Sub ImprimerWritesTheJpegOfTheBoard()
        Dim Jpeg = Application.StartupPath & "\Planning.jpg"
        If File.Exists(Jpeg) Then File.Delete(Jpeg)
        ' The second form's handler is queued inside the first's, since the second calendar opens
        ' only after the first closes. Monday to Friday are picked.
        OnDialog(Sub(F)
                     CType(F, PolymorpheRévolution.PolyCalendar).SelectedDate = Monday
                     Press(F, DialogResult.OK)
                     OnDialog(Sub(G)
                                  CType(G, PolymorpheRévolution.PolyCalendar).SelectedDate = Monday.AddDays(4)
                                  Press(G, DialogResult.OK)
                              End Sub)
                 End Sub)
        Gv.Ts_Print.PerformClick()
        Using Img = Image.FromFile(Path.Combine(Application.StartupPath, "Planning.jpg"))
            ' The image spans Monday's midnight to Saturday's, so Friday is included in full, plus
            ' GlobalFunctions.Rg.Width.
            Assert.Equal(GlobalFunctions.Pl.GetXFromDate(Monday.AddDays(5)) - GlobalFunctions.Pl.GetXFromDate(Monday) + GlobalFunctions.Rg.Width, Img.Width)
        End Using
    End Sub

    <Fact>
    Public Sub RechercheGreysOthersAndMasquerHidesThem()
        Assert.Equal(150, Gv.TS_Search.Bounds.Width) ' the box to type in, at its designed width
        Gv.TS_Zoom.SelectedItem = "Heure" ' bars wide enough to look into
        Gv.Ts_LblSearch.SelectedIndex = 1
        ' "URG" is found in A's comment "urgent" regardless of case. B is greyed, and its bar
        ' pixel at (2, 2) is Snow.
        Gv.TS_Search.Text = "URG"
        Assert.False(CBool(Loaded(A)("Inactive")))
        Assert.True(CBool(Loaded(B)("Inactive")))
        Assert.Equal(Color.Snow.ToArgb, Pixel(B, 2, 2))
        ' A click on the Masquer box, as the toolbar hands it on to the item.
        Dim Box = Gv.Ts_LblSearch.Bounds
        ' The pointer moves before it presses, at 5 px in and 10 px above the item's bottom. The
        ' press sets FilterInvisible, and B stops being painted Snow.
        Mouse(Gv.TS, "MouseMove", Box.X + 5, Box.Bottom - 10) : Mouse(Gv.TS, "MouseDown", Box.X + 5, Box.Bottom - 10)
        Assert.True(GlobalFunctions.FilterInvisible)
        Assert.NotEqual(Color.Snow.ToArgb, Pixel(B, 2, 2))
        ' Clearing the search text makes B active again.
        Gv.TS_Search.Text = ""
        Assert.False(CBool(Loaded(B)("Inactive")))
    End Sub

    <Fact>
    Public Sub FiltrerRessourcesReloadsAndIsSavedPerPlanning()
        OnDialog(Sub(F)
                     Dim Lb = CType(F, Ressources_Filter).LB
                     ' Only the second entry, R2, stays selected. It is saved under this
                     ' planning's key, and only R2 and B's task are loaded.
                     Lb.ClearSelected() : Lb.SetSelected(1, True)
                     CType(F, Ressources_Filter).BtnAppliquer.PerformClick()
                 End Sub)
        Gv.TS_Filter_Res.PerformClick()
        Assert.Equal("R2", Db.GetConfig("Planning_Ressources_Filter_" & Name))
        Assert.Equal(1, GlobalFunctions.Ressources.Rows.Count)
        Assert.Null(Loaded(A))
        Assert.NotNull(Loaded(B))
    End Sub

    <Fact>
    Public Sub SplitterMovedIsSaved()
        ' Moving the splitter saves its distance at once, with no further click.
        Gv.SP2.SplitterDistance = 333
        Assert.Contains("<SP2>333</SP2>", Config())
    End Sub
End Class
