Imports Planning

' Jobs 23-31: the context menu, the keys a host forwards and the calls it makes.
Public Class MenuTests
    Inherits Board
    ''' <summary>
    ''' The IDs of the three tasks on R1: A starts next Monday at 08:00 and B at 12:00, each lasting
    ''' 120 minutes, and C starts yesterday at 08:00 and lasts 60 minutes, so C is the only one in
    ''' the past.
    ''' </summary>
    Private A, B, C As Integer

    ''' <summary>
    ''' Each test gets its own planning (Board's Name) with two resources and no calendar, and the
    ''' board opens at the hourly zoom; Pump runs the message loop for 50 ms so that whatever the
    ''' zoom change queued is handled before the test acts.
    ''' </summary>
    Public Sub New()
        AddRessource("R1", 1) : AddRessource("R2", 2)
        A = AddTask("R1", "A", Monday.AddHours(8), 120)
        B = AddTask("R1", "B", Monday.AddHours(12), 120)
        C = AddTask("R1", "C", Date.Today.AddDays(-1).AddHours(8), 60)
        Open()
        Gv.TS_Zoom.SelectedItem = "Heure"
        Pump()
    End Sub

    ''' <summary>
    ''' Scrolls to two hours before D so the point that At computes for D is in view, then moves the
    ''' real screen cursor there; the menu, Insert and Ctrl+V tests read the new task's place from
    ''' it.
    ''' </summary>
    Private Sub PointerAt(ByVal D As Date, ByVal Ressource As String)
        Gv.GotoDate(D.AddHours(-2))
        Cursor.Position = GlobalFunctions.Pl.PointToScreen(At(D, Ressource))
    End Sub

    ''' <summary>
    ''' The single task a test added, found by an ID above C's, which is the last one the
    ''' constructor created; Single fails if none or more than one was added.
    ''' </summary>
    Private Function Added() As DataRow
        Return Db.Fill("SELECT * FROM PLANNING_TACHES WHERE PLANNING = @p0 AND ID > @p1", "T", Nothing, Name, C).Rows.Cast(Of DataRow).Single
    End Function

    <Fact>
    Public Sub NouvelleTacheFromTheMenuAddsOneColumnUnderTheMenuPoint()
        ' R2 is empty at Monday 15:00, so the new task's resource and start can only come from the
        ' menu point.
        PointerAt(Monday.AddHours(15), "R2")
        Gv.CMnu.Show(GlobalFunctions.Pl, GlobalFunctions.Pl.PointToClient(Cursor.Position))
        Gv.Cmnu_AddTask.PerformClick()
        Dim T = Added()
        Assert.Equal("R2", T("RESSOURCE"))
        Assert.Equal(Gv.Cmnu_AddTask.Text, T("DESIGNATION"))
        ' Only the date and the hour are compared, so a start anywhere within that hour passes;
        ' 15:20, for example, reads as 15:00.
        Assert.Equal(Monday.AddHours(15), CDate(T("DEBUT")).Date.AddHours(CDate(T("DEBUT")).Hour))
        Assert.Equal(60, CInt(T("DUREE")))
        Assert.NotNull(Loaded(CInt(T("ID"))))
    End Sub

    <Fact>
    Public Sub InsertKeyAddsUnderThePointerSnapped()
        ' With 30-minute snapping, a pointer at 15:20 must give a start of 15:30.
        GlobalFunctions.Calage = 30
        PointerAt(Monday.AddHours(15).AddMinutes(20), "R1")
        Gv.All_KeyDown(New KeyEventArgs(Keys.Insert))
        Assert.Equal(Monday.AddHours(15).AddMinutes(30), CDate(Added()("DEBUT")))
    End Sub

    <Fact>
    Public Sub CopierCollerAddsACopyWithoutCutParent()
        ' Marks B as a piece cut from A and gives it a comment: the copy must keep the comment but
        ' drop that link. The refresh reloads the tasks, and the zoom is set again after it.
        Exec("UPDATE PLANNING_TACHES SET ID_TACHE_DECOUPE = @p0, COMMENTAIRE = 'x' WHERE ID = @p1", A, B)
        Gv.RefreshPlanning() : Gv.TS_Zoom.SelectedItem = "Heure"
        GlobalFunctions.CurrentDr = Loaded(B)
        Gv.All_KeyDown(New KeyEventArgs(Keys.C Or Keys.Control))
        PointerAt(Monday.AddDays(1).AddHours(9), "R2")
        Gv.All_KeyDown(New KeyEventArgs(Keys.V Or Keys.Control))
        Dim T = Added()
        Assert.Equal("B", T("DESIGNATION")) : Assert.Equal("x", T("COMMENTAIRE")) : Assert.Equal("R2", T("RESSOURCE"))
        Assert.Equal(120, CInt(T("DUREE")))
        Assert.True(IsDBNull(T("ID_TACHE_DECOUPE")))
    End Sub

    <Fact>
    Public Sub DeleteKeyUnplansTheTaskAndTellsHost()
        ' -1 is no task ID, so the last assert shows the event fired with A's ID.
        Dim Told = -1
        AddHandler Gv.TaskEvent_Deleted, Sub(Id) Told = Id
        GlobalFunctions.CurrentDr = Loaded(A)
        ' Delete asks first, and the queued Yes is the answer the watch timer gives.
        Answer(DialogResult.Yes)
        Gv.All_KeyDown(New KeyEventArgs(Keys.Delete))
        Assert.Equal(1, CInt(Task(A)("NON_PLANIFIEE")))
        Assert.Equal(A, Told)
        Assert.Null(Loaded(A))
    End Sub

    <Fact>
    Public Sub DecouperThenRecollerRestoresOneTask()
        ' Cutting A (08:00, 120 min) leaves A 60 minutes and a 60-minute piece at 09:00, which A's
        ' loaded row names in DECOUPE_BASE; rejoining from the piece gives A back its 120 minutes,
        ' ending at 10:00, and leaves no piece.
        GlobalFunctions.CurrentDr = Loaded(A)
        Gv.Cmnu_CutTask.PerformClick()
        Dim Piece = Db.Fill("SELECT * FROM PLANNING_TACHES WHERE ID_TACHE_DECOUPE = @p0", "T", Nothing, A).Rows(0)
        Assert.Equal(60, CInt(Task(A)("DUREE")))
        Assert.Equal(Monday.AddHours(9), CDate(Piece("DEBUT")))
        Assert.Equal(60, CInt(Piece("DUREE")))
        Assert.Equal(CInt(Piece("ID")), CInt(Loaded(A)("DECOUPE_BASE")))
        GlobalFunctions.CurrentDr = Loaded(CInt(Piece("ID")))
        Gv.Cmnu_ScotchTask.PerformClick()
        Assert.Equal(120, CInt(Task(A)("DUREE")))
        Assert.Equal(Monday.AddHours(10), CDate(Task(A)("FIN")))
        Assert.Equal(0, CLng(Exec("SELECT COUNT(*) FROM PLANNING_TACHES WHERE ID_TACHE_DECOUPE = @p0", A)))
    End Sub

    <Fact>
    Public Sub CalerAGaucheEtADroite()
        ' Ctrl+Left pulls B back against A's end (10:00-12:00); after B is moved to 14:00,
        ' Ctrl+Right stretches A up to B, and 08:00 to 14:00 makes 360 minutes.
        GlobalFunctions.CurrentDr = Loaded(B)
        Gv.All_KeyDown(New KeyEventArgs(Keys.Left Or Keys.Control))
        Assert.Equal(Monday.AddHours(10), CDate(Task(B)("DEBUT")))
        Assert.Equal(Monday.AddHours(12), CDate(Task(B)("FIN")))
        Exec("UPDATE PLANNING_TACHES SET DEBUT = @p0 WHERE ID = @p1", Monday.AddHours(14), B)
        Gv.RefreshPlanning()
        GlobalFunctions.CurrentDr = Loaded(A)
        Gv.All_KeyDown(New KeyEventArgs(Keys.Right Or Keys.Control))
        Assert.Equal(Monday.AddHours(14), CDate(Task(A)("FIN")))
        Assert.Equal(360, CInt(Task(A)("DUREE")))
    End Sub

    <Fact>
    Public Sub NeRienLaisserDansLePasse()
        ' C is moved to now or later (one minute of leeway for the clock), while A, being in the
        ' future, stays put.
        Answer(DialogResult.Yes)
        Gv.Cmnu_NotInPast.PerformClick()
        Assert.True(CDate(Task(C)("DEBUT")) >= Now.AddMinutes(-1))
        Assert.Equal(Monday.AddHours(8), CDate(Task(A)("DEBUT")))
    End Sub

    <Fact>
    Public Sub HostCalls()
        ' The board scrolls to 10 pixels before B's start, and never below zero.
        Gv.ShowTaskById(B)
        Assert.Equal(B, CInt(GlobalFunctions.CurrentDr("ID")))
        Assert.Equal(Math.Max(0, GlobalFunctions.Pl.GetXFromDate(Monday.AddHours(12)) - 10), GlobalFunctions.Pl.HorizontalScroll.Value)
        Dim Dr = Task(A) : Dr("DESIGNATION") = "A2"
        Gv.UpdateTask(Dr, "DESIGNATION")
        Assert.Equal("A2", Loaded(A)("DESIGNATION"))
        ' With a grid holding only B's row, SetFilter marks every other loaded task Inactive.
        Dim G As New PolymorpheRévolution.PolyGrid
        G.Dg.DataSource = Db.Fill("SELECT * FROM PLANNING_TACHES WHERE ID = @p0", "T", Nothing, B)
        Host.Controls.Add(G) : Pump()
        Gv.SetFilter(G)
        Assert.True(CBool(Loaded(A)("Inactive"))) : Assert.False(CBool(Loaded(B)("Inactive")))
        ' DelTaskByID drops A only from the loaded tasks; RefreshPlanning reads it back from the
        ' database.
        Gv.DelTaskByID(A)
        Assert.Null(Loaded(A))
        Gv.RefreshPlanning()
        Assert.NotNull(Loaded(A))
        Gv.GotoDate(Monday.AddDays(3))
        Assert.Equal(GlobalFunctions.Pl.GetXFromDate(Monday.AddDays(3)) - 10, GlobalFunctions.Pl.HorizontalScroll.Value)
    End Sub

    <Fact>
    Public Sub CellValidatedReloadsTheTaskEditedElsewhere()
        ' A one-row list of A whose duration is changed in the database behind the board;
        ' validating reloads A so its end follows the 30 minutes while its x is kept.
        Dim P As New PolymorpheRévolution.Polymorphe(Db, "PLANNING_TACHES_INDIVIDUELLES", "PLANNING_TACHES", "SELECT * FROM PLANNING_TACHES WHERE ID = @p0", A)
        Host.Controls.Add(P) : Pump()
        Exec("UPDATE PLANNING_TACHES SET DUREE = 30 WHERE ID = @p0", A)
        Gv.Polymorphe_CellValidated(P, New PolymorpheRévolution.PolEventValidating)
        Assert.Equal(Monday.AddHours(8).AddMinutes(30), CDate(Loaded(A)("FIN")))
        Assert.Equal(GlobalFunctions.Pl.GetXFromDate(Monday.AddHours(8)), CInt(Loaded(A)("x"))) ' its layout kept
        GlobalFunctions.Pl.Refresh() : Pump() ' and the board paints it with no box
        Gv.Polymorphe_AfterDelete(P, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ReadOnlyBlocksEditsAndHidesLissage()
        ' The Finally block turns editing back on even when an assert fails.
        Gv.Planning_ReadOnly = True
        Try
            Assert.False(Gv.TSLissage.Visible)
            Dim P = At(Monday.AddHours(8), "R1"), Q = At(Monday.AddHours(11), "R1")
            ' A press on A at 08:00, a 450 ms wait, then a move to 11:00 and a release: a drag
            ' that would move A if editing were allowed.
            Mouse(GlobalFunctions.Pl, "MouseDown", P.X, P.Y) : Pump(450)
            Mouse(GlobalFunctions.Pl, "MouseMove", Q.X, Q.Y) : Mouse(GlobalFunctions.Pl, "MouseUp", Q.X, Q.Y)
            Assert.Equal(Monday.AddHours(8), CDate(Task(A)("DEBUT")))
            ' The keys of the disabled menu items do nothing either.
            Gv.All_KeyDown(New KeyEventArgs(Keys.Control Or Keys.Left)) : Gv.All_KeyDown(New KeyEventArgs(Keys.Delete))
            Assert.Equal(Monday.AddHours(8), CDate(Task(A)("DEBUT")))
            ' The menu is shown at A's point, and its add item must be disabled.
            Gv.CMnu.Show(GlobalFunctions.Pl, P)
            Assert.False(Gv.Cmnu_AddTask.Enabled)
            Gv.CMnu.Close()
        Finally
            Gv.Planning_ReadOnly = False
        End Try
    End Sub
End Class
