' Shows planning tasks from the shared Tasks table as rectangles on a time grid that the user can
' drag, resize and link with the mouse. GetXFromDate and GetDateFromX convert between dates and
' content pixels using StartDate, MZoom minutes per column and ColumnWidth, and can leave out
' Saturdays and Sundays. Mouse handlers find the task under the pointer and then resize it, draw a
' link or drag it after a 300 ms hold. They write the x, y and w columns of that row in place and
' raise events on release. Each paint clears DtLinks and refills it with the link segments it
' draws, and GetLink hit-tests against those segments.
Option Compare Text
Option Explicit On
Imports System.Drawing.Drawing2D
Public Class NewPlane
    Inherits Panel
    ''' <summary>
    ''' Only Tps_Tick sets this, so a left press must be held for one timer interval before pointer
    ''' moves count as a drag.
    ''' </summary>
    Private isDragging As Boolean = False
    Private IsDoubleCLick As Boolean = False
    ''' <summary>
    ''' Set on the first drag move, which raises the task by 20 px and shortens it by 20. MouseUp
    ''' uses it to undo that change exactly once.
    ''' </summary>
    Private IsRedimDragging As Boolean = False
    Private isResizing As Boolean = False
    ''' <summary>
    ''' Set by a Shift+left press on an unlocked task. While it is set, moves track the target task
    ''' and DrawImage draws a line from the press point to the pointer.
    ''' </summary>
    Public IsLinking As Boolean = False
    Public LinkTask As Boolean = False
    Private AltKeyDown As Boolean = False
    ''' <summary>
    ''' The press point in content coordinates (client point plus scroll). It anchors the drag
    ''' offset and is the start of the linking line.
    ''' </summary>
    Private clickOffsetX As Integer
    Private clickOffsetY As Integer
    ''' <summary>
    ''' The task's x at the press. A drag places the task at ClickLeftx plus how far the pointer has
    ''' moved since clickOffsetX.
    ''' </summary>
    Private ClickLeftx As Integer
    Private ClickTopy As Integer
    ''' <summary>
    ''' Kept in client coordinates, so DrawImage uses it without subtracting the scroll.
    ''' </summary>
    Private LinkingPoint As Point
    Private LinkingDr As DataRow
    ''' <summary>
    ''' One row per link segment drawn in the last paint, in content coordinates, with the IDs of
    ''' the start and end tasks. GetLink searches it.
    ''' </summary>
    Private DtLinks As DataTable
    ''' <summary>
    ''' The ID_DEPART of the link last clicked on an empty area, or -1 when that click missed every
    ''' link. With no task selected, paint draws that chain, and DrawLine draws segments from that
    ''' start in orange.
    ''' </summary>
    Private IdLinkClic As Integer
    Friend WithEvents Tps As New Timer
    Public Event DraggingCurrentTask()
    Public Event ResizingCurrentTask()
    Public Event MovingTask()
    Friend WithEvents Tp As ToolTip
    Private StartShowTP As Date
    ''' <summary>
    ''' The task the tooltip is showing. It is reset over empty space, so coming back to the same
    ''' task shows the tooltip again.
    ''' </summary>
    Private TpDr As DataRow
#Region "Load"
    ''' <summary>
    ''' Double buffering keeps the many repaints during a drag from flickering. OwnerDraw hands the
    ''' tooltip's size and contents to Tp_Popup and Tp_Draw.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        Me.AutoScroll = True
        Me.AllowDrop = True
        Tps.Interval = 300
        Tp = New ToolTip()
        Tp.OwnerDraw = True
        StartShowTP = Now
        DtLinks = New DataTable
        ' The x/y columns hold the smaller corner of a segment's box and x1/y1 the larger one, as
        ' DrawLine writes them.
        DtLinks.Columns.Add("x", GetType(Integer))
        DtLinks.Columns.Add("y", GetType(Integer))
        DtLinks.Columns.Add("x1", GetType(Integer))
        DtLinks.Columns.Add("y1", GetType(Integer))
        DtLinks.Columns.Add("Start", GetType(Integer))
        DtLinks.Columns.Add("End", GetType(Integer))
    End Sub
#End Region


#Region "MoveIsDate "
    ''' <summary>
    ''' With weekends shown the mapping is linear. For example, with ColumnWidth 40 and MZoom 60,
    ''' x=100 gives StartDate plus 150 minutes. Otherwise it walks day by day to the first day whose
    ''' x is at or past the given x, and x beyond LastDate returns LastDate.
    ''' </summary>
    Public Function GetDateFromX(ByVal x As Integer) As Date
        If View_SaturdaySunday Then
            Return StartDate.AddMinutes((x / ColumnWidth) * MZoom)
        End If
        Dim D As Date = StartDate
        Dim x1 As Single
        Do While D <= LastDate
            x1 = GetXFromDate(D)
            If x1 >= x Then
                ' The x falls inside an earlier day, so the code steps back one day, skipping
                ' Sunday and then Saturday. From a Monday this lands on Friday, and the leftover
                ' pixels become minutes added to that day.
                If x1 > x Then
                    D = D.AddDays(-1)
                    If D.DayOfWeek = DayOfWeek.Sunday Then D = D.AddDays(-1)
                    If D.DayOfWeek = DayOfWeek.Saturday Then D = D.AddDays(-1)
                    x1 = GetXFromDate(D)
                End If
                Return D.AddMinutes(((x - x1) / ColumnWidth) * MZoom)
            End If
            D = D.AddDays(1)
        Loop
        Return LastDate
    End Function
    'Return Difference between Date and StartDate
    Public Function GetXFromDate(ByVal d As Date) As Integer
        Try
            If View_SaturdaySunday = False Then
                If d.DayOfWeek = DayOfWeek.Saturday Then d = d.AddDays(2)
                If d.DayOfWeek = DayOfWeek.Sunday Then d = d.AddDays(1)

            End If
            Return ((DateDiff(DateInterval.Minute, StartDate, d) - GetMinusSaturdaySunday(d)) / MZoom) * ColumnWidth
        Catch ex As Exception
            Return Integer.MaxValue
        End Try
    End Function
    ''' <summary>
    ''' Walks back from d one day at a time while the value is still at or after StartDate. It adds
    ''' 1440 minutes for each Saturday or Sunday it passes, including d's own day.
    ''' </summary>
    Private Function GetMinusSaturdaySunday(ByVal d As Date) As Integer
        If View_SaturdaySunday Then Return 0
        Dim i = 0
        While d >= StartDate
            If d.DayOfWeek = DayOfWeek.Saturday Or d.DayOfWeek = DayOfWeek.Sunday Then i += 1440
            d = d.AddDays(-1)
        End While
        Return i
    End Function
