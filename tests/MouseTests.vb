Imports System.Reflection
Imports Planning

' Jobs 15-22: the mouse on the board.
Public Class MouseTests
    Inherits Board
    ''' <summary>
    ''' A, B and C hold the ids AddTask returns. With durations in minutes, A runs 8:00–10:00 and B
    ''' 10:00–12:00 on R1, and C runs 9:00–10:00 on R2; every test below aims the mouse by these
    ''' times.
    ''' </summary>
    Private A, B, C As Integer

    ''' <summary>
    ''' Calage is put back to 0, so drags here land on the pointed minute;
    ''' DragSnapsToCalageAndStopsAtLimits sets its own step. The "Heure" zoom is chosen before Pump,
    ''' so At measures hour-wide columns.
    ''' </summary>
    Public Sub New()
        AddRessource("R1", 1) : AddRessource("R2", 2)
        A = AddTask("R1", "A", Monday.AddHours(8), 120)
        B = AddTask("R1", "B", Monday.AddHours(10), 120)
        C = AddTask("R2", "C", Monday.AddHours(9), 60)
        Open()
        GlobalFunctions.Calage = 0
        Gv.TS_Zoom.SelectedItem = "Heure"
        Pump()
    End Sub

    ''' <summary>
    ''' Reads a non-public instance field of NewPlane from GlobalFunctions.Pl by reflection. A wrong
    ''' name makes GetField return Nothing, and the GetValue call then throws
    ''' NullReferenceException.
    ''' </summary>
    Private Function Field(ByVal Name As String) As Object
        Return GetType(NewPlane).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(GlobalFunctions.Pl)
    End Function

    <Fact>
    Public Sub ClickSelectsTaskAndItsCutFamilyAndTellsHost()
        ' B gets A as its ID_TACHE_DECOUPE, which puts the two in one cut family. The zoom is set
        ' again after the reload, as in the constructor, so At still maps to hour columns.
        Exec("UPDATE PLANNING_TACHES SET ID_TACHE_DECOUPE = @p0 WHERE ID = @p1", A, B)
        Gv.RefreshPlanning() : Gv.TS_Zoom.SelectedItem = "Heure"
        Dim Told = -1, Clicked = False
        AddHandler Gv.TaskEvent_MouseDown, Sub(Id) Told = Id
        AddHandler Gv.Planning_Click, Sub() Clicked = True
        ' 11:00 on R1 falls inside B (10:00–12:00). The click must make B the current row, raise
        ' TaskEvent_MouseDown with B's id and flag A, its family member, with SelectCutTask. It
        ' must do all this without raising Planning_Click.
        Dim P = At(Monday.AddHours(11), "R1")
        Mouse(GlobalFunctions.Pl, "MouseDown", P.X, P.Y) : Mouse(GlobalFunctions.Pl, "MouseUp", P.X, P.Y)
        Assert.Equal(B, CInt(GlobalFunctions.CurrentDr("ID")))
        Assert.Equal(B, Told)
        Assert.True(CBool(Loaded(A)("SelectCutTask")))
        Assert.False(Clicked)
        ' 20:00 on R2 is past C's end, on empty board. Control.OnClick is protected, so it is
        ' invoked by reflection to follow the press. On empty board the selection clears and
        ' Planning_Click fires.
        P = At(Monday.AddHours(20), "R2")
        Mouse(GlobalFunctions.Pl, "MouseDown", P.X, P.Y)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(GlobalFunctions.Pl, {EventArgs.Empty})
        Assert.Null(GlobalFunctions.CurrentDr)
        Assert.True(Clicked)
    End Sub

    ''' <summary>
    ''' A press held 450 ms turns into a drag before anything moves. Passing Nothing gives an empty
    ''' Point (0,0), so there is no move and the release comes at From. A real target at (0,0) would
    ''' be taken the same way.
    ''' </summary>
    Private Sub DragTo(ByVal From As Point, ByVal ToPoint As Point)
        Mouse(GlobalFunctions.Pl, "MouseDown", From.X, From.Y)
        Pump(450) ' the press becomes a drag after 300 ms
        If ToPoint.IsEmpty Then ToPoint = From Else Mouse(GlobalFunctions.Pl, "MouseMove", ToPoint.X, ToPoint.Y)
        Mouse(GlobalFunctions.Pl, "MouseUp", ToPoint.X, ToPoint.Y)
    End Sub

    <Fact>
    Public Sub DragSavesNewStartEndFollowsAndUndoRestores()
        Dim Dragged = -1
        AddHandler Gv.TaskEvent_Dragging, Sub(Id) Dragged = Id
        ' C is grabbed at its start (9:00) and dropped at 13:00 on its own row. The drop must move
        ' the start and keep the 60-minute length, raise TaskEvent_Dragging with C's id and enable
        ' Undo.
        DragTo(At(Monday.AddHours(9), "R2"), At(Monday.AddHours(13), "R2"))
        Dim T = Task(C)
        ' Minutes and seconds are taken off DEBUT, so only the hour is compared; for example,
        ' 13:02:30 becomes 13:00.
        Assert.Equal(Monday.AddHours(13), CDate(T("DEBUT")).AddSeconds(-CDate(T("DEBUT")).Second).AddMinutes(-CDate(T("DEBUT")).Minute))
        Assert.Equal(60.0, (CDate(T("FIN")) - CDate(T("DEBUT"))).TotalMinutes)
        Assert.Equal(C, Dragged)
        Assert.True(Gv.Btn_Undo.Enabled)
        ' One Undo puts back 9:00 exactly and leaves the button disabled, so this drag was the
        ' only step stored.
        Gv.Btn_Undo.PerformClick()
        Assert.Equal(Monday.AddHours(9), CDate(Task(C)("DEBUT")))
        Assert.False(Gv.Btn_Undo.Enabled)
        ' Held past the timer and released without a move: the drop sees the task on its own row.
        Dim Row As String = Nothing, F = GetType(NewPlane).GetField("DraggingCurrentTaskEvent", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Delegate.Combine(new, old) puts this handler ahead of the ones already in the private
        ' backing field that VB generates for the DraggingCurrentTask event. It reads
        ' CurrentDr("y") at the drop and turns it into a resource code.
        F.SetValue(GlobalFunctions.Pl, [Delegate].Combine(New NewPlane.DraggingCurrentTaskEventHandler(Sub() Row = GlobalFunctions.Rg.GetRessourceByy(GlobalFunctions.CurrentDr("y"))), F.GetValue(GlobalFunctions.Pl)))
        DragTo(At(Monday.AddHours(9), "R2"), Nothing)
        Assert.Equal("R2", Row)
    End Sub

    <Fact>
    Public Sub DragSnapsToCalageAndStopsAtLimits()
        ' StopStart is on and C's earliest start is 8:00. Calage is set both before and after the
        ' reload, so the drags run with a 30-minute step either way.
        GlobalFunctions.Calage = 30
        GlobalFunctions.StopStart = True
        Exec("UPDATE PLANNING_TACHES SET DEBUT_AU_PLUS_TOT = @p0 WHERE ID = @p1", Monday.AddHours(8), C)
        Gv.RefreshPlanning() : Gv.TS_Zoom.SelectedItem = "Heure"
        GlobalFunctions.Calage = 30
        ' Grabbed at its start, C dropped at 13:20 lands on 13:30, a multiple of the 30-minute
        ' step.
        DragTo(At(Monday.AddHours(9), "R2"), At(Monday.AddHours(13).AddMinutes(20), "R2"))
        Assert.Equal(Monday.AddHours(13).AddMinutes(30), CDate(Task(C)("DEBUT")))
        ' C now runs 13:30–14:30. The grab at 13:40 is 10 minutes in, and aiming at 5:00 would
        ' start it near 4:50. The start instead stops at the 8:00 earliest start.
        DragTo(At(Monday.AddHours(13).AddMinutes(40), "R2"), At(Monday.AddHours(5), "R2"))
        Assert.Equal(Monday.AddHours(8), CDate(Task(C)("DEBUT")))
    End Sub

    <Fact>
    Public Sub ResizeByRightEdgeSavesEndAndDuration()
        Dim Resized = -1
        AddHandler Gv.TaskEvent_Resizing, Sub(Id) Resized = Id
        ' The edge point is 4 px left of C's right end at 10:00. Hovering there must show the
        ' SizeWE cursor before the press starts a resize.
        Dim Edge = At(Monday.AddHours(10), "R2") : Edge.Offset(-4, 0)
        Mouse(GlobalFunctions.Pl, "MouseMove", Edge.X, Edge.Y)
        Assert.Equal(Cursors.SizeWE, GlobalFunctions.Pl.Cursor)
        Mouse(GlobalFunctions.Pl, "MouseDown", Edge.X, Edge.Y)
        Dim P = At(Monday.AddHours(12), "R2")
        ' The release is 2 px short of 12:00, yet FIN is saved at 12:00 exactly. DUREE follows as
        ' 180 minutes (9:00 to 12:00), and TaskEvent_Resizing gets C's id.
        Mouse(GlobalFunctions.Pl, "MouseMove", P.X - 2, P.Y)
        Mouse(GlobalFunctions.Pl, "MouseUp", P.X - 2, P.Y)
        Dim T = Task(C)
        Assert.Equal(Monday.AddHours(12), CDate(T("FIN")))
        Assert.Equal(180, CInt(T("DUREE")))
        Assert.Equal(C, Resized)
    End Sub

    <Fact>
    Public Sub ShiftDragBetweenTasksCreatesLinkAndCancelDeletesIt()
        ' The same gesture runs twice, from A's start to C's start. Ch copies the loop variable
        ' for the lambda. OnDialog is queued before MouseUp, since the release opens the
        ' PropertyLink form.
        For Each Choice In {DialogResult.OK, DialogResult.Cancel}
            Dim P = At(Monday.AddHours(8), "R1"), Q = At(Monday.AddHours(9), "R2")
            Mouse(GlobalFunctions.Pl, "MouseDown", P.X, P.Y)
            GlobalFunctions.Pl.IsLinking = True ' what Shift held at the press does
            Mouse(GlobalFunctions.Pl, "MouseMove", Q.X, Q.Y)
            Dim Ch = Choice
            OnDialog(Sub(F)
                         ' OK saves the link with an NUD_Chvt value of -10, which is stored as
                         ' -0.1. Cancel closes the form, and only one link from A may remain.
                         If Ch = DialogResult.OK Then CType(F, PropertyLink).NUD_Chvt.Value = -10 : CType(F, PropertyLink).Btn_Update.PerformClick() Else CType(F, PropertyLink).Btn_Close.PerformClick()
                     End Sub)
            Mouse(GlobalFunctions.Pl, "MouseUp", Q.X, Q.Y)
        Next
        Dim Links = Db.Fill("SELECT * FROM PLANNING_LIEN_TACHES WHERE ID_DEPART = @p0", "L", Nothing, A)
        Assert.Equal(1, Links.Rows.Count)
        Assert.Equal(C, CInt(Links.Rows(0)("ID_ARRIVEE")))
        Assert.Equal(-0.1, CDbl(Links.Rows(0)("CHEVAUCHEMENT")), 6) ' a negative overlap: a wait
    End Sub

    <Fact>
    Public Sub ClickOnAnySegmentOfALinkHighlightsItsChain()
        ' B is linked to C. Clicking B selects it, and the repaint is expected to fill DtLinks
        ' with the link's segments; more than one is asserted.
        Exec("INSERT INTO PLANNING_LIEN_TACHES (ID_DEPART, ID_ARRIVEE) VALUES (@p0, @p1)", B, C)
        Gv.RefreshPlanning() : Gv.TS_Zoom.SelectedItem = "Heure"
        Dim P = At(Monday.AddHours(11), "R1")
        Mouse(GlobalFunctions.Pl, "MouseDown", P.X, P.Y) : Mouse(GlobalFunctions.Pl, "MouseUp", P.X, P.Y)
        GlobalFunctions.Pl.Refresh() : Pump()
        Dim Segments = CType(Field("DtLinks"), DataTable).Rows.Cast(Of DataRow).ToList
        Assert.True(Segments.Count > 1)
        Dim S = Segments.Last
        ' DtLinks holds board coordinates. The scroll offsets are taken off to get the client
        ' point the mouse events expect. Clicking that last segment must set IdLinkClic to B, the
        ' link's start task.
        Dim X = CInt(S("x")) - GlobalFunctions.Pl.HorizontalScroll.Value, Y = CInt(S("y")) - GlobalFunctions.Pl.VerticalScroll.Value
        Mouse(GlobalFunctions.Pl, "MouseDown", X, Y) : Mouse(GlobalFunctions.Pl, "MouseUp", X, Y)
        Assert.Equal(B, CInt(Field("IdLinkClic")))
    End Sub

    <Fact>
    Public Sub HoverShowsTheTooltipWithLinkedTasks()
        ' The link from A to B makes the database tooltip function list B after A and A before B.
        ' C, with no link, gets an empty string.
        Exec("INSERT INTO PLANNING_LIEN_TACHES (ID_DEPART, ID_ARRIVEE) VALUES (@p0, @p1)", A, B)
        Dim P = At(Monday.AddHours(8), "R1")
        ' Hovering A's start at 8:00 on R1 must make TpDr A's row.
        Mouse(GlobalFunctions.Pl, "MouseMove", P.X, P.Y)
        Assert.Equal(A, CInt(CType(Field("TpDr"), DataRow)("ID")))
        Assert.Equal("Tâches après : B", Gv._Pold.GetDataScalar("SELECT dbo.Planning_GetToolTip(" & A.ToString & ")", False, False))
        Assert.Equal("Tâches avant : A", Gv._Pold.GetDataScalar("SELECT dbo.Planning_GetToolTip(" & B.ToString & ")", False, False))
        Assert.Equal("", Gv._Pold.GetDataScalar("SELECT dbo.Planning_GetToolTip(" & C.ToString & ")", False, False))
    End Sub

    <Fact>
    Public Sub DropOfUnplannedTasksPlansThemOneAfterAnother()
        ' U1 and U2 are unplanned, with no resource and no start, and last 60 and 90 minutes. The
        ' list shows only this planning's unplanned tasks, and every row's first cell is put among
        ' the dragged cells.
        Dim U1 = AddTask("", "U1", Nothing, 60, Unplanned:=1), U2 = AddTask("", "U2", Nothing, 90, Unplanned:=1)
        Dim List As New PolymorpheRévolution.Polymorphe(Db, "PLANNING_TACHES", "PLANNING_TACHES", "SELECT ID, DESIGNATION, NON_PLANIFIEE FROM PLANNING_TACHES WHERE PLANNING = @p0 AND NON_PLANIFIEE = 1 ORDER BY ID DESC", Name)
        Host.Controls.Add(List) : Pols.CurrentPolymorphe = List : Pump()
        For Each R As DataGridViewRow In List.PgDg.Rows
            List.DragSelectedCells.Add(R.Cells(0))
        Next
        ' The point is turned into screen coordinates, which is what DragEventArgs carries.
        ' Plane_DragDrop is then invoked directly, without a real drag.
        Dim P = GlobalFunctions.Pl.PointToScreen(At(Monday.AddHours(14), "R2"))
        Dim Drop = GetType(GlobalView).GetMethod("Plane_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
        Drop.Invoke(Gv, {Nothing, New DragEventArgs(New DataObject(List.PgDg), 0, P.X, P.Y, DragDropEffects.Copy, DragDropEffects.Copy)})
        Dim T1 = Task(U1), T2 = Task(U2)
        ' U1 goes to R2 as planned, in the 14:00 hour. U2 must start at U1's end, and U2's row
        ' must be loaded on the board.
        Assert.Equal("R2", T1("RESSOURCE")) : Assert.Equal(0, CInt(T1("NON_PLANIFIEE")))
        Assert.Equal(Monday.AddHours(14), CDate(T1("DEBUT")).AddSeconds(-CDate(T1("DEBUT")).Second).AddMinutes(-CDate(T1("DEBUT")).Minute))
        Assert.Equal(CDate(T1("FIN")), CDate(T2("DEBUT")))
        Assert.NotNull(Loaded(U2))
    End Sub
End Class
