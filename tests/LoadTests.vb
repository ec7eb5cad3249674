Imports Planning

Public Class LoadTests
    Inherits Board

    <Fact>
    Public Sub LoadShowsResourcesTasksAndCapacityCharge()
        AddRessource("A", 1) : AddRessource("B", 2) : AddRessource("S", 3, Secondary:=1) : AddCalendar()
        Dim T1 = AddTask("A", "Tâche 1", Monday.AddHours(8), 240)
        Dim T2 = AddTask("B", "Tâche 2", Monday.AddDays(1).AddHours(8), 120)
        Exec("UPDATE PLANNING_TACHES SET AVANCEMENT = 0.5 WHERE ID = @p0", T2)
        AddTask("B", "Pas planifiée", Nothing, 60, Unplanned:=1)
        Exec("INSERT INTO PLANNING_PERIODES_NON_TRAVAILLEES (PLANNING, RESSOURCE, DEBUT, FIN) VALUES (@p0, 'B', @p1, @p2)", Name, Monday.AddHours(8), Monday.AddHours(12))
        Open()
        Assert.Equal({"A", "B"}, GlobalFunctions.Ressources.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("CODE"))).ToArray)
        Assert.Equal(2, GlobalFunctions.Tasks.Rows.Count)
        ' The default charge window is today to three weeks later: the days hold 8 h each.
        Dim Days = Enumerable.Range(0, 22).Select(Function(i) Date.Today.AddDays(i)).Count(Function(d) d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday)
        Dim A = GlobalFunctions.Ressources.Select("CODE = 'A'")(0), B = GlobalFunctions.Ressources.Select("CODE = 'B'")(0)
        Assert.Equal(Days * 480, CInt(A("CAPACITE")))
        Assert.Equal(Days * 480 - 240, CInt(B("CAPACITE")))
        Assert.Equal(240, CInt(A("CHARGE")))
        Assert.Equal(120, CInt(B("CHARGE")))
        ' Bars are laid out from their dates and rows.
        Dim R = Loaded(T1)
        Assert.Equal(GlobalFunctions.Pl.GetXFromDate(Monday.AddHours(8)), CInt(R("x")))
        Assert.Equal(GlobalFunctions.DepTask, CInt(R("y")))
        Assert.Equal(Monday.AddHours(12), CDate(R("FIN")))
        ' The progress strip lies at the bottom of its own bar, on the second row too.
        Gv.TS_Zoom.SelectedItem = "Heure" : Gv.ShowTaskById(T2)
        Assert.Equal(GlobalFunctions.AvctColor.ToArgb, Pixel(T2, 4, CInt(Loaded(T2)("h")) - 7))
    End Sub

    <Fact>
    Public Sub NoResourceShowsTheMessage()
        Dim Shown As String = Nothing
        OnDialog(Sub(F)
                     Shown = F.Text
                     Press(F, DialogResult.OK)
                 End Sub)
        Open()
        Assert.Equal(0, GlobalFunctions.Ressources.Rows.Count)
        Assert.Equal("Polymorphe 2.0", Shown) ' the message's own title, not an error box's
    End Sub
End Class