#End Region

#Region "Cut Task"
    ''' <summary>
    ''' Follows ID_TACHE_DECOUPE up to the row where it is null, marks that row, and then marks its
    ''' whole subtree. Every piece of a split family ends up with SelectCutTask set. An ID with no
    ''' matching row throws inside the Try and marks nothing.
    ''' </summary>
    Private Sub CutTaskAscendant(ByVal Id As Integer)
        Try
            Dim Dr As DataRow = Tasks.Select("ID = " & Id.ToString)(0)
            If IsDBNull(Dr("ID_TACHE_DECOUPE")) Then
                Dr("SelectCutTask") = True
                CutTaskDescendant(Dr("ID"))
            Else
                CutTaskAscendant(Dr("ID_TACHE_DECOUPE"))
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Depth-first: marks each direct child and then that child's own children before moving to the
    ''' next child.
    ''' </summary>
    Private Sub CutTaskDescendant(ByVal Id As Integer)
        Try
            Dim Drs() As DataRow = Tasks.Select("ID_TACHE_DECOUPE = " & Id.ToString)
            For Each Dr As DataRow In Drs
                Dr("SelectCutTask") = True
                CutTaskDescendant(Dr("ID"))
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ClearCutTask()
        Dim Drs() As DataRow = Tasks.Select("SelectCutTask = True")
        For Each Dr As DataRow In Drs
            Dr("SelectCutTask") = False
        Next
    End Sub
#End Region
#Region "Mouse"
    ''' <summary>
    ''' The split family is marked before the lock and read-only checks, so locked tasks still
    ''' highlight their family. A SizeWE cursor, set by hover near the right edge, starts a resize.
    ''' Shift starts a link. Otherwise the hold timer starts, and dragging begins only when it
    ''' ticks.
    ''' </summary>
    Private Sub Plane_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ClearCutTask()
        CurrentDr = GetDrbyPosition(e.X + HorizontalScroll.Value, e.Y + VerticalScroll.Value)
        If CurrentDr Is Nothing Then Exit Sub
        Tps.Stop()
        CutTaskAscendant(CurrentDr("ID"))
        If IsNull(CurrentDr("VERROUILLER"), False) Then Exit Sub
        If Planning_ReadOnly Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Left Then
            clickOffsetX = e.X + Pl.HorizontalScroll.Value
            ClickLeftx = CurrentDr("x")
            clickOffsetY = e.Y + Pl.VerticalScroll.Value
            If Cursor = Windows.Forms.Cursors.SizeWE Then
                isResizing = True
            Else
                If My.Computer.Keyboard.ShiftKeyDown Then
                    IsLinking = True
                Else
                    Tps.Start()
                End If
            End If
        Else
            Refresh()
        End If
    End Sub
    Private Sub NewPlane_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' WinForms sends MouseWheel to the focused control, so focusing on entry lets the wheel
        ' handler run without a click first.
        Me.Focus()
    End Sub
    Private Oldx As Integer
    Private OldY As Integer
    ''' <summary>
    ''' The modes are checked in a fixed order: drag, then resize, then linking, then plain hover,
    ''' which sets the cursor and tooltip.
    ''' </summary>
    Private Sub NewPlane_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If isDragging Then
            Tps.Stop()
            ' When Calage is nonzero, the pointer x goes through GetCalageDateFromX and back
            ' through GetXFromDate before it is used.
            Dim xx = If(Calage = 0, e.X, GetXFromDate(GetCalageDateFromX(e.X)))
            If IsRedimDragging = False Then
                CurrentDr("y") += 20
                CurrentDr("h") -= 20
                IsRedimDragging = True
            End If
            ' Example with no scroll: ClickLeftx 200 and a press at 250. A pointer at xx 300 gives
            ' x = 200 + 300 - 250 = 250, so the task has moved 50 px right.
            CurrentDr("x") = ClickLeftx + xx + Pl.HorizontalScroll.Value - clickOffsetX
            ' With StopStart set, the left edge cannot go before DEBUT_AU_PLUS_TOT. With StopEnd
            ' set, the right edge cannot go past FIN_AU_PLUS_TARD. The end check runs second, so
            ' it wins when both apply.
            If IsDBNull(CurrentDr("DEBUT_AU_PLUS_TOT")) = False And StopStart Then
                Dim xZero = Pl.GetXFromDate(CurrentDr("DEBUT_AU_PLUS_TOT"))
                If xZero > CurrentDr("x") Then
                    CurrentDr("x") = xZero
                End If
            End If
            If IsDBNull(CurrentDr("FIN_AU_PLUS_TARD")) = False And StopEnd Then
                Dim xMax = Pl.GetXFromDate(CurrentDr("FIN_AU_PLUS_TARD"))
                If xMax < CurrentDr("x") + CurrentDr("w") Then
                    CurrentDr("x") = xMax - CurrentDr("w")
                End If
            End If
            ' Alt lets the task change row. y snaps to the top of the row under the pointer plus
            ' DepTask plus the 20 px drag lift, and is held between the first row and the last.
            ' Example with RowHeight 50: content y 130 gives 100 + DepTask + 20.
            If My.Computer.Keyboard.AltKeyDown Then
                If e.Y + Pl.VerticalScroll.Value < Rg.GetTotalHeight Then
                    If e.Y + Pl.VerticalScroll.Value > 0 Then
                        CurrentDr("y") = Math.Floor((e.Y + Pl.VerticalScroll.Value) / RowHeight) * RowHeight + DepTask + 20
                    Else
                        CurrentDr("y") = DepTask + 20
                    End If
                Else
                    CurrentDr("y") = Rg.GetTotalHeight - RowHeight + DepTask + 20
                End If
            End If
            PDragOver = New Point(CurrentDr("x"), CurrentDr("y"))
            Rg.Refresh()
            Tl.Refresh()
            Refresh()
            MovingPlane(xx, e.Y)
        Else
            If isResizing Then
                ' Width follows the pointer's content x. A width of zero or less becomes 3, so the
                ' task stays visible and can still be hit.
                CurrentDr("w") = e.X + Pl.HorizontalScroll.Value - CurrentDr("x")
                If CurrentDr("w") <= 0 Then CurrentDr("w") = 3
                Refresh()
                PDragOver = New Point(CurrentDr("x") + CurrentDr("w"), CurrentDr("y"))
                Rg.Refresh()
                Tl.Refresh()
                MovingPlane(e.X, e.Y)
            Else
                If IsLinking Then
                    ' Every LinkingMove flag is cleared before the task under the pointer is
                    ' flagged, so at most one task is highlighted as the target.
                    LinkingPoint = New Point(e.X, e.Y)
                    LinkingDr = GetDrbyPosition(e.X + Me.HorizontalScroll.Value, e.Y + Me.VerticalScroll.Value)
                    For Each Dr In Tasks.Select("LinkingMove = True")
                        Dr("LinkingMove") = False
                    Next
                    If LinkingDr IsNot Nothing Then LinkingDr("LinkingMove") = True
                    Refresh()
                Else
                    Dim dr As DataRow = GetDrbyPosition(e.X + Me.HorizontalScroll.Value, e.Y + Me.VerticalScroll.Value)
                    If dr Is Nothing Then
                        Dim lDr = GetLink(e.X + Me.HorizontalScroll.Value, e.Y + Me.VerticalScroll.Value)
                        If lDr Is Nothing Then
                            Cursor = Windows.Forms.Cursors.Default
                        Else
                            Cursor = Windows.Forms.Cursors.Hand
                        End If
                        Tp.Hide(Me)
                        TpDr = Nothing
                    Else
                        ' A locked task under the pointer without Shift ends the handler here, so
                        ' the cursor and tooltip stay as they were.
                        If IsNull(dr("VERROUILLER"), False) And My.Computer.Keyboard.ShiftKeyDown = False Then Exit Sub
                        ' Within 5 px of the right edge, and with RedimForbidden off, the SizeWE
                        ' cursor is shown. MouseDown reads that cursor to pick resize.
                        If e.X + Me.HorizontalScroll.Value + 5 > dr("x") + dr("w") And Not RedimForbidden Then
                            Cursor = Windows.Forms.Cursors.SizeWE
                        Else
                            Cursor = Windows.Forms.Cursors.SizeAll
                        End If
                        ' The tooltip is shown again only when the hovered row changes. Tp_Draw
                        ' paints everything from TpDr.
                        If Not TpDr Is dr Then
                            TpDr = dr
                            Tp.AutoPopDelay = TpAutoPopDelay
                            Tp.Show("x", Me)
                        End If
                    End If

                End If
            End If
        End If

    End Sub
    Private Function GetLink(ByVal x As Integer, ByVal y As Integer) As DataRow
        ' Returns the first stored segment whose box, widened by 3 px on each side, contains the
        ' point. DrawLine stores each box with x <= x1 and y <= y1.
        Dim L = DtLinks.Select("x - 3 <= " & x.ToString & " AND x1 + 3 >= " & x.ToString & " AND y - 3 <= " & y.ToString & " AND y1 + 3 >= " & y.ToString)
        ' An empty DtLinks, as before any link is painted, always gives Nothing.
        If L.Length > 0 Then
            Return L(0)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Stopping the timer first means a release within 300 ms of the press never becomes a drag.
    ''' </summary>
    Private Sub NewPlane_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Tps.Stop()
        If CurrentDr Is Nothing Then
            ' A click on empty space clears every task's display flags and then picks the link
            ' under the point. That sets IdLinkClic, which the following Refresh uses to draw the
            ' chain.
            For Each Dr As DataRow In Tasks.Rows
                Dr("Inactive") = False
                Dr("SelectCutTask") = False
                Dr("LinkTask") = False
                Dr("LinkingMove") = False
            Next
            Dim lDr = GetLink(e.X + Me.HorizontalScroll.Value, e.Y + Me.VerticalScroll.Value)
            If lDr Is Nothing Then
                IdLinkClic = -1
            Else
                IdLinkClic = lDr("Start")
            End If
            Refresh()
        Else
            If IsNull(CurrentDr("VERROUILLER"), False) Then Exit Sub
            If IsDoubleCLick Then
                IsDoubleCLick = False
            Else
                If isResizing Then
                    ' Handlers run while isResizing and isDragging are still set. Both flags are
                    ' cleared further down.
                    RaiseEvent ResizingCurrentTask()
                End If
                If isDragging Then
                    ' The drag lift, when a move applied it, is undone before the event is raised, so
                    ' handlers see the real y and h.
                    If IsRedimDragging Then CurrentDr("y") -= 20 : CurrentDr("h") += 20
                    IsRedimDragging = False
                    RaiseEvent DraggingCurrentTask()
                End If
                ' A link dropped on another task inserts a PLANNING_LIEN_TACHES row with
                ' CHEVAUCHEMENT 0. The inserted row is read back by the insert itself into LinkTasks, where it comes last, and deleted
                ' if the property dialog is cancelled. Dropping a task on itself creates nothing.
                If IsLinking And LinkingDr IsNot Nothing Then
                    If LinkingDr Is CurrentDr Then
                    Else
                        Dim LnkForm As New PropertyLink()
                        Dim pd As New PolyData.PolyData(ConnectionString)
                        Dim Dref = pd.GetDataQuery("INSERT PLANNING_LIEN_TACHES(ID_DEPART, ID_ARRIVEE, CHEVAUCHEMENT) OUTPUT INSERTED.* SELECT " & CurrentDr("ID").ToString & "," & LinkingDr("ID").ToString & ",0", "PLANNING_LIEN_TACHES", True, False, False, LinkTasks).AsEnumerable.LastOrDefault
                        LnkForm.LoadData(Dref)
                        ' Only a cancelled dialog undoes the insert. The row is deleted and then
                        ' saved back.
                        If LnkForm.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                            Dref.Delete()
                            pd.SaveDatarow(Dref, False, 0, "")
                        End If
                        LnkForm.Dispose()
                    End If
                End If
                isDragging = False
                isResizing = False
                IsLinking = False
                ' The target highlight left over from linking is cleared whether or not a link was
                ' made.
                For Each Dr As DataRow In Tasks.Select("LinkingMove = True")
                    Dr("LinkingMove") = False
                Next
                Refresh()
            End If
        End If

    End Sub
    Private Sub NewPlane_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' A negative Delta, the wheel turned toward the user, scrolls down by |Delta|. A step that
        ' would reach Maximum or go to 0 or below is skipped, not clamped. Example: Value 50,
        ' Delta 120 gives -70, so nothing moves.
        If e.Delta < 0 Then
            If Me.VerticalScroll.Value - e.Delta < Me.VerticalScroll.Maximum Then Me.AutoScrollPosition = New Point(Me.HorizontalScroll.Value, Me.VerticalScroll.Value - e.Delta)
        Else
            If Me.VerticalScroll.Value - e.Delta > 0 Then Me.AutoScrollPosition = New Point(Me.HorizontalScroll.Value, Me.VerticalScroll.Value - e.Delta)
        End If
        Rg.Refresh()
        Tl.Refresh()
    End Sub

    ''' <summary>
    ''' Scrolls the panel while the pointer is within 2*MovePlanningIncrement of the left or right
    ''' edge. It acts only when x differs from the last call, so a still pointer does not keep
    ''' scrolling. The left step is the smaller of the increment and the current value, so it never
    ''' goes below 0.
    ''' </summary>
    Friend Sub MovingPlane(ByVal x As Integer, ByVal y As Integer)
        If x <> Oldx Then
            Oldx = x
            If x + Me.HorizontalScroll.Value <= Me.HorizontalScroll.Value + (2 * MovePlanningIncrement) Then
                Me.AutoScrollPosition = New Point(Me.HorizontalScroll.Value - If(MovePlanningIncrement <= Me.HorizontalScroll.Value, MovePlanningIncrement, Me.HorizontalScroll.Value), Me.VerticalScroll.Value)
            End If
            If x >= Me.Width - (2 * MovePlanningIncrement) Then
                ' Near the right end, a step that would pass Maximum goes exactly to Maximum
                ' instead. The test uses ColumnWidth, and the normal step is
                ' MovePlanningIncrement.
                Me.AutoScrollPosition = New Point(Me.HorizontalScroll.Value + If(Me.HorizontalScroll.Value + ColumnWidth > Me.HorizontalScroll.Maximum, (Me.HorizontalScroll.Maximum - Me.HorizontalScroll.Value), MovePlanningIncrement), Me.VerticalScroll.Value)
            End If
        End If

        ' Vertical auto-scroll only happens while Alt is held, which is the same key that lets a
        ' drag change row.
        If My.Computer.Keyboard.AltKeyDown Then
            If y <> OldY Then
                If y + Me.VerticalScroll.Value <= Me.VerticalScroll.Value + (2 * MovePlanningIncrement) Then
                    Me.AutoScrollPosition = New Point(Me.HorizontalScroll.Value, Me.VerticalScroll.Value - If(MovePlanningIncrement <= Me.VerticalScroll.Value, MovePlanningIncrement, Me.VerticalScroll.Value))
                End If
                If y >= Me.Height - (2 * MovePlanningIncrement) Then
                    Me.AutoScrollPosition = New Point(Me.HorizontalScroll.Value, Me.VerticalScroll.Value + If(Me.VerticalScroll.Value + MovePlanningIncrement > Me.VerticalScroll.Maximum, (Me.VerticalScroll.Maximum - Me.VerticalScroll.Value), MovePlanningIncrement))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Bounds are inclusive. When tasks overlap, the one with the latest DEBUT wins, which matches
    ''' DrawImage painting each resource's tasks in DEBUT order so later ones sit on top.
    ''' </summary>
    Private Function GetDrbyPosition(ByVal x As Integer, ByVal y As Integer) As DataRow
        Dim Drs As DataRow() = Tasks.Select("x <= " & x.ToString & " AND x + w >= " & x.ToString & " AND y <= " & y.ToString & " AND y + h >= " & y.ToString, "DEBUT DESC")
        If Drs.Length > 0 Then
            Return Drs(0)
        End If
        Return Nothing
    End Function
