' The host's part, and no more: a form with the planning control, its toolbar, the planning's unplanned
' tasks to drag onto the board, and the keys forwarded. Usage: Example.exe [planning name]
Imports System.Configuration
Imports System.Globalization
Imports System.Threading

Public Module Program
    <STAThread>
    Public Sub Main(ByVal Args As String())
        ' The control formats and parses its dates as dd/MM/yy.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
        Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        Application.Run(New HostForm(ConfigurationManager.AppSettings("ConnectionString"), If(Args.Length > 0, Args(0), "DEMO")))
    End Sub
End Module

Public Class HostForm
    Inherits Form
    Public ReadOnly Gv As New Planning.GlobalView With {.Dock = DockStyle.Fill}
    Public ReadOnly Pols As New PolymorpheRévolution.Polymorphes
    Private ReadOnly _ConnectionString As String
    Private ReadOnly _Planning As String

    Public Sub New(ByVal ConnectionString As String, ByVal PlanningName As String)
        _ConnectionString = ConnectionString
        _Planning = PlanningName
        Text = "Planning " & PlanningName
        ClientSize = New Size(1560, 880)
        Pols.CurrentPolymorphe = New PolymorpheRévolution.Polymorphe(New PolyData.PolyData(ConnectionString), "PLANNING_TACHES", "PLANNING_TACHES",
            "SELECT ID, DESIGNATION, DUREE, NON_PLANIFIEE FROM PLANNING_TACHES WHERE PLANNING = @p0 AND NON_PLANIFIEE = 1 ORDER BY ID", PlanningName) With {.Dock = DockStyle.Right, .Width = 330}
        Controls.Add(Gv)
        Controls.Add(Pols.CurrentPolymorphe)
        For Each T As ToolStrip In Gv.GetTS
            T.Visible = True
            T.Dock = DockStyle.Top
            Controls.Add(T)
        Next
        AddHandler Gv.TaskEvent_MouseDown, Sub(Id) Text = "Planning " & _Planning & " - tâche " & Id.ToString
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Gv.LoadData(_ConnectionString, Pols, _Planning)
    End Sub

    ' Every key pressed in the window, arrows too: WinForms takes those as dialog keys before any KeyDown.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Gv.All_KeyDown(New KeyEventArgs(keyData))
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
