Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Planning

' The board as the example host joins it, on a planning of its own in the local PostgreSQL.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class Board
    Implements IDisposable
    Public Const ConnectionString As String = "Host=localhost;Username=planning;Password=planning;Database=planning"
    Protected ReadOnly Name As String = "T" & Guid.NewGuid.ToString("N").Substring(0, 10)
    Protected ReadOnly Db As New PolyData.PolyData(ConnectionString)
    Protected ReadOnly Pols As New PolymorpheRévolution.Polymorphes
    ''' <summary>Monday of next week: inside the loaded window and the default charge window.</summary>
    Protected ReadOnly Monday As Date = Date.Today.AddDays(7 - (CInt(Date.Today.DayOfWeek) + 6) Mod 7)
    Protected Host As Form
    Protected Gv As GlobalView

    ''' <summary>The control's settings as a new process has them, before any test changed one.</summary>
    Private Shared ReadOnly Defaults As Dictionary(Of FieldInfo, Object) = Settings.ToDictionary(Function(f) f, Function(f) f.GetValue(Nothing))
    ''' <summary>The answers to the modal boxes that the test expects, in order.</summary>
    Private ReadOnly Expected As New Queue(Of Action(Of Form))
    Private ReadOnly Unexpected As New List(Of String)
    Private ReadOnly Watch As New Windows.Forms.Timer With {.Interval = 100}

    Protected Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
        Db.SaveConfig("Planning_Lissage", "0")
        ' A new process: no start date, no tables, the default zoom, widths and colours.
        For Each F In Settings()
            F.SetValue(Nothing, Defaults(F))
        Next
        AddHandler Watch.Tick, AddressOf WatchModal
        Watch.Start()
    End Sub

    Private Shared Function Settings() As IEnumerable(Of FieldInfo)
        Return GetType(GlobalFunctions).GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Where(Function(f) Not f.IsLiteral)
    End Function

    Protected Function Exec(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
        Return Db.Execute(Sql, Values)
    End Function

    Protected Sub AddRessource(ByVal Code As String, Optional ByVal Order As Integer = 1, Optional ByVal Secondary As Integer = 0)
        Exec("INSERT INTO PLANNING_RESSOURCES (PLANNING, CODE, DESIGNATION, ORDRE_APPARITION, SECONDAIRE) VALUES (@p0, @p1, @p2, @p3, @p4)", Name, Code, "Res " & Code, Order, Secondary)
    End Sub

    ''' <summary>Monday to Friday, 08:00-12:00 and 13:00-17:00.</summary>
    Protected Sub AddCalendar()
        For J = 1 To 5
            Exec("INSERT INTO PLANNING_CALENDRIERS (PLANNING, JOUR, DEBUT, FIN, COULEUR) VALUES (@p0, @p1, @p2, @p3, 'LightGreen'), (@p0, @p1, @p4, @p5, 'LightGreen')", Name, J, #1/1/2000 8:00#, #1/1/2000 12:00#, #1/1/2000 13:00#, #1/1/2000 5:00:00 PM#)
        Next
    End Sub

    Protected Function AddTask(ByVal Ressource As String, ByVal Designation As String, ByVal Debut As Object, ByVal Duree As Integer, Optional ByVal Locked As Integer = 0, Optional ByVal Unplanned As Integer = 0) As Integer
        Return CInt(Exec("INSERT INTO PLANNING_TACHES (PLANNING, RESSOURCE, DESIGNATION, DEBUT, DUREE, VERROUILLER, NON_PLANIFIEE, COULEUR1) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 'SkyBlue') RETURNING ID", Name, Ressource, Designation, Debut, Duree, Locked, Unplanned))
    End Function

    Protected Function Task(ByVal Id As Integer) As DataRow
        Return Db.Fill("SELECT * FROM PLANNING_TACHES WHERE ID = @p0", "PLANNING_TACHES", Nothing, Id).Rows(0)
    End Function

    Protected Function Loaded(ByVal Id As Integer) As DataRow
        Return GlobalFunctions.Tasks.Select("ID = " & Id.ToString).FirstOrDefault
    End Function

    ''' <summary>Shows the board in a form that loads the planning as it opens, as the example does.</summary>
    Protected Sub Open()
        Host = New Form With {.ClientSize = New Size(1560, 880)}
        Gv = New GlobalView With {.Dock = DockStyle.Fill}
        Host.Controls.Add(Gv)
        For Each T As ToolStrip In Gv.GetTS
            T.Visible = True : T.Dock = DockStyle.Top : Host.Controls.Add(T)
        Next
        AddHandler Host.Load, Sub() Gv.LoadData(ConnectionString, Pols, Name)
        Host.Show()
        Pump()
    End Sub

    Protected Shared Sub Pump(Optional ByVal Milliseconds As Integer = 50)
        Dim Until = Now.AddMilliseconds(Milliseconds)
        Do
            Application.DoEvents() : Thread.Sleep(10)
        Loop While Now < Until
    End Sub

    ''' <summary>Answers the next modal dialog: Act gets it once it is shown.</summary>
    Protected Sub OnDialog(ByVal Act As Action(Of Form))
        Expected.Enqueue(Act)
    End Sub

    ''' <summary>
    ''' The innermost modal box gets the next expected answer. A box that no answer awaits (one that its
    ''' answer left open too) is closed and recorded, so that the test fails instead of waiting on it.
    ''' </summary>
    Private Sub WatchModal(ByVal sender As Object, ByVal e As EventArgs)
        Dim F = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
        If F Is Nothing Then Exit Sub
        If Expected.Count > 0 Then
            Expected.Dequeue()(F)
        Else
            Unexpected.Add(F.Text & ": " & String.Join(" ", F.Controls.Cast(Of Control).Select(Function(c) c.Text)))
            F.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>Answers the next modal dialog with the button that gives R.</summary>
    Protected Sub Answer(ByVal R As DialogResult)
        OnDialog(Sub(F) Press(F, R))
    End Sub

    Protected Shared Sub Press(ByVal F As Form, ByVal R As DialogResult)
        Dim B = Buttons(F).FirstOrDefault(Function(x) x.DialogResult = R)
        If B Is Nothing Then F.DialogResult = R Else B.PerformClick()
    End Sub

    Private Shared Iterator Function Buttons(ByVal C As Control) As IEnumerable(Of Button)
        For Each Child As Control In C.Controls
            If TypeOf Child Is Button Then Yield CType(Child, Button)
            For Each B In Buttons(Child)
                Yield B
            Next
        Next
    End Function

    Protected Shared Sub Mouse(ByVal C As Control, ByVal Kind As String, ByVal X As Integer, ByVal Y As Integer, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        GetType(Control).GetMethod("On" & Kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, New Object() {New MouseEventArgs(Button, 1, X, Y, 0)})
    End Sub

    ''' <summary>Client point of the plane at a date on a resource's row (no scroll).</summary>
    Protected Function At(ByVal D As Date, ByVal Ressource As String) As Point
        Return New Point(GlobalFunctions.Pl.GetXFromDate(D) - GlobalFunctions.Pl.HorizontalScroll.Value + 2, GlobalFunctions.Rg.GetyPosition(Ressource) - GlobalFunctions.Pl.VerticalScroll.Value + 10)
    End Function

    ''' <summary>The board's pixel at Dx, Dy from the top left corner of a task's bar.</summary>
    Protected Function Pixel(ByVal Id As Integer, ByVal Dx As Integer, ByVal Dy As Integer) As Integer
        Dim R = Loaded(Id)
        Using Img = CType(GlobalFunctions.Pl.GetImage(0, GlobalFunctions.Pl.Width), Bitmap)
            Return Img.GetPixel(CInt(R("x")) - GlobalFunctions.Pl.HorizontalScroll.Value + Dx, CInt(R("y")) - GlobalFunctions.Pl.VerticalScroll.Value + Dy).ToArgb
        End Using
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Watch.Dispose()
        ' The plane's tooltip is a window of its own: it stays on the screen once its form is gone.
        If Gv IsNot Nothing Then Gv.Pl.Tp.Dispose()
        If Host IsNot Nothing Then Host.Dispose()
        Exec("DELETE FROM PLANNING_LIEN_TACHES WHERE ID_DEPART IN (SELECT ID FROM PLANNING_TACHES WHERE PLANNING = @p0)", Name)
        For Each T In {"PLANNING_TACHES", "PLANNING_RESSOURCES", "PLANNING_CALENDRIERS", "PLANNING_PERIODES_NON_TRAVAILLEES", "PLANNING_LIEN_TACHES_RESSOURCES"}
            Exec("DELETE FROM " & T & " WHERE PLANNING = @p0", Name)
        Next
        Exec("DELETE FROM POLY_CONFIG WHERE CLE LIKE @p0", "%" & Name & "%")
        Db.SaveConfig("Planning_Lissage", "0")
        Assert.True(Unexpected.Count = 0, "Boxes that no answer awaited: " & String.Join(" | ", Unexpected))
    End Sub
End Class