#End Region

    Private Sub Plane_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Tasks Is Nothing Then Exit Sub
        DrawImage(e.Graphics)
    End Sub
    Public ImgBg As Image
    ''' <summary>
    ''' A total height of 0 draws nothing. The background bitmap is built on first use and then
    ''' reused, so setting ImgBg to Nothing forces a rebuild. When BackInFront is set, the fill and
    ''' grid are drawn directly and the bitmap goes on top of the tasks last.
    ''' </summary>
    Private Sub DrawImage(ByVal G As Graphics)
        Dim Sd = StartDate
        Dim MH = Rg.GetTotalHeight
        If MH = 0 Then Exit Sub
        If ImgBg Is Nothing Then
            BackGroundPaint(Sd, MH)
        End If
        If BackInFront = False Then
            G.DrawImage(ImgBg, New Point(0 - Me.HorizontalScroll.Value, 0 - Me.VerticalScroll.Value))
        Else
            ' The fill and the grid are in content coordinates, so they are shifted by the scroll as the image is.
            G.TranslateTransform(-Me.HorizontalScroll.Value, -Me.VerticalScroll.Value)
            G.FillRectangle(New SolidBrush(Color_BackGround), 0, 0, ImgBg.Width, MH)
            GridPaint(G, Sd, MH)
            G.TranslateTransform(Me.HorizontalScroll.Value, Me.VerticalScroll.Value)
        End If
        ' A 3 px red vertical line marks the current time.
        G.DrawLine(New Pen(Brushes.Red, 3), GetXFromDate(Now) - Me.HorizontalScroll.Value - 1, 0, GetXFromDate(Now) - Me.HorizontalScroll.Value - 1, MH)
        ' T holds the latest FIN seen so far in the current resource and is reset when RESSOURCE
        ' changes. TaskPaint lowers any task that starts before T. Example: A runs 8:00–10:00 and
        ' B starts at 9:00, so B is drawn 15 px lower and 15 px shorter.
        Dim T As DateTime = "01/01/1900"
        Dim r As String = ""
        For Each dr As DataRow In Tasks.Select("", "RESSOURCE, DEBUT")
            If r <> dr("RESSOURCE") Then
                r = dr("RESSOURCE")
                T = "01/01/1900"
            End If
            If Not dr Is CurrentDr Then
                TaskPaint(dr, G, T)
            End If
            If dr("FIN") > T Then T = dr("FIN")
        Next
        If CurrentDr IsNot Nothing Then
            ' The selected task is painted last, so it lies above the others, and with the 1900
            ' date it is never lowered.
            TaskPaint(CurrentDr, G, "01/01/1900")
        End If
        If IsLinking Then
            G.DrawLine(New Pen(Brushes.Maroon, 5), clickOffsetX - Me.HorizontalScroll.Value, clickOffsetY - Me.VerticalScroll.Value, LinkingPoint.X, LinkingPoint.Y)
        End If
        ' DtLinks is emptied here so link hit-testing matches the segments drawn in this paint.
        ' GetFirstTaskLink climbs to the chain's first task, and DrawLink then draws the whole
        ' chain from there.
        DtLinks.Rows.Clear()
        If CurrentDr IsNot Nothing Then
            DrawLink(G, GetFirstTaskLink(CurrentDr))
        Else
            If IdLinkClic > 0 Then
                Dim ldr = Tasks.Select("ID = " & IdLinkClic.ToString)
                If ldr.Length > 0 Then DrawLink(G, GetFirstTaskLink(ldr(0)))
            End If
        End If
        ' Vertical lines in Color_StartLimit and Color_EndLimit show the selected task's
        ' DEBUT_AU_PLUS_TOT and FIN_AU_PLUS_TARD, the same limits that StopStart and StopEnd clamp
        ' to.
        If CurrentDr IsNot Nothing Then
            If IsDBNull(CurrentDr("DEBUT_AU_PLUS_TOT")) = False Then
                G.DrawLine(New Pen(Color_StartLimit, 3), GetXFromDate(CurrentDr("DEBUT_AU_PLUS_TOT")) - Me.HorizontalScroll.Value - 1, 0, GetXFromDate(CurrentDr("DEBUT_AU_PLUS_TOT")) - Me.HorizontalScroll.Value - 1, MH)
            End If
            If IsDBNull(CurrentDr("FIN_AU_PLUS_TARD")) = False Then
                G.DrawLine(New Pen(Color_EndLimit, 3), GetXFromDate(CurrentDr("FIN_AU_PLUS_TARD")) - Me.HorizontalScroll.Value - 1, 0, GetXFromDate(CurrentDr("FIN_AU_PLUS_TARD")) - Me.HorizontalScroll.Value - 1, MH)
            End If
        End If
        If BackInFront Then
            G.DrawImage(ImgBg, New Point(0 - Me.HorizontalScroll.Value, 0 - Me.VerticalScroll.Value))
        End If
    End Sub
    Private Sub BackGroundPaint(ByVal Sd As Date, ByVal MH As Integer)
        If MH = 0 Then Exit Sub
        ' The bitmap is as wide as HorizontalScroll.Maximum at first use, so the scroll range has
        ' to be set before the first paint.
        ImgBg = New Bitmap(Me.HorizontalScroll.Maximum, MH)
        Dim G = Graphics.FromImage(ImgBg)
        G.SmoothingMode = SmoothingMode.AntiAlias
        If BackInFront = False Then G.FillRectangle(New SolidBrush(Color_BackGround), 0, 0, ImgBg.Width, MH)
        'Paint NonWorking days
        If Calendar IsNot Nothing Then
            ' Calendar rows ending on or after the start date are painted. A RESSOURCE of "*"
            ' paints the period on every row of Ressources.
            Dim Drs = Calendar.Select("FIN >= '" & Sd & "'")
            For Each dr In Drs
                If dr("RESSOURCE") = "*" Then
                    For Each Dr1 In Ressources.Rows
                        DrawNWPeriod(G, Dr1("CODE"), dr("DEBUT"), dr("FIN"))
                    Next
                Else
                    DrawNWPeriod(G, dr("RESSOURCE"), dr("DEBUT"), dr("FIN"))
                End If
            Next
        End If
        If BackInFront = False Then GridPaint(G, Sd, MH)
        G.Dispose()
    End Sub

    Private Sub GridPaint(ByVal G As Graphics, ByVal Sd As Date, ByVal MH As Integer)
        Dim MW = ImgBg.Width
        Dim i As Integer
        ' Draws one vertical line every ColumnWidth px, that is, one per MZoom minutes. Horizontal
        ' lines appear only at the multiples of RowHeight where Rg.IsFirstLine returns True.
        For i = 0 To MW Step ColumnWidth
            G.DrawLine(New Pen(Color_VerticalLine), i, 0, i, MH)

            Sd = Sd.AddMinutes(MZoom)
        Next
        For j = 0 To MH Step RowHeight
            If Rg.IsFirstLine(j) Then
                G.DrawLine(New Pen(Color_HorizontalLine), 0, j, ImgBg.Width, j)
            End If
        Next
    End Sub

    Private Sub DrawNWPeriod(ByVal G As Graphics, ByVal Ressource As String, ByVal Debut As Date, ByVal Fin As Date)
        Dim x = GetXFromDate(Debut)
        Dim y = Rg.GetyPosition(Ressource) - DepTask
        ' Width comes from GetXFromDate. With weekends hidden, both ends of a Saturday–Sunday
        ' period map to the same Monday, so it is drawn with zero width.
        G.FillRectangle(New SolidBrush(Color_NWPeriod), x, y, GetXFromDate(Fin) - GetXFromDate(Debut), RowHeight)
    End Sub
    Private Sub TaskPaint(ByVal Dr As DataRow, ByVal g As Graphics, ByVal LastEnd As Date)

        Try
            ' Inactive tasks are not drawn at all while FilterInvisible is set. Otherwise they are
            ' filled with Snow.
            If IsNull(Dr("Inactive"), False) And FilterInvisible Then Exit Sub
            Dim Lb As Object = Nothing
            Dim lBasic As Object = Nothing
            Dim c1 = GetColor(Dr("COULEUR1"))
            Dim c2 = If(IsDBNull(Dr("COULEUR2")), c1, GetColor(Dr("COULEUR2")))
            Dim x = Dr("x") - Me.HorizontalScroll.Value
            Dim y = Dr("y") - Me.VerticalScroll.Value
            Dim w = Dr("w")
            Dim h = Dr("h")
            If LastEnd > Dr("DEBUT") Then
                y += 15
                h -= 15
            End If
            Dim LRect As New Rectangle(x, y, w, h)
            If IsNull(Dr("Inactive"), False) Then
                Lb = New SolidBrush(Color.Snow)
                g.FillRectangle(Lb, LRect)
            Else
                If Degrad Then
                    lBasic = New LinearGradientBrush(LRect, c1, c2, LinearGradientMode.BackwardDiagonal)
                    Lb = Nothing
                    g.FillRectangle(lBasic, LRect)
                Else
                    Lb = New SolidBrush(c1)
                    If c1 = c2 Then
                        g.FillRectangle(Lb, LRect)
                    Else
                        ' With gradient off and two different colours, the top half gets COULEUR1
                        ' and the bottom half COULEUR2.
                        g.FillRectangle(Lb, New Rectangle(LRect.Left, LRect.Top, LRect.Width, Math.Round(LRect.Height / 2)))
                        lBasic = New SolidBrush(c2)
                        g.FillRectangle(lBasic, New Rectangle(LRect.Left, LRect.Top + (LRect.Height / 2), LRect.Width, LRect.Height / 2))
                    End If
                End If
            End If
            ' The selected task gets a border 2 px wider in SelectionForeColor. Pieces of the
            ' selected split family get a blue border of the same width.
            Dim PBorder As New Pen(Me.ForeColor, WidthSelectionTask)
            If CurrentDr Is Dr Then
                PBorder = New Pen(SelectionForeColor, WidthSelectionTask + 2)
            ElseIf IsNull(Dr("SelectCutTask"), False) Then
                PBorder = New Pen(Brushes.Blue, WidthSelectionTask + 2)
            End If
            If IsNull(Dr("LinkingMove"), False) Or IsNull(Dr("LinkTask"), False) Then
                g.FillRectangle(New LinearGradientBrush(LRect, c1, Color.Yellow, 30), LRect)
            End If
            g.DrawRectangle(PBorder, LRect)
            ' AVANCEMENT is a fraction of the width. For example, w 200 and 0.25 give a 50 px bar
            ' 12 px above the bottom.
            If IsNull(Dr("AVANCEMENT"), 0) > 0 Then g.FillRectangle(New SolidBrush(AvctColor), New Rectangle(2 + x, LRect.Bottom - 12, w * Dr("AVANCEMENT"), 10))
            ' Text and icons are drawn only when the task is more than 10 px wide. The title gets
            ' the width left after the alert text, up to half a row high.
            If w > 10 Then
                Dim sAlert = g.MeasureString(IsNull(Dr("ALERTE"), ""), FAlertTask, w)
                Dim sTitle = g.MeasureString(IsNull(Dr("DESIGNATION"), ""), FTitleTask, New SizeF(w - sAlert.Width - 2, RowHeight / 2))
                g.DrawString(IsNull(Dr("DESIGNATION"), ""), FTitleTask, Brushes.Black, New RectangleF(x + 2, y + 2, sTitle.Width, sTitle.Height))
                If sAlert.Width > 0 Then g.DrawString(Dr("ALERTE"), FAlertTask, New SolidBrush(Color_Alert), New RectangleF(x + w - sAlert.Width, y + 2, sAlert.Width, sAlert.Height))
                g.DrawString(IsNull(Dr("COMMENTAIRE"), ""), FCommentTask, Brushes.Black, New RectangleF(x + 2, y + 2 + sTitle.Height, w - 4, h - 4 - sTitle.Height))
                If Dr.Table.Columns.Contains("COMMENTAIRE2") Then
                    Dim sComment = g.MeasureString(IsNull(Dr("COMMENTAIRE"), ""), FCommentTask, w)
                    g.DrawString(IsNull(Dr("COMMENTAIRE2"), ""), FCommentTask, Brushes.Black, New RectangleF(x + 2, y + 2 + sTitle.Height + sComment.Height, w - 4, h - 4 - sTitle.Height - sComment.Height))
                End If
                If IsNull(Dr("VERROUILLER"), False) Then g.DrawImage(My.Resources.Lock, x + w - 42, y + h - 25)
                ' A nonzero ID_TACHE_DECOUPE counts as True here, so both split pieces and a base
                ' with DECOUPE_BASE show the cut icon.
                If IsNull(Dr("ID_TACHE_DECOUPE"), 0) Or IsNull(Dr("DECOUPE_BASE"), False) Then g.DrawImage(My.Resources.Cut, x + w - 25, y + h - 25)
            End If
            ' A finished task is crossed with an X in each 20 px cell that fits inside its width.
            If IsNull(Dr("TERMINEE"), False) And LRect.Width >= 20 Then
                For i = LRect.Left To LRect.Width + LRect.Left - 20 Step 20
                    g.DrawLine(Pens.Gray, i, LRect.Top, i + 20, LRect.Top + LRect.Height)
                    g.DrawLine(Pens.Gray, i + 20, LRect.Top, i, LRect.Top + LRect.Height)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws every link leaving DrStart, except self-links, as right-angle segments and then
    ''' recurses into each target. The route leaves the middle of the right edge and goes DeportLink
    ''' px right. If the target starts closer than 2*DeportLink past that edge, the route detours
    ''' halfway vertically and back left to DeportLink before the target. It then goes vertically to
    ''' the target's middle and right into its left edge.
    ''' </summary>
    Private Sub DrawLink(ByVal g As Graphics, ByVal DrStart As DataRow)
        Dim DrsLink = LinkTasks.Select("ID_DEPART = " & DrStart("ID").ToString & " AND ID_DEPART <> ID_ARRIVEE")
        For Each DrLnk In DrsLink
            Dim DrAs = Tasks.Select("ID = " & DrLnk("ID_ARRIVEE").ToString)
            If DrAs.Length > 0 Then
                Dim Dr = DrAs(0)
                ' Example with DeportLink 10: a start at x 100, w 50, y 20, h 40 begins at
                ' (150,40) and goes to (160,40). A target at x 300 is at or past 170, so no detour
                ' is made.
                Dim x As Integer = DrStart("x") + DrStart("w")
                Dim y As Integer = DrStart("y") + (DrStart("h") / 2)
                Dim x1 = x + DeportLink
                Dim y1 = y
                DrawLine(g, x, y, x1, y1, DrStart("ID"), Dr("ID"))
                x = x1
                If Dr("x") < DrStart("x") + DrStart("w") + (2 * DeportLink) Then
                    y1 = y + (If(DrStart("y") < Dr("y"), 1, -1) * Math.Abs(((Dr("y") + (Dr("h") / 2)) - y) / 2))
                    DrawLine(g, x, y, x1, y1, DrStart("ID"), Dr("ID"))
                    y = y1
                    x = Dr("x") - DeportLink
                    DrawLine(g, x, y, x1, y1, DrStart("ID"), Dr("ID"))
                    x1 = x
                End If
                y1 = (Dr("y") + (Dr("h") / 2))
                DrawLine(g, x, y, x1, y1, DrStart("ID"), Dr("ID"))
                x1 = Dr("x")
                y = y1
                DrawLine(g, x, y, x1, y1, DrStart("ID"), Dr("ID"))

                DrawLink(g, Dr)
            End If
        Next

    End Sub
    Private Sub DrawLine(ByVal G As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal IdStart As Integer, ByVal IdEnd As Integer)
        Dim p As New Pen(If(IdStart = IdLinkClic, Color.Orange, BackColorLink), WidthLink)
        ' The box is stored in content coordinates with its corners ordered, which GetLink's range
        ' filter relies on. Only the drawn line is shifted by the scroll.
        DtLinks.Rows.Add(New Object() {Math.Min(x, x1), Math.Min(y, y1), Math.Max(x, x1), Math.Max(y, y1), IdStart, IdEnd})
        G.DrawLine(p, x - Me.HorizontalScroll.Value, y - Me.VerticalScroll.Value, x1 - Me.HorizontalScroll.Value, y1 - Me.VerticalScroll.Value)
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Follows the first incoming link back to a task that has no incoming link. If a predecessor
    ''' ID is missing from Tasks, the indexing throws and the task reached so far is returned.
    ''' </summary>
    Private Function GetFirstTaskLink(ByVal Dr As DataRow) As DataRow
        Dim DrStart = LinkTasks.Select("ID_ARRIVEE = " & Dr("ID").ToString)
        If DrStart.Length > 0 Then
            Try
                Dr = Tasks.Select("ID = " & DrStart(0)("ID_DEPART").ToString)(0)
                Return GetFirstTaskLink(Dr)
            Catch ex As Exception
                Return Dr
            End Try
        Else
            Return Dr
        End If
    End Function

#Region "Scroll"
    Private Sub NewPlane_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll
        If e.ScrollOrientation = Windows.Forms.ScrollOrientation.HorizontalScroll Then
            Tl.Refresh()
        End If
        If e.ScrollOrientation = Windows.Forms.ScrollOrientation.VerticalScroll Then
            Rg.Refresh()

        End If
    End Sub

    Private Sub NewPlane_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Tl IsNot Nothing Then Rg.Height = Me.Height
    End Sub
#End Region
#Region "Timer"
    ''' <summary>
    ''' Works as a one-shot: the first tick after the hold turns dragging on and stops the timer.
    ''' </summary>
    Private Sub Tps_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tps.Tick
        isDragging = True
        Tps.Stop()

    End Sub
#End Region
#Region "Tooltip"

    Private Sub Tp_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles Tp.Popup
        ' The tooltip always has a fixed size of 500×400, and Tp_Draw lays everything out inside
        ' it.
        e.ToolTipSize = New Size(500, 400)
    End Sub

    ''' <summary>
    ''' Layout goes top to bottom: title, comment and the text from Planning_GetToolTip, each
    ''' followed by a blue rule. Then comes a two-column grid with labels at the left and values at
    ''' Wcol, a third of the width. A finished task gets a gray background.
    ''' </summary>
    Private Sub Tp_Draw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles Tp.Draw
        Try
            If TpDr Is Nothing Then Exit Sub
            If IsNull(TpDr("TERMINEE"), False) Then
                Tp.BackColor = Color.Gray
            Else
                Tp.BackColor = Color.LightYellow
            End If
            e.DrawBackground()
            Dim DecalageX = 5
            Dim Y As Integer = 2
            Dim hLine As Integer = (e.Graphics.MeasureString("D", FLine2).Height + 5)
            Dim Wcol As Integer = (e.Bounds.Width - 5) / 3
            e.Graphics.DrawString(IsNull(TpDr("DESIGNATION"), ""), FLine1, Brushes.Red, New Point(DecalageX, Y))
            Y += e.Graphics.MeasureString(IsNull(TpDr("DESIGNATION"), ""), FLine1, e.Bounds.Width).Height + 5
            e.Graphics.DrawLine(Pens.Blue, 0, Y, e.Bounds.Width, Y)
            Y += 5
            e.Graphics.DrawString(IsNull(TpDr("COMMENTAIRE"), ""), FLine2, Brushes.Red, DecalageX, Y)
            Y += e.Graphics.MeasureString(IsNull(TpDr("COMMENTAIRE"), ""), FLine2, e.Bounds.Width).Height + 5
            e.Graphics.DrawLine(Pens.Blue, 0, Y, e.Bounds.Width, Y)

            ' The database is asked for this text every time the tooltip paints.
            Dim ExtraText As String = Gv._Pold.GetDataScalar("SELECT dbo.Planning_GetToolTip(" & TpDr("ID").ToString & ")", False, False)
            If ExtraText <> "" Then
                Y += 5
                e.Graphics.DrawString(ExtraText, FLine2, Brushes.Black, DecalageX, Y)
                Y += e.Graphics.MeasureString(ExtraText, FLine2, e.Bounds.Width).Height + 5
                e.Graphics.DrawLine(Pens.Blue, 0, Y, e.Bounds.Width, Y)

            End If

            e.Graphics.DrawLine(Pens.Blue, Wcol, Y, Wcol, e.Bounds.Height)

            Y += 5
            e.Graphics.DrawString("Date Début", FLine2, Brushes.Black, DecalageX, Y)
            e.Graphics.DrawString(CDate(TpDr("DEBUT")).ToString("dddd dd MMM yyyy HH:mm"), FLine2, Brushes.Black, DecalageX + Wcol, Y)
            Y += e.Graphics.MeasureString("D", FLine2).Height + 5
            e.Graphics.DrawString("Date Fin", FLine2, Brushes.Black, DecalageX, Y)
            e.Graphics.DrawString(CDate(TpDr("FIN")).ToString("dddd dd MMM yyyy HH:mm"), FLine2, Brushes.Black, DecalageX + Wcol, Y)
            Y += hLine
            e.Graphics.DrawString("Durée", FLine2, Brushes.Black, DecalageX, Y)
            ' Minutes are also shown as hours and minutes. For example, DUREE 135 gives "135 mn -
            ' soit 2H15".
            e.Graphics.DrawString(TpDr("DUREE").ToString & " mn - soit " & (Math.Floor(TpDr("DUREE") / 60)).ToString & "H" & CInt(TpDr("DUREE") - (Math.Floor(TpDr("DUREE") / 60) * 60)).ToString("00"), FLine2, Brushes.Black, DecalageX + Wcol, Y)
            Y += hLine
            e.Graphics.DrawString("Avancement", FLine2, Brushes.Black, DecalageX, Y)
            ' The progress bar starts at 1.5*Wcol and fills a 1.5*Wcol wide frame in proportion to
            ' AVANCEMENT. The percentage is AVANCEMENT times 100.
            e.Graphics.FillRectangle(New SolidBrush(AvctColor), New Rectangle((Wcol * 3) / 2, Y, (Wcol * 3 / 2) * IsNull(TpDr("AVANCEMENT"), 0), hLine))
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle((Wcol * 3) / 2, Y, (Wcol * 3) / 2, hLine))
            e.Graphics.DrawString((IsNull(TpDr("AVANCEMENT"), 0) * 100).ToString & " %", FLine2, Brushes.Black, DecalageX + Wcol, Y)
            If IsDBNull(TpDr("FIN_AU_PLUS_TARD")) = False Then
                Y += hLine + 5
                ' A red box behind FIN_AU_PLUS_TARD marks a limit earlier than FIN. Below, the
                ' same is done for DEBUT_AU_PLUS_TOT when it is later than DEBUT.
                If TpDr("FIN_AU_PLUS_TARD") < TpDr("FIN") Then
                    Dim s1 = e.Graphics.MeasureString(CDate(TpDr("FIN_AU_PLUS_TARD")).ToString("dddd dd MMM yyyy HH:mm"), FLine2)
                    e.Graphics.FillRectangle(Brushes.Red, New Rectangle(Wcol + 2, Y, s1.Width, s1.Height))
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(Wcol + 2, Y, s1.Width, s1.Height))
                End If
                e.Graphics.DrawString("Fin au plus tard", FLine2, Brushes.Black, DecalageX, Y)
                e.Graphics.DrawString(CDate(TpDr("FIN_AU_PLUS_TARD")).ToString("dddd dd MMM yyyy HH:mm"), FLine2, Brushes.Black, DecalageX + Wcol, Y)
            End If
            If IsDBNull(TpDr("DEBUT_AU_PLUS_TOT")) = False Then
                Y += hLine + 5
                If TpDr("DEBUT_AU_PLUS_TOT") > TpDr("DEBUT") Then
                    Dim s1 = e.Graphics.MeasureString(CDate(TpDr("DEBUT_AU_PLUS_TOT")).ToString("dddd dd MMM yyyy HH:mm"), FLine2)
                    e.Graphics.FillRectangle(Brushes.Red, New Rectangle(Wcol + 2, Y, s1.Width, s1.Height))
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(Wcol + 2, Y, s1.Width, s1.Height))
                End If
                e.Graphics.DrawString("Début au plus tôt", FLine2, Brushes.Black, DecalageX, Y)
                e.Graphics.DrawString(CDate(TpDr("DEBUT_AU_PLUS_TOT")).ToString("dddd dd MMM yyyy HH:mm"), FLine2, Brushes.Black, DecalageX + Wcol, Y)
            End If
            Dim drLnkRes = LinkTasksRessources.Select("TACHE = " & TpDr("ID").ToString)
            If drLnkRes.Length > 0 Then
                Y += hLine + 7
                e.Graphics.DrawLine(Pens.Blue, 0, Y, e.Bounds.Width, Y)
                Y += 5
                e.Graphics.DrawString("Res.affectées", FLine2, Brushes.Black, DecalageX, Y)
                For Each Dr In drLnkRes
                    Try
                        ' Each assigned resource's DESIGNATION comes from SecondRessources, with
                        ' "..." when it is null. A code with no matching row throws, is caught,
                        ' and adds no line.
                        Dim [Lib] = CStr(IsNull(SecondRessources.Select("CODE = '" & Dr("RESSOURCE") & "'")(0)("DESIGNATION"), "..."))
                        e.Graphics.DrawString([Lib], FLine2, Brushes.Black, DecalageX + Wcol, Y)
                        Y += hLine
                    Catch ex As Exception

                    End Try
                Next
            End If


            If IsNull(TpDr("VERROUILLER"), False) Then e.Graphics.DrawImage(My.Resources.Lock, e.Bounds.Width - 42, 5)
            If IsNull(TpDr("ID_TACHE_DECOUPE"), 0) Then e.Graphics.DrawImage(My.Resources.Cut, e.Bounds.Width - 21, 5)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' The bitmap is the larger of the scroll range and the control size, and drawing is clipped to
    ''' the columns Startx to EndX. DrawImage still subtracts the current scroll offsets, so
    ''' positions match the panel's painted view. The caller owns the returned bitmap.
    ''' </summary>
    Public Function GetImage(ByVal Startx As Integer, ByVal EndX As Integer) As Image
        Dim bm = New Bitmap(If(HorizontalScroll.Maximum > Width, HorizontalScroll.Maximum, Width), If(VerticalScroll.Maximum > Height, VerticalScroll.Maximum, Height))
        Dim g = Graphics.FromImage(bm)
        Dim r As New Region(New Rectangle(Startx, 0, EndX - Startx, bm.Height))
        g.Clip = r
        DrawImage(g)
        g.Dispose() : r.Dispose()
        Return bm

    End Function
End Class
