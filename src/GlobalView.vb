' Shows one planning from a database as a scrollable chart. LoadData opens a PolyData connection,
' applies the general and the per-zoom XML settings stored under the planning's name, then calls
' LoadPlanning. LoadPlanning fetches resources, links, calendars and tasks into shared
' GlobalFunctions tables and gives each task row the pixel columns x, y, w and h. Drags, resizes,
' drops from a grid, the context menu, keys and dialogs change a task row, save it through
' _Pold.SaveDatarow and reload through RefreshDataAndPosition. _StopEvt stays True while settings
' are applied, so handlers fired by those assignments neither save nor reload. LoadData must run
' first, since most members use _Pold and _Planning.
Option Compare Text
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.DataTable
Imports System.Xml
Imports System.ComponentModel
Imports PolyData
Imports PolymorpheRévolution.PolyCalendar
Imports PolymorpheRévolution


''' <summary>
''' Option Compare Text makes =, &lt;&gt; and Select Case on strings ignore case in this file, so a
''' stored zoom "journée" still matches "Journée". String.Contains, which the resource filter uses,
''' is a method call and stays case-sensitive.
''' </summary>
Public Class GlobalView

#Region "Proprietés"
    ''' <summary>
    ''' Created by LoadData and Nothing before it. Every query, save and config read in this class
    ''' goes through it.
    ''' </summary>
    Friend _Pold As PolyData.PolyData
    ''' <summary>
    ''' Set by LoadData. The drag-over and drop handlers read its CurrentPolymorphe to learn which
    ''' grid and which rows are being dragged.
    ''' </summary>
    Dim _Pols As PolymorpheRévolution.Polymorphes

    ''' <summary>
    ''' Starts True so that change events raised during construction, such as the one from
    ''' Ts_LblSearch.SelectedIndex = 0, return early. The constructor clears it as its last step.
    ''' LoadConfigGeneral and LoadConfig set it again while they assign controls. Setting
    ''' TS_Zoom.SelectedItem fires TS_Zoom_SelectedIndexChanged, which would otherwise save
    ''' half-applied settings and reload the planning.
    ''' </summary>
    Dim _StopEvt As Boolean = True
    ''' <summary>
    ''' Planning code given to LoadData. It selects the rows of every query and forms the config
    ''' keys. RefreshPlanning does nothing while it is empty.
    ''' </summary>
    Dim _Planning As String

    Public Event ClosedPlanning()
    Friend WithEvents Bg As BackgroundWorker

    Public Event ResizeContainer(ByVal Left As Boolean)
    ''' <summary>
    ''' These four events carry the task's ID. MouseDown fires on a press over the current task.
    ''' Dragging and Resizing fire once the change is saved and reloaded. Deleted fires once the
    ''' deletion flag is saved.
    ''' </summary>
    Public Event TaskEvent_MouseDown(ByVal TaskId As Integer)
    Public Event TaskEvent_Dragging(ByVal TaskId As Integer)
    Public Event TaskEvent_Resizing(ByVal TaskId As Integer)
    Public Event TaskEvent_Deleted(ByVal TaskId As Integer)
    ''' <summary>
    ''' Raised by a click on Pl, but only while no task is current.
    ''' </summary>
    Public Event Planning_Click()
    ''' <summary>
    ''' Shown by TSLissage with image 0 when True and image 1 when False. It is stored in two
    ''' places: inside the general XML and under the separate key Planning_Lissage as "1" or "0".
    ''' LoadConfigGeneral reads the separate key last, so that value prevails.
    ''' </summary>
    Public _Lissage As Boolean = False
    ''' <summary>
    ''' Resource codes separated by semicolons, with no trailing separator, such as "A1;B2". Empty
    ''' means no filter. LoadConfig loads it per planning, and TS_Filter_Res_Click saves it under
    ''' the same key.
    ''' </summary>
    Dim _Ressources_Filter As String = ""
    ''' <summary>
    ''' Undo stack. Each drag or resize pushes a full copy of the task table before changing it, and
    ''' Btn_Undo_Click pops the newest copy. Nothing else removes entries.
    ''' </summary>
    Dim _GoBack As New Collections.ArrayList

    ''' <summary>
    ''' Returns a one-element array holding TS.
    ''' </summary>
    Public ReadOnly Property GetTS() As ToolStrip()
        Get
            Dim T(0) As ToolStrip
            T(0) = TS
            Return T
        End Get
    End Property

    Public ReadOnly Property CurrentPlanning() As String
        Get
            Return _Planning
        End Get
    End Property

    ''' <summary>
    ''' Backed by a shared GlobalFunctions flag, so the value is not held per instance. Setting it
    ''' also shows or hides TSLissage. Drag-over, All_KeyDown and the context menu read it to block
    ''' edits.
    ''' </summary>
    Public Property Planning_ReadOnly() As Boolean
        Get
            Return GlobalFunctions.Planning_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            GlobalFunctions.Planning_ReadOnly = value
            TSLissage.Visible = Not value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Points the shared GlobalFunctions references at this instance's controls and at the instance
    ''' itself. Constructing another GlobalView redirects them to the new one.
    ''' </summary>
    Sub New()

        InitializeComponent()
        Pl.ContextMenuStrip = CMnu
        '*************************************************
        GlobalFunctions.Tl = TL
        GlobalFunctions.Pl = Pl
        GlobalFunctions.Rg = Rg
        GlobalFunctions.Gv = Me

        Pl.ContextMenuStrip = CMnu
        ' Index 0 searches the DESIGNATION column. _StopEvt is still True at this point, so the
        ' index-change handler returns without running a search.
        Ts_LblSearch.SelectedIndex = 0
        _StopEvt = False
    End Sub

#Region "Chargement des données"
    ' ### Fonction de chargement des données d'un planning ###
    Sub LoadData(ByVal ConnectionString As String, ByVal Pols As PolymorpheRévolution.Polymorphes, ByVal Planning As String)

        ' ### Instanciation d'un polydata ###
        _Pold = New PolyData.PolyData(ConnectionString)
        _Pols = Pols
        _Planning = Planning
        LoadConfigGeneral()
        LoadConfig()
        GlobalFunctions.ConnectionString = ConnectionString
        LoadPlanning(Planning)
    End Sub

    ' ### Fonction de Chargement des données Tâches et Ressources ###
    Sub LoadPlanning(ByVal Planning As String)
        ' The tag is set even when the guards below stop the load.
        TS.Tag = "Menu Général du Planning " & Planning
        ' Returns while settings are being applied. The load happens once _StopEvt is back to
        ' False.
        If _StopEvt Then Exit Sub
        Dim P As Point
        ' A StartDate of Nothing, or on or before 01/01/2000, counts as unset. RefreshPlanning
        ' sets exactly that value to force this recomputation. Any later StartDate, such as one
        ' moved by the previous and next buttons, is kept together with its LastDate.
        If GlobalFunctions.StartDate = Nothing Or GlobalFunctions.StartDate <= CDate("01/01/2000") Then
            ' Formatting the server date as dd/MM/yy and assigning it back to a Date keeps only
            ' the day, at midnight. The window then opens HorizonMin days earlier.
            GlobalFunctions.StartDate = _Pold.GetDate.ToString("dd/MM/yy") : GlobalFunctions.StartDate = GlobalFunctions.StartDate.AddDays(-GlobalFunctions.HorizonMin)
            ' With weekends hidden, a Saturday start moves to Sunday and then, through the next
            ' test, to Monday. A Sunday start moves to Monday.
            If GlobalFunctions.View_SaturdaySunday = False Then
                If GlobalFunctions.StartDate.DayOfWeek = DayOfWeek.Saturday Then GlobalFunctions.StartDate = GlobalFunctions.StartDate.AddDays(1)
                If GlobalFunctions.StartDate.DayOfWeek = DayOfWeek.Sunday Then GlobalFunctions.StartDate = GlobalFunctions.StartDate.AddDays(1)
            End If
            ' The span shrinks as ColumnWidth grows and grows with MZoom. With ColumnWidth 50 and
            ' MZoom 60 it is 32359 / 50 × 60 = 38830.8 minutes, about 27 days after StartDate.
            GlobalFunctions.LastDate = GlobalFunctions.StartDate.AddMinutes(32359 / GlobalFunctions.ColumnWidth * GlobalFunctions.MZoom)
        End If
        ' The scroll position is read before the controls are cleared and restored at the end, so
        ' a reload keeps the view where it was.
        P = New Point(Pl.HorizontalScroll.Value, Pl.VerticalScroll.Value)
        InitFixedImage()
        Me.SuspendLayout()
        Dim DtStartCharge As Date, DtEndCharge As Date
        ' An empty planning code stops the load here, after the window dates have already been
        ' set.
        If Planning = "" Or _StopEvt = True Then Exit Sub
        DtStartCharge = DTP_CH1.Value : DtEndCharge = DTP_CH2.Value
        Pl.Controls.Clear()
        ' ReloadRessources and ReloadTasks pass these tables back into GetDataQuery, so resetting
        ' them makes those calls receive Nothing instead of the previous tables.
        GlobalFunctions.Ressources = Nothing : GlobalFunctions.Tasks = Nothing : GlobalFunctions.Calendar = Nothing
        ' Runs the capacity procedure, which calls ReloadRessources, so resources are in place
        ' before ReloadTasks positions tasks by resource row.
        LoadCapacityCharge(Planning, "", DtStartCharge, DtEndCharge)
        ' Each SQL literal built from the planning code doubles its single quotes, so AB'C is sent
        ' as 'AB''C'. Dates are sent as dd/MM/yy text.
        GlobalFunctions.LinkTasksRessources = _Pold.GetDataQuery("SELECT * FROM PLANNING_LIEN_TACHES_RESSOURCES WHERE PLANNING = '" & Planning.Replace("'", "''") & "'", "PLANNING_LIEN_TACHES_RESSOURCES", True, False, False)
        ' Keeps only non-worked periods that lie wholly inside StartDate..LastDate. A period that
        ' starts before StartDate or ends after LastDate is left out.
        GlobalFunctions.Calendar = _Pold.GetDataQuery("SELECT NT.* FROM PLANNING_PERIODES_NON_TRAVAILLEES NT WHERE NT.PLANNING = '" & Planning.Replace("'", "''") & "' AND NT.DEBUT >= '" & GlobalFunctions.StartDate.ToString("dd/MM/yy") & "' AND NT.FIN <= '" & GlobalFunctions.LastDate.ToString("dd/MM/yy") & "'", "PLANNING_PERIODES_NON_TRAVAILLEES", True, False, False)
        ' Base calendars that have a colour and neither an application date nor an expiration
        ' date. No table name is given for this result.
        GlobalFunctions.BaseCalendar = _Pold.GetDataQuery("SELECT * FROM PLANNING_CALENDRIERS WHERE PLANNING = '" & Planning.Replace("'", "''") & "' AND COULEUR IS NOT NULL AND DATE_APPLICATION IS NULL AND DATE_EXPIRATION IS NULL", Nothing, True, False, False)
        ' Links are selected through their starting task (ID_DEPART). That task must start on or
        ' after StartDate and end no later than the day of LastDate.
        GlobalFunctions.LinkTasks = _Pold.GetDataQuery("SELECT PL.* FROM PLANNING_LIEN_TACHES PL INNER JOIN PLANNING_TACHES T ON PL.ID_DEPART = T.ID WHERE T.PLANNING = '" & Planning.Replace("'", "''") & "' AND T.DEBUT >= '" & GlobalFunctions.StartDate.ToString("dd/MM/yy") & "' AND CONVERT(DATE, FIN) <= '" & GlobalFunctions.LastDate.ToString("dd/MM/yy") & "'", "PLANNING_LIEN_TACHES", True, False, False)
        ' Passing Nothing as the resource loads the tasks of every resource.
        ReloadTasks(Planning, Nothing)

        'Charge Minimum par defaut
        Pl.Controls.Add(New Control("", Pl.GetXFromDate(GlobalFunctions.StartDate), 0, 1, 1))
        Pl.Controls.Add(New Control("", Pl.GetXFromDate(GlobalFunctions.LastDate), Rg.GetTotalHeight, 1, 1))

        Me.ResumeLayout()
        Pl.Refresh()
        ' Restores the position read before the reload. AutoScrollPosition is given the positive
        ' scroll values.
        Pl.AutoScrollPosition = P
        Rg.Refresh()
        TL.Refresh()

    End Sub

    ' ### Fonction Chargement des tâches ###
    Sub ReloadTasks(ByVal Planning As String, ByVal RessourceId As String)
        ' When RessourceId is empty or Nothing (in VB, Nothing = "" is True), the test becomes
        ' RESSOURCE = RESSOURCE, which every row with a resource passes. IIf evaluates both
        ' branches, so If(RessourceId, "") keeps Replace from running on Nothing. A task is kept
        ' when it overlaps the window: FIN on or after StartDate and the day of DEBUT on or before
        ' LastDate. A task running from the day before StartDate into the window is therefore
        ' included.
        GlobalFunctions.Tasks = _Pold.GetDataQuery("SELECT * FROM Planning_Taches_Vue WHERE PLANNING = '" & Planning.Replace("'", "''") & "' " & _
                                                  "AND RESSOURCE = " & IIf(RessourceId = "", "RESSOURCE", "'" & If(RessourceId, "").Replace("'", "''") & "'") & " " & _
                                                  "AND ISNULL(MODELE,0) = 0 AND ISNULL(NON_PLANIFIEE,0) = 0 " & _
                                                  "AND FIN >= '" & GlobalFunctions.StartDate.ToString("dd/MM/yy") & "' AND CONVERT(Date, DEBUT) <= '" & GlobalFunctions.LastDate.ToString("dd/MM/yy") & "'", "PLANNING_TACHES", False, False, True, GlobalFunctions.Tasks)
        ' If the view query returns Nothing, the same selection is made on PLANNING_TACHES.
        ' DECOUPE_BASE then holds the ID of a task whose ID_TACHE_DECOUPE points at this one.
        If GlobalFunctions.Tasks Is Nothing Then GlobalFunctions.Tasks = _Pold.GetDataQuery("SELECT *, (SELECT TOP 1 ID FROM PLANNING_TACHES PP WHERE PP.ID_TACHE_DECOUPE = P.ID) DECOUPE_BASE FROM PLANNING_TACHES P WHERE P.PLANNING = '" & Planning.Replace("'", "''") & "' " & _
                                                  "AND P.RESSOURCE = " & IIf(RessourceId = "", "P.RESSOURCE", "'" & If(RessourceId, "").Replace("'", "''") & "'") & " " & _
        "AND ISNULL(P.MODELE,0) = 0 AND ISNULL(P.NON_PLANIFIEE,0) = 0 " & _
                                                  "AND P.FIN >= '" & GlobalFunctions.StartDate.ToString("dd/MM/yy") & "' AND CONVERT(Date, P.DEBUT) <= '" & GlobalFunctions.LastDate.ToString("dd/MM/yy") & "'", "PLANNING_TACHES", False, False, False, GlobalFunctions.Tasks)
        ' The layout columns are added only when absent. Checking x alone works because all eight
        ' columns are added together here. RePositioningTasks fills x, y, w and h. The search, the
        ' filters and TS_Later set Inactive.
        If Not GlobalFunctions.Tasks.Columns.Contains("x") Then
            GlobalFunctions.Tasks.Columns.Add("x", GetType(Integer))
            GlobalFunctions.Tasks.Columns.Add("y", GetType(Integer))
            GlobalFunctions.Tasks.Columns.Add("w", GetType(Integer))
            GlobalFunctions.Tasks.Columns.Add("h", GetType(Integer))
            GlobalFunctions.Tasks.Columns.Add("Inactive", GetType(Boolean))
            GlobalFunctions.Tasks.Columns.Add("SelectCutTask", GetType(Boolean))
            GlobalFunctions.Tasks.Columns.Add("LinkTask", GetType(Boolean))
            GlobalFunctions.Tasks.Columns.Add("LinkingMove", GetType(Boolean))
        End If
        If Not _Ressources_Filter = "" Then
            ' Codes are wrapped in ';' on both sides so that only whole codes match. With the
            ' filter "A1;B2", Flt is ";A1;B2;". A task of A1 looks for ";A1;" and stays. A task of
            ' A10 looks for ";A10;" and is deleted.
            Dim Flt As String = ";" & _Ressources_Filter & ";"
            For Each D As DataRow In GlobalFunctions.Tasks.Rows
                If Flt.Contains(";" & D("RESSOURCE") & ";") = False Then D.Delete()
            Next
            ' Delete only marks the rows, which keeps the For Each valid. AcceptChanges then
            ' removes them from the table.
            GlobalFunctions.Tasks.AcceptChanges()
        End If
        ' Gives every loaded task its pixel position and drops the tasks that Pl.GetXFromDate
        ' cannot place.
        RePositioningTasks()
    End Sub

    ' ### Chargement des Ressources ###
    Sub ReloadRessources(ByVal Planning As String)

        ' Loads primary resources (SECONDAIRE 0 or null) that are active, in the order
        ' ORDRE_APPARITION then CODE. The existing table is passed back in.
        GlobalFunctions.Ressources = _Pold.GetDataQuery("SELECT * FROM PLANNING_RESSOURCES WHERE PLANNING = '" & Planning.Replace("'", "''") & "' AND ISNULL(SECONDAIRE,0) = 0 AND ISNULL(INACTIF,0) = 0 ORDER BY ORDRE_APPARITION, CODE", "PLANNING_RESSOURCES", False, False, False, GlobalFunctions.Ressources)
        ' An empty result only shows a warning. Loading continues with no resource rows.
        If GlobalFunctions.Ressources.Rows.Count = 0 Then
            Call PolymorpheRévolution.GlobalFunctions.PolyMessage("Attention, vous n'avez aucune ressources sur le planning : " & Planning, "Polymorphe 2.0", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
        ' Same whole-code filter as in ReloadTasks, matched on CODE.
        If Not _Ressources_Filter = "" Then
            Dim Flt As String = ";" & _Ressources_Filter & ";"
            For Each D As DataRow In GlobalFunctions.Ressources.Rows
                If Flt.Contains(";" & D("CODE") & ";") = False Then D.Delete()
            Next
            GlobalFunctions.Ressources.AcceptChanges()
        End If
        ' Secondary resources are loaded separately and are not filtered.
        GlobalFunctions.SecondRessources = _Pold.GetDataQuery("SELECT * FROM PLANNING_RESSOURCES WHERE PLANNING = '" & Planning.Replace("'", "''") & "' AND ISNULL(SECONDAIRE,0) = 1", "PLANNING_RESSOURCES", False, False, False, GlobalFunctions.SecondRessources)


    End Sub
#End Region


    ' ### Fonction qui recale une tâche à la fin de la précedente ###
    Sub TaskToLeft()
        ' Moves the current task's start to the latest FIN among the same resource's tasks that
        ' end before it starts, or to Now when there is none. Only DEBUT is written. The row is
        ' saved, then everything is reloaded from the database.
        If GlobalFunctions.CurrentDr Is Nothing Then Exit Sub
        ' FIN DESC puts the latest earlier end first, so element 0 is the closest predecessor.
        Dim PreviousDrs As DataRow() = GlobalFunctions.Tasks.Select("RESSOURCE = '" & GlobalFunctions.CurrentDr("RESSOURCE") & "' AND FIN < '" & GlobalFunctions.CurrentDr("DEBUT").ToString & "'", "FIN DESC")
        If PreviousDrs.Length > 0 Then
            GlobalFunctions.CurrentDr("DEBUT") = PreviousDrs(0)("FIN")
        Else : GlobalFunctions.CurrentDr("DEBUT") = Now
        End If
        _Pold.SaveDatarow(GlobalFunctions.CurrentDr, False, 0, "")
        RefreshDataAndPosition()
    End Sub

    ' ### Fonction qui recale une tâche à la fin du planning ###
    Sub TaskToRight()
        ' Stretches the current task's end to the start of the nearest later task of the same
        ' resource. If there is no later task nothing is saved, but the reload still runs.
        If GlobalFunctions.CurrentDr Is Nothing Then Exit Sub
        ' Sorted by DEBUT ascending, element 0 is the nearest task that starts after the current
        ' one ends.
        Dim NextDrs As DataRow() = GlobalFunctions.Tasks.Select("RESSOURCE = '" & GlobalFunctions.CurrentDr("RESSOURCE") & "' AND DEBUT > '" & GlobalFunctions.CurrentDr("FIN").ToString & "'", "DEBUT")
        If NextDrs.Length > 0 Then
            GlobalFunctions.CurrentDr("FIN") = NextDrs(0)("DEBUT")
            _Pold.SaveDatarow(GlobalFunctions.CurrentDr, False, 0, "")
            ReloadTask(GlobalFunctions.CurrentDr)
        End If
        RefreshDataAndPosition()
    End Sub

#Region "Actions globales"
    Sub ReloadTask(ByVal Dr As DataRow)
        ' Refetches one task by ID, giving GetDataQuery the table that holds Dr and that table's
        ' name. A task marked NON_PLANIFIEE returns no row. The return value is discarded, and
        ' callers read Dr afterwards; Cmnu_NotInPast_Click reads its FIN.
        _Pold.GetDataQuery("SELECT * FROM PLANNING_TACHES WHERE ID = " & Dr("ID").ToString & " AND ISNULL(NON_PLANIFIEE,0) = 0", Dr.Table.TableName, False, False, False, Dr.Table)
    End Sub

    ' ### Sous procédure de recharge de la mémoire, puis demande de rafraîchissement de la grille et du planning ###
    Sub RefreshDataAndPosition()
        ' Reloads tasks first, then resources. LoadCapacityCharge reloads the resources a second
        ' time after running the capacity procedure for the DTP_CH1..DTP_CH2 range.
        ReloadTasks(_Planning, Nothing) : ReloadRessources(_Planning)
        LoadCapacityCharge(_Planning, "", DTP_CH1.Value, DTP_CH2.Value)
        Rg.Refresh()
        Pl.Refresh()
    End Sub

    ' ### Procédure de repositionnement des tâches ###
    Private Sub RePositioningTasks()
        ' x and w come from DEBUT and FIN through Pl.GetXFromDate, and y from the resource's row
        ' in Rg. Width is at least 3 px so that a very short task stays visible. Height leaves
        ' DepTask above and below: RowHeight 50 and DepTask 5 give 40.
        If GlobalFunctions.Tasks Is Nothing Then Exit Sub
        For Each Dr As DataRow In GlobalFunctions.Tasks.Rows
            Dr("x") = Pl.GetXFromDate(Dr("DEBUT"))
            Dr("y") = Rg.GetyPosition(Dr("RESSOURCE"))
            Dr("w") = Pl.GetXFromDate(Dr("FIN")) - Dr("x")
            If Dr("w") < 3 Then Dr("w") = 3
            Dr("h") = GlobalFunctions.RowHeight - (2 * GlobalFunctions.DepTask)
        Next
        ' Rows whose x is Integer.MaxValue, as returned by Pl.GetXFromDate, are removed. Counting
        ' down keeps the remaining indices valid during RemoveAt.
        For i = GlobalFunctions.Tasks.Rows.Count - 1 To 0 Step -1
            If GlobalFunctions.Tasks(i)("x") = Integer.MaxValue Then GlobalFunctions.Tasks.Rows.RemoveAt(i)
        Next
        Pl.Refresh()

    End Sub

    Private Sub LoadConfigGeneral()
        Dim S As String, X As XmlDocument
        _StopEvt = True
        ' General settings are stored under "Planning_Séquoia_" plus the planning code with its
        ' quotes doubled. An empty value means nothing was saved, and the defaults apply: row
        ' height 50, zoom Journée and a load window of 21 days.
        S = _Pold.GetConfig("Planning_Séquoia_" & _Planning.Replace("'", "''"))
        ' LoadConfigGeneral always resets the load window to start today. Only the window's length
        ' is stored.
        DTP_CH1.Value = Date.Today
        If S = "" Then
            GlobalFunctions.RowHeight = 50
            TS_Zoom.SelectedItem = "Journée"
            DTP_CH2.Value = Date.Today.AddDays(21)
        Else
            X = New XmlDocument
            X.LoadXml(S)
            ' Each child of the root element is matched by name and unknown names are ignored. A
            ' setting missing from the XML keeps its current value.
            For Each Node As XmlNode In X.ChildNodes(0)
                Select Case Node.Name
                    Case "Zoom" : TS_Zoom.SelectedItem = Node.InnerText
                    Case "SP2" : SP2.SplitterDistance = CInt(Node.InnerText)
                    Case "Lissage" : _Lissage = CBool(Node.InnerText) : TSLissage.Image = Img.Images(IIf(_Lissage = True, 0, 1))
                    ' Decal_Charge is the window length in days, which SaveConfigGeneral writes
                    ' with DateDiff. A value of 21 sets DTP_CH2 to today + 21.
                    Case "Decal_Charge" : DTP_CH2.Value = DTP_CH1.Value.AddDays(CInt(Node.InnerText))
                    ' Colours are stored as ARGB integers from Color.ToArgb and converted back by
                    ' GlobalFunctions.GetColor.
                    Case "Color_BackGround" : GlobalFunctions.Color_BackGround = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "Color_EndLimit" : GlobalFunctions.Color_EndLimit = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "Color_HorizontalLine" : GlobalFunctions.Color_HorizontalLine = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "Color_NWPeriod" : GlobalFunctions.Color_NWPeriod = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "Color_StartLimit" : GlobalFunctions.Color_StartLimit = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    ' The timeline colours also paint Pnl_HorCharge and the two labels, as
                    ' TS_Options_Click does.
                    Case "Color_TimLineBackGround" : GlobalFunctions.Color_TimLineBackGround = GlobalFunctions.GetColor(CInt(Node.InnerText)) : Pnl_HorCharge.BackColor = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "Color_TimLineLine" : GlobalFunctions.Color_TimLineLine = GlobalFunctions.GetColor(CInt(Node.InnerText)) : Label5.ForeColor = GlobalFunctions.GetColor(CInt(Node.InnerText)) : Label6.ForeColor = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "Color_VerticalLine" : GlobalFunctions.Color_VerticalLine = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "Color_Alert" : GlobalFunctions.Color_Alert = GlobalFunctions.GetColor(CInt(Node.InnerText))
                    Case "BackInFront" : GlobalFunctions.BackInFront = CBool(Node.InnerText)
                    Case "StopStart" : GlobalFunctions.StopStart = CBool(Node.InnerText)
                    Case "StopEnd" : GlobalFunctions.StopEnd = CBool(Node.InnerText)
                    Case "TpAutoPopDelay" : GlobalFunctions.TpAutoPopDelay = CInt(Node.InnerText)
                    Case "DepTask" : GlobalFunctions.DepTask = CInt(Node.InnerText)
                End Select
            Next
        End If
        ' The separate Planning_Lissage key overrides the XML value. It holds "1" or "0", and VB's
        ' string-to-Boolean conversion reads those as True or False. An empty or unconvertible
        ' value throws, the exception is ignored, and the XML value stays.
        Try : _Lissage = _Pold.GetConfig("Planning_Lissage") : Catch : End Try
        TSLissage.Image = Img.Images(IIf(_Lissage = True, 0, 1))

        _StopEvt = False
    End Sub

    Private Sub LoadConfig()
        Dim S As String, X As XmlDocument
        _StopEvt = True
        ' The per-zoom key adds the zoom item, so each zoom level keeps its own row height, column
        ' width, fonts and the other values that SaveConfig writes. An empty value leaves the
        ' current values unchanged.
        S = _Pold.GetConfig("Planning_Séquoia_" & _Planning.Replace("'", "''") & "_" & TS_Zoom.SelectedItem)
        If S <> "" Then
            X = New XmlDocument
            X.LoadXml(S)
            For Each Node As XmlNode In X.ChildNodes(0)
                Select Case Node.Name
                    Case "RowHeight" : GlobalFunctions.RowHeight = CInt(Node.InnerText)
                    Case "ColumnWidth" : GlobalFunctions.ColumnWidth = CInt(Node.InnerText)
                    Case "Zoom"
                        TS_Zoom.SelectedItem = Node.InnerText
                    Case "SP2" : SP2.SplitterDistance = CInt(Node.InnerText)
                    Case "Lissage" : _Lissage = CBool(Node.InnerText) : TSLissage.Image = Img.Images(IIf(_Lissage = True, 0, 1))
                    Case "Decal_Charge" : DTP_CH2.Value = DTP_CH1.Value.AddDays(CInt(Node.InnerText))
                    ' The alert font is rebuilt from the title font's family and style, so it
                    ' takes the title size here.
                    Case "FTitleTaskSize" : GlobalFunctions.FTitleTask = New Font(GlobalFunctions.FTitleTask.FontFamily, CInt(Node.InnerText), GlobalFunctions.FTitleTask.Style) : GlobalFunctions.FAlertTask = New Font(GlobalFunctions.FTitleTask.FontFamily, CInt(Node.InnerText), GlobalFunctions.FTitleTask.Style)
                    Case "FCommentTaskSize" : GlobalFunctions.FCommentTask = New Font(GlobalFunctions.FCommentTask.FontFamily, CInt(Node.InnerText), GlobalFunctions.FCommentTask.Style)
                    Case "WidthSelectionTask" : GlobalFunctions.WidthSelectionTask = CInt(Node.InnerText)
                    Case "ViewSaturdaySunday" : GlobalFunctions.View_SaturdaySunday = CBool(Node.InnerText)
                    Case "MoveIncrement" : GlobalFunctions.MovePlanningIncrement = CInt(Node.InnerText)
                    Case "HiddenPeriod" : GlobalFunctions.HiddenPeriod = Node.InnerText
                    ' A non-numeric Calage falls back to 0. Drops and new tasks then use
                    ' Pl.GetDateFromX instead of GlobalFunctions.GetCalageDateFromX.
                    Case "Calage"
                        Try : GlobalFunctions.Calage = CInt(Node.InnerText)
                        Catch : GlobalFunctions.Calage = 0
                        End Try
                    Case "RedimForbidden" : GlobalFunctions.RedimForbidden = CBool(Node.InnerText)
                    Case "HorizonMin" : GlobalFunctions.HorizonMin = CInt(Node.InnerText)
                End Select
            Next
        End If
        ' The filter key uses the planning code as it is, matching the key in TS_Filter_Res_Click.
        ' An empty value turns filtering off.
        _Ressources_Filter = _Pold.GetConfig("Planning_Ressources_Filter_" & _Planning)
        _StopEvt = False
    End Sub

    Private Sub SaveConfigGeneral()
        Dim S As String
        ' Nothing is saved while settings are being applied or before a zoom item exists, so a
        ' partial state never overwrites the stored one.
        If _StopEvt = True Then Exit Sub
        If TS_Zoom.SelectedItem Is Nothing Then Exit Sub
        ' The element names must match those read by LoadConfigGeneral. Decal_Charge is stored as
        ' a day count: DTP_CH1 on the 10th and DTP_CH2 on the 31st of the same month give 21.
        S = "<Config>" & _
            "    <Zoom>" & TS_Zoom.SelectedItem & "</Zoom>" & _
            "    <SP2>" & SP2.SplitterDistance.ToString & "</SP2>" & _
            "    <Lissage>" & _Lissage.ToString & "</Lissage>" & _
            "    <Decal_Charge>" & DateDiff(DateInterval.Day, DTP_CH1.Value, DTP_CH2.Value).ToString & "</Decal_Charge>" & _
            "    <Color_BackGround>" & GlobalFunctions.Color_BackGround.ToArgb().ToString & "</Color_BackGround>" & _
            "    <Color_EndLimit>" & GlobalFunctions.Color_EndLimit.ToArgb().ToString & "</Color_EndLimit>" & _
            "    <Color_HorizontalLine>" & GlobalFunctions.Color_HorizontalLine.ToArgb().ToString & "</Color_HorizontalLine>" & _
            "    <Color_NWPeriod>" & GlobalFunctions.Color_NWPeriod.ToArgb().ToString & "</Color_NWPeriod>" & _
            "    <Color_StartLimit>" & GlobalFunctions.Color_StartLimit.ToArgb().ToString & "</Color_StartLimit>" & _
            "    <Color_TimLineBackGround>" & GlobalFunctions.Color_TimLineBackGround.ToArgb().ToString & "</Color_TimLineBackGround>" & _
            "    <Color_TimLineLine>" & GlobalFunctions.Color_TimLineLine.ToArgb().ToString & "</Color_TimLineLine>" & _
            "    <Color_VerticalLine>" & GlobalFunctions.Color_VerticalLine.ToArgb().ToString & "</Color_VerticalLine>" & _
        "    <Color_Alert>" & GlobalFunctions.Color_Alert.ToArgb().ToString & "</Color_Alert>" & _
        "    <BackInFront>" & GlobalFunctions.BackInFront.ToString & "</BackInFront>" & _
        "    <StopStart>" & GlobalFunctions.StopStart.ToString & "</StopStart>" & _
        "    <StopEnd>" & GlobalFunctions.StopEnd.ToString & "</StopEnd>" & _
        "    <TpAutoPopDelay>" & GlobalFunctions.TpAutoPopDelay.ToString & "</TpAutoPopDelay>" & _
        "    <DepTask>" & GlobalFunctions.DepTask.ToString & "</DepTask>" & _
                "</Config>"
        _Pold.SaveConfig("Planning_Séquoia_" & _Planning.Replace("'", "''"), S)
    End Sub

    Private Sub SaveConfig()
        Dim S As String
        ' Written on dispose and after the Params dialog, with no _StopEvt check. The key ends
        ' with the current zoom item, so the values go to that zoom level only.
        S = "<Config>" & _
            "    <RowHeight>" & GlobalFunctions.RowHeight.ToString & "</RowHeight>" & _
            "    <ColumnWidth>" & GlobalFunctions.ColumnWidth.ToString & "</ColumnWidth>" & _
            "    <FTitleTaskSize>" & GlobalFunctions.FTitleTask.Size.ToString & "</FTitleTaskSize>" & _
            "    <FCommentTaskSize>" & GlobalFunctions.FCommentTask.Size.ToString & "</FCommentTaskSize>" & _
            "    <WidthSelectionTask>" & GlobalFunctions.WidthSelectionTask.ToString & "</WidthSelectionTask>" & _
            "    <ViewSaturdaySunday>" & GlobalFunctions.View_SaturdaySunday.ToString & "</ViewSaturdaySunday>" & _
            "    <MoveIncrement>" & GlobalFunctions.MovePlanningIncrement.ToString & "</MoveIncrement>" & _
            "    <HiddenPeriod>" & GlobalFunctions.HiddenPeriod & "</HiddenPeriod>" & _
            "    <Calage>" & GlobalFunctions.Calage.ToString & "</Calage>" & _
            "    <RedimForbidden>" & GlobalFunctions.RedimForbidden.ToString & "</RedimForbidden>" & _
            "    <HorizonMin>" & GlobalFunctions.HorizonMin.ToString & "</HorizonMin>" & _
                "</Config>"
        _Pold.SaveConfig("Planning_Séquoia_" & _Planning.Replace("'", "''") & "_" & TS_Zoom.SelectedItem, S)
    End Sub

#End Region

#Region "Evènement des Polymorphes"
    Sub Polymorphe_CellValidated(ByVal P As PolymorpheRévolution.Polymorphe, ByVal e As PolymorpheRévolution.PolEventValidating)
        ' For the task grid, the current row becomes the loaded task with the validated row's ID,
        ' and that task is then refetched. The two calendar grids need no action.
        Select Case P.Id
            Case GlobalFunctions.Pol_Task
                GlobalFunctions.CurrentDr = GlobalFunctions.Tasks.Select("ID = " & P.CurrentDataRow("ID").ToString)(0)
                ReloadTask(GlobalFunctions.CurrentDr)
            Case GlobalFunctions.Pol_Calendar
            Case GlobalFunctions.Pol_CalendarNW

        End Select
    End Sub

    Sub Polymorphe_AfterDelete(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Dg As PolymorpheRévolution.Polymorphe = CType(sender, PolymorpheRévolution.Polymorphe)
        Select Case Dg.Id
            Case GlobalFunctions.Pol_Calendar
        End Select
    End Sub
#End Region

    ' ### Chargement de la capacité et des charges et des ressources ###
    Sub LoadCapacityCharge(ByVal Planning As String, ByVal Res As String, ByVal StartDate As Date, ByVal EndDate As Date)
        ' IIf evaluates both branches, so If(Res, "") keeps Replace from running on Nothing. An
        ' empty resource passes SQL NULL. Dates are sent as dd/MM/yy.
        _Pold.ExecuteQuery("EXEC Planning_Get_Capacity_Charge '" & Planning.Replace("'", "''") & "','" & StartDate.ToString("dd/MM/yy") & "','" & EndDate.ToString("dd/MM/yy") & "'," & IIf(Res = "", "NULL", "'" & If(Res, "").Replace("'", "''") & "'"), False, 0)
        ' Callers rely on this call to fill GlobalFunctions.Ressources. LoadPlanning clears that
        ' table just before calling here.
        ReloadRessources(Planning)
    End Sub

#Region "Actions directes sur les tâches"
    Sub ShowTaskById(ByVal Id As Integer)
        ' Plane_DragDrop sets ItsaDragDrop. The next call returns without scrolling and clears the
        ' flag, so one request after a drop is ignored.
        If ItsaDragDrop Then
            ItsaDragDrop = False
            Exit Sub
        End If
        Dim DrsTask As DataRow() = GlobalFunctions.Tasks.Select("ID = " & Id.ToString)
        Dim X As Integer, y As Integer
        ' Scrolls so that the task's start and row sit 10 px from the left and top edges. An
        ' unknown ID changes nothing.
        If DrsTask.Length = 1 Then
            GlobalFunctions.CurrentDr = DrsTask(0)

            X = Pl.GetXFromDate(DrsTask(0)("DEBUT"))
            y = Rg.GetyPosition(DrsTask(0)("RESSOURCE"))

            Pl.AutoScrollPosition = New Point(X - 10, y - 10)
            Pl.Refresh()
            TL.Refresh()

        End If
    End Sub

    Sub UpdateTask(ByVal Dr As DataRow, ByVal FieldName As String)
        Dim DrsTask As DataRow() = GlobalFunctions.Tasks.Select("ID = " & Dr("ID").ToString)
        If DrsTask.Length = 1 Then
            ' Setting NON_PLANIFIEE to True empties the task table and reloads it. The reload
            ' leaves the task out because unplanned tasks are filtered. Any other field is copied
            ' onto the loaded row.
            If FieldName = "NON_PLANIFIEE" Then
                If CBool(Dr("NON_PLANIFIEE")) = True Then
                    GlobalFunctions.CurrentDr = Nothing
                    GlobalFunctions.Tasks.Rows.Clear()
                    RefreshDataAndPosition()
                Else
                    DrsTask(0)(FieldName) = Dr(FieldName)
                End If
            Else
                DrsTask(0)(FieldName) = Dr(FieldName)
            End If
        End If
        Pl.Refresh()
    End Sub

    Sub DelTaskByID(ByVal Id As Integer)
        Dim DrsTask As DataRow() = GlobalFunctions.Tasks.Select("ID = " & Id.ToString)
        If DrsTask.Length = 1 Then 'Suppression premet de faire disparaître la tâche
            ' The removal happens in memory only: Delete followed by AcceptChanges takes the row
            ' out of the table, and no database call is made here.
            DrsTask(0).Delete()
            GlobalFunctions.Tasks.AcceptChanges()
        End If
    End Sub

#End Region

    Private Sub InitFixedImage()
        ' Clears Pl.ImgBg and TL.ImgPl. Handlers that change row height, column width or weekend
        ' display call this before repositioning.
        Pl.ImgBg = Nothing : TL.ImgPl = Nothing
    End Sub

#Region "Actions interclasses pour tous"

    Public Sub SetFilter(ByVal Pg As PolyGrid)
        Dim Dr As DataRow
        ' Every task is made inactive first. Each task whose ID appears in a non-new row of the
        ' grid is then made active again, so tasks not listed in the grid stay inactive.
        For Each Dr In GlobalFunctions.Tasks.Rows
            Dr("Inactive") = True
        Next
        For i = 0 To Pg.Dg.Rows.Count - 1

            If Pg.Dg.Rows(i).IsNewRow = False Then
                Dr = CType(Pg.Dg.Rows(i).DataBoundItem, DataRowView).Row
                Dim rws() As DataRow = GlobalFunctions.Tasks.Select("ID = " & Dr("ID").ToString)
                If rws Is Nothing = False Then
                    If rws.Length = 1 Then
                        rws(0)("Inactive") = False
                    End If
                End If
            End If
        Next
        Pl.Refresh()
    End Sub

#End Region

    Private Function GetPointPl(ByVal x As Integer, ByVal y As Integer) As Point
        ' Converts screen coordinates to this control's client coordinates, then subtracts the
        ' width of Rg plus the splitter and the height of TL. Client (400, 120) with Rg.Width 200,
        ' SplitterWidth 4 and TL.Height 60 gives (196, 60).
        Dim P1 As Point = PointToClient(New Point(x, y))

        GetPointPl = New Point(P1.X - Rg.Width - SP2.SplitterWidth, P1.Y - TL.Height)
    End Function

    Private Sub Pl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pl.Click
        ' Only a click with no current task reaches the host.
        If GlobalFunctions.CurrentDr Is Nothing Then RaiseEvent Planning_Click()

    End Sub

    Private Sub Pl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pl.MouseDown
        If GlobalFunctions.CurrentDr Is Nothing Then Exit Sub

        RaiseEvent TaskEvent_MouseDown(CInt(GlobalFunctions.CurrentDr("ID")))
    End Sub

    Private Sub NewPlane_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Pl.DragOver
        ' A read-only planning refuses every drop.
        If Planning_ReadOnly = True Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' Only rows dragged from a grid (DataGridViewOverRide) are accepted. Anything else gets no
        ' effect.
        If e.Data.GetDataPresent(GetType(PolymorpheRévolution.DataGridViewOverRide)) Then
            Select Case _Pols.CurrentPolymorphe.TableMain
                Case "PLANNING_TACHES"
                    ' Tasks can be dropped only if at least one dragged row is unplanned.
                    ' PDragOver keeps the point with the scroll offsets added, and MovingPlane
                    ' receives it back in view coordinates.
                    If TestNonPlanifiee() = True Then
                        e.Effect = DragDropEffects.Copy
                        GlobalFunctions.PDragOver = GetPointPl(e.X + Pl.HorizontalScroll.Value, e.Y + Pl.VerticalScroll.Value)
                        Pl.MovingPlane(GlobalFunctions.PDragOver.X - Pl.HorizontalScroll.Value, GlobalFunctions.PDragOver.Y - Pl.VerticalScroll.Value)
                        Pl.Refresh()
                        TL.Refresh()
                        Rg.Refresh()
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                Case "PLANNING_RESSOURCES"
                    If _Pols.CurrentPolymorphe.DataSource.Columns.Contains("SECONDAIRE") Then
                        If CBool(_Pold.IsNull(_Pols.CurrentDatarow("SECONDAIRE"), False)) = True Then
                            Dim P1 As Point = GetPointPl(e.X, e.Y)
                            For Each Ctl In Pl.Controls
                                If Ctl.GetType Is GetType(Threading.Tasks.Task) Then
                                    If Ctl.Left <= P1.X _
                                    And Ctl.Top <= P1.Y _
                                    And Ctl.Left + Ctl.Width >= P1.X _
                                    And Ctl.Top + Ctl.Height >= P1.Y Then
                                        Ctl.Inactive = False
                                        TDrop = Ctl
                                    Else : Ctl.Inactive = True
                                    End If
                                    Ctl.Refresh()
                                End If
                            Next
                        End If
                    End If
                Case Else : e.Effect = DragDropEffects.None
            End Select
        Else : e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Function TestNonPlanifiee() As Boolean
        ' Returns True at the first dragged cell whose row has NON_PLANIFIEE set. No cells, or no
        ' such row, gives False.
        For Each I As DataGridViewCell In _Pols.CurrentPolymorphe.DragSelectedCells
            If _Pols.CurrentPolymorphe.PgDg.Rows(I.RowIndex).DataBoundItem("NON_PLANIFIEE") Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' One-shot flag shared by Plane_DragDrop and ShowTaskById.
    ''' </summary>
    Dim ItsaDragDrop As Boolean

    Private Sub Plane_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Pl.DragDrop
        Dim DtaGrid As PolymorpheRévolution.DataGridViewOverRide
        DtaGrid = CType(_Pols.CurrentPolymorphe.PgDg, PolymorpheRévolution.DataGridViewOverRide)
        ' Clears the point that DragOver kept.
        GlobalFunctions.PDragOver = Nothing
        If DtaGrid.SelectedCells.Count = 0 Then Exit Sub
        Rg.Refresh()
        TL.Refresh()
        Dim P As Point = GetPointPl(e.X + Pl.HorizontalScroll.Value, e.Y + Pl.VerticalScroll.Value)
        ' With Calage 0, the date is the one at the drop x. Otherwise
        ' GlobalFunctions.GetCalageDateFromX snaps it.
        Dim StartDate As Date = If(GlobalFunctions.Calage = 0, Pl.GetDateFromX(P.X), GlobalFunctions.GetCalageDateFromX(P.X))
        Dim RessourceId As String = Rg.GetRessourceByy(P.Y)
        Dim TblTask As String = If(_Pols.CurrentPolymorphe.TableMain = "PLANNING_TACHES", "PLANNING_TACHES", "PLANNING_RESSOURCES_SECONDAIRES")
        Dim Li As New Collections.ArrayList, SId As String = ""
        Dim C As DataGridViewCell, DField As String
        DField = "ID"
        ' Collects each dragged row's ID once, so cells of the same row do not repeat it. The
        ' cells are read in reverse order. Cells ordered 12, 12, 15, 15 give SId "15;12;", with
        ' each ID followed by ';'.
        For M As Integer = _Pols.CurrentPolymorphe.DragSelectedCells.Count - 1 To 0 Step -1
            C = _Pols.CurrentPolymorphe.DragSelectedCells(M)
            If Li.Contains(DtaGrid.Rows(C.RowIndex).DataBoundItem(DField)) = False Then Li.Add(DtaGrid.Rows(C.RowIndex).DataBoundItem(DField))
        Next

        For Each I In Li
            SId = SId & I.ToString & ";"
        Next
        Select Case TblTask
            Case "PLANNING_TACHES"
                ' The stored procedure receives the ID list, the target resource and the start to
                ' the minute (dd/MM/yy HH:mm). The planning is then reloaded. A drop of secondary
                ' resources does nothing here.
                _Pold.ExecuteQuery("EXEC Planning_InsertTaskNP '" & SId & "','" & If(RessourceId, "").Replace("'", "''") & "','" & StartDate.ToString("dd/MM/yy HH:mm") & "'", False, 0)
                LoadPlanning(_Planning)
            Case "PLANNING_RESSOURCES_SECONDAIRES"

        End Select

        ' Each dragged source row is refreshed in its grid. ItsaDragDrop is left True after the
        ' drop, so the next ShowTaskById call is skipped.
        For Each cellSel As DataGridViewCell In _Pols.CurrentPolymorphe.DragSelectedCells
            If cellSel.OwningRow.DataBoundItem IsNot Nothing Then
                Dim D2 As DataRow = CType(cellSel.OwningRow.DataBoundItem, DataRowView).Row
                ItsaDragDrop = True
                _Pols.CurrentPolymorphe.RefreshRow(D2)
            End If
        Next

        ItsaDragDrop = True

    End Sub

    Dim TDrop As Threading.Tasks.Task
    Private Sub Pl_DraggingCurrentTask() Handles Pl.DraggingCurrentTask
        ' Runs after Pl has moved the current task's x and y. The table is copied onto _GoBack
        ' before the change so that Btn_Undo can restore it.
        GlobalFunctions.PDragOver = Nothing
        Rg.Refresh()
        TL.Refresh()
        _GoBack.Add(GlobalFunctions.Tasks.Copy)
        Btn_Undo.Enabled = True
        ' The new start comes from the row's x, snapped when Calage is not 0. Holding Alt also
        ' moves the task to the resource under its y.
        GlobalFunctions.CurrentDr("DEBUT") = If(GlobalFunctions.Calage = 0, Pl.GetDateFromX(GlobalFunctions.CurrentDr("x")), GlobalFunctions.GetCalageDateFromX(GlobalFunctions.CurrentDr("x")))
        If My.Computer.Keyboard.AltKeyDown Then GlobalFunctions.CurrentDr("RESSOURCE") = Rg.GetRessourceByy(GlobalFunctions.CurrentDr("y"))
        _Pold.SaveDatarow(GlobalFunctions.CurrentDr, False, 0, "")
        RefreshDataAndPosition()
        RaiseEvent TaskEvent_Dragging(CInt(GlobalFunctions.CurrentDr("ID")))
    End Sub
    Private Sub Pl_ResizingCurrentTask() Handles Pl.ResizingCurrentTask
        If GlobalFunctions.CurrentDr Is Nothing Then Exit Sub
        GlobalFunctions.PDragOver = Nothing
        Rg.Refresh()
        TL.Refresh()
        _GoBack.Add(GlobalFunctions.Tasks.Copy)
        Btn_Undo.Enabled = True
        ' The new end comes from the row's right edge, x + w, and the start is unchanged. As with
        ' a drag, the change is saved, reloaded and then announced.
        GlobalFunctions.CurrentDr("FIN") = Pl.GetDateFromX(GlobalFunctions.CurrentDr("x") + GlobalFunctions.CurrentDr("w"))
        _Pold.SaveDatarow(GlobalFunctions.CurrentDr, False, 0, "")
        RefreshDataAndPosition()
        RaiseEvent TaskEvent_Resizing(CInt(GlobalFunctions.CurrentDr("ID")))
    End Sub

    ' ######## Gestion des évènements controle #######
    Private Sub GlobalView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Per-zoom settings are written when the control is disposed. General settings are written
        ' as they change.
        SaveConfig()
    End Sub

    Private Sub DTP_CH2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTP_CH2.Enter
        ' CH2 cannot be picked before CH1. The value-changed handler also pulls CH2 up to CH1 when
        ' CH1 moves past it.
        DTP_CH2.MinDate = DTP_CH1.Value
    End Sub

    Private Sub DTP_CH1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTP_CH1.ValueChanged, DTP_CH2.ValueChanged
        If DTP_CH2.Value < DTP_CH1.Value Then DTP_CH2.Value = DTP_CH1.Value
        ' There are no resources before the first load, so the dates set by LoadConfigGeneral do
        ' not start a capacity run.
        If GlobalFunctions.Ressources Is Nothing Then Exit Sub
        LoadCapacityCharge(_Planning, "", DTP_CH1.Value, DTP_CH2.Value)
        Rg.Refresh()
        SaveConfigGeneral()
    End Sub

    Public Sub All_KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            ' The host forwards keys here. The handlers it calls do not use sender or e, so
            ' Nothing is passed.
            ' Read-only blocks the keys of the menu items that it disables.
            Case Keys.Delete : If Not Planning_ReadOnly Then Call Cmnu_DelTask_Click(Nothing, Nothing)
            ' These handlers get a Nothing sender, so Insert, and Ctrl+V below, place the new task
            ' under the pointer rather than at _MenuPoint.
            Case Keys.Insert : If Not Planning_ReadOnly Then Call Cmnu_AddTask_Click(Nothing, Nothing)
            Case Keys.Right : If e.Control = True And Not Planning_ReadOnly Then Call Cmnu_Right_Click(Nothing, Nothing)
            Case Keys.Left : If e.Control = True And Not Planning_ReadOnly Then Call Cmnu_Left_Click(Nothing, Nothing)
            Case Keys.C : If e.Control = True Then Call Cmnu_Copy_Click(Nothing, Nothing)
            Case Keys.V : If e.Control = True Then Call Cmnu_Paste_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub SP2_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SP2.SplitterMoved
        ' Splitter moves caused by applying config are not saved back.
        If _StopEvt = True Then Exit Sub
        SaveConfigGeneral()
    End Sub

    Private Sub TS_Zoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS_Zoom.SelectedIndexChanged
        Dim Dt As Date
        ' The date at the left edge is read before the zoom changes and scrolled back to
        ' afterwards, so the view stays on the same day. Items not listed here leave Zoom
        ' unchanged.
        Dt = Pl.GetDateFromX(Pl.HorizontalScroll.Value)
        Select Case TS_Zoom.SelectedItem
            Case "Minute" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.Minute
            Case "1/4 Heure" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.QuarterHour
            Case "1/2 Heure" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.HalfHour
            Case "Heure" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.Hour
            Case "1/4 Journée" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.QuarterDay
            Case "1/2 Journée" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.HalfDay
            Case "Journée" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.Day
            Case "Semaine" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.Week
            Case "15 Jours" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.TwoWeek
            Case "Mois" : GlobalFunctions.Zoom = GlobalFunctions.ZoomType.Month
        End Select
        If _StopEvt = False Then SaveConfigGeneral()
        ' RefreshPlanning reloads the per-zoom settings for the new item before reloading the
        ' planning.
        RefreshPlanning()
        GotoDate(Dt)
    End Sub

    Private Sub NUDRowHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Live preview from the Params dialog. sender is late-bound, so its Value is read without
        ' a cast. Cancel in TS_Param_Click puts the earlier height back.
        GlobalFunctions.RowHeight = sender.Value
        InitFixedImage()
        RePositioningTasks()
        Rg.Refresh()
    End Sub

    Private Sub NUD_ColumnWidth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        GlobalFunctions.ColumnWidth = sender.Value
        InitFixedImage()
        If Pl Is Nothing Then Exit Sub
        ' Scroll steps follow the column width: one column for a small step and three for a large
        ' one, for example 40 and 120.
        Pl.HorizontalScroll.SmallChange = GlobalFunctions.ColumnWidth
        Pl.HorizontalScroll.LargeChange = GlobalFunctions.ColumnWidth * 3
        RePositioningTasks()
        TL.Refresh()
    End Sub

    Sub NUD_FontSizeTitle_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The preview rebuilds the font as Bold, while LoadConfig keeps the previous style.
        GlobalFunctions.FTitleTask = New Font(GlobalFunctions.FTitleTask.FontFamily, sender.Value, FontStyle.Bold)
        Pl.Refresh()
    End Sub

    Sub NUD_FontSizeComment_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        GlobalFunctions.FCommentTask = New Font(GlobalFunctions.FCommentTask.FontFamily, sender.Value, FontStyle.Regular)
        Pl.Refresh()
    End Sub

    Sub NUD_PenWidth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        GlobalFunctions.WidthSelectionTask = sender.Value
        Pl.Refresh()
    End Sub

    Sub Ch_ViewSatSun_CheckekChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Changing weekend display changes every x, so the images are cleared and the tasks
        ' repositioned.
        GlobalFunctions.View_SaturdaySunday = sender.Checked
        InitFixedImage()
        RePositioningTasks()
        TL.Refresh()
    End Sub

    Sub Ch_BackInFront_CheckekChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        GlobalFunctions.BackInFront = sender.Checked
        InitFixedImage()
        RePositioningTasks()
        TL.Refresh()
    End Sub

    Private Sub TS_Param_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS_Param.Click
        ' The dialog starts from the current shared values. Six controls get live handlers that
        ' apply changes at once.
        Dim P As New Params
        P.NUD_ColumnWidth.Value = GlobalFunctions.ColumnWidth
        P.NUD_RowHeight.Value = GlobalFunctions.RowHeight
        P.NUD_FontSizeTitle.Value = GlobalFunctions.FTitleTask.Size
        P.NUD_FontSizeComment.Value = GlobalFunctions.FCommentTask.Size
        P.NUD_PenWidth.Value = GlobalFunctions.WidthSelectionTask
        P.Ch_ViewSatSun.Checked = GlobalFunctions.View_SaturdaySunday
        P.NUD_MoveIncrement.Value = GlobalFunctions.MovePlanningIncrement
        P.Txt_HiddenPeriod.Text = GlobalFunctions.HiddenPeriod
        P.NUD_Calage.Value = GlobalFunctions.Calage
        P.Ch_DontRedim.Checked = GlobalFunctions.RedimForbidden
        P.NUD_HorizonMin.Value = GlobalFunctions.HorizonMin

        AddHandler P.NUD_RowHeight.ValueChanged, AddressOf NUDRowHeight_ValueChanged
        AddHandler P.NUD_ColumnWidth.ValueChanged, AddressOf NUD_ColumnWidth_ValueChanged
        AddHandler P.NUD_FontSizeTitle.ValueChanged, AddressOf NUD_FontSizeTitle_ValueChanged
        AddHandler P.NUD_FontSizeComment.ValueChanged, AddressOf NUD_FontSizeComment_ValueChanged
        AddHandler P.NUD_PenWidth.ValueChanged, AddressOf NUD_PenWidth_ValueChanged
        AddHandler P.Ch_ViewSatSun.CheckedChanged, AddressOf Ch_ViewSatSun_CheckekChanged
        Dim RH As Integer, CW As Integer, FT As Font, FC As Font, P1 As Integer
        ' Values that the live handlers may change are kept here so that Cancel can put them back.
        RH = GlobalFunctions.RowHeight : CW = GlobalFunctions.ColumnWidth : FT = GlobalFunctions.FTitleTask : FC = GlobalFunctions.FCommentTask : P1 = GlobalFunctions.WidthSelectionTask
        ' On Cancel, the kept values are restored, the scroll steps and layout are rebuilt from
        ' them, and they are saved.
        If P.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            GlobalFunctions.ColumnWidth = CW : GlobalFunctions.RowHeight = RH : GlobalFunctions.FTitleTask = FT : GlobalFunctions.FCommentTask = FC : GlobalFunctions.WidthSelectionTask = P1
            Pl.HorizontalScroll.SmallChange = GlobalFunctions.ColumnWidth
            Pl.HorizontalScroll.LargeChange = GlobalFunctions.ColumnWidth * 3
            Pl.Refresh()
            SaveConfig()
            InitFixedImage()
            RePositioningTasks()
            TL.Refresh()
            Rg.Refresh()
        Else
            ' On OK, the values that have no live handler are copied now, saved with the rest, and
            ' the planning is reloaded.
            GlobalFunctions.MovePlanningIncrement = Convert.ToInt32(P.NUD_MoveIncrement.Value)
            GlobalFunctions.HiddenPeriod = P.Txt_HiddenPeriod.Text
            GlobalFunctions.Calage = Convert.ToInt32(P.NUD_Calage.Value)
            GlobalFunctions.RedimForbidden = P.Ch_DontRedim.Checked
            GlobalFunctions.HorizonMin = Convert.ToInt32(P.NUD_HorizonMin.Value)
            SaveConfig()
            RefreshPlanning()
        End If
        P.Dispose()
    End Sub

    Private Sub TS_Options_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS_Options.Click
        Dim O As New Options

        ' Only OK applies. Colours, display flags, tooltip delay and DepTask are copied, and the
        ' timeline colours are repainted on Pnl_HorCharge and the labels. They are then saved as
        ' general settings and the planning is reloaded.
        If O.ShowDialog() = Windows.Forms.DialogResult.OK Then
            GlobalFunctions.Color_BackGround = O.Pnl_BackGround.BackColor
            GlobalFunctions.Color_EndLimit = O.Pnl_EndLimit.BackColor
            GlobalFunctions.Color_HorizontalLine = O.Pnl_HorizontalLine.BackColor
            GlobalFunctions.Color_NWPeriod = O.Pnl_NWPeriod.BackColor
            GlobalFunctions.Color_StartLimit = O.Pnl_StartLimit.BackColor
            GlobalFunctions.Color_TimLineBackGround = O.Pnl_TimeLine_BackGround.BackColor
            GlobalFunctions.Color_TimLineLine = O.Pnl_TimeLine_Line.BackColor
            GlobalFunctions.Color_VerticalLine = O.Pnl_VerticalLine.BackColor
            GlobalFunctions.Color_Alert = O.Pnl_Alert.BackColor
            GlobalFunctions.BackInFront = O.Ch_NWPeriodInFront.Checked
            GlobalFunctions.StopStart = O.Ch_StopStart.Checked
            GlobalFunctions.StopEnd = O.Ch_StopEnd.Checked
            GlobalFunctions.TpAutoPopDelay = Convert.ToInt32(O.NUD_TpAutoPopDelay.Value)
            Pnl_HorCharge.BackColor = GlobalFunctions.Color_TimLineBackGround
            Label5.ForeColor = GlobalFunctions.Color_TimLineLine
            Label6.ForeColor = GlobalFunctions.Color_TimLineLine
            GlobalFunctions.DepTask = Convert.ToInt32(O.NUD_DepTask.Value)
            SaveConfigGeneral()
            RefreshPlanning()

        End If
        O.Dispose()
    End Sub

#Region "Recherche"
    Private Sub Ts_LblSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ts_LblSearch.MouseDown
        ' This hit area, 10 pixels from the left edge and in the bottom 20 pixels, is the
        ' "Masquer" box drawn in Ts_LblSearch_Paint. Both must move together.
        ' Mono hands a ToolStripItem's MouseDown the ToolStrip's coordinates, where .NET hands it the item's.
        Dim P As Point = If(Type.GetType("Mono.Runtime") Is Nothing, e.Location, e.Location - CType(Ts_LblSearch.Bounds.Location, Size))
        If P.X <= 10 And P.Y > Ts_LblSearch.Height - 20 Then
            GlobalFunctions.FilterInvisible = Not GlobalFunctions.FilterInvisible
            TS.Refresh()
            Pl.Refresh()
        End If
    End Sub

    Private Sub Ts_LblSearch_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Ts_LblSearch.Paint
        Dim F12 As New Font("Arial", 12), F10 As New Font("Arial", 10)
        e.Graphics.DrawString("Recherche sur", F12, Brushes.Black, New Point(0, 3))
        Dim R As New Rectangle(2, Ts_LblSearch.Height - 18, 10, 10)
        e.Graphics.DrawRectangle(Pens.Black, R)
        ' A cross shows FilterInvisible as on; otherwise the box is filled white. Both fonts are
        ' created and disposed on each paint.
        If GlobalFunctions.FilterInvisible Then
            e.Graphics.DrawLine(Pens.Black, 2, R.Top, R.Width, R.Top + R.Height)
            e.Graphics.DrawLine(Pens.Black, R.Width, R.Top, 2, R.Top + R.Height)
        Else
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(R.Left + 1, R.Top + 1, R.Width - 2, R.Height - 2))
        End If
        e.Graphics.DrawString("Masquer", F10, Brushes.Black, New Point(14, Ts_LblSearch.Height - 22))
        F12.Dispose() : F10.Dispose()
    End Sub

    Private Sub Ts_LblSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ts_LblSearch.SelectedIndexChanged
        If _StopEvt Then Exit Sub
        ' Reruns the search on the newly chosen field.
        Call TS_Search_TextChanged(TS_Search, Nothing)
    End Sub

    Private Sub TS_Search_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TS_Search.TextChanged
        ' Every task is made active first. If there is text, tasks whose chosen field (index 0
        ' DESIGNATION, 1 COMMENTAIRE, 2 ALERTE) lacks it or is null become inactive. For example,
        ' "cloison" on DESIGNATION keeps "Pose cloison" active and hides "Peinture" and rows with
        ' no designation.
        For Each D As DataRow In GlobalFunctions.Tasks.Rows
            D("Inactive") = False
        Next
        If TS_Search.Text <> "" Then
            Dim Rws() As DataRow, WhString As String = "", F As String = ""
            Select Case Ts_LblSearch.SelectedIndex
                Case 0 : WhString = "DESIGNATION"
                Case 1 : WhString = "COMMENTAIRE"
                Case 2 : WhString = "ALERTE"
            End Select
            Rws = GlobalFunctions.Tasks.Select(WhString & " NOT LIKE '%" & TS_Search.Text.Replace("'", "''") & "%' OR " & WhString & " IS NULL")
            For Each D As DataRow In Rws
                D("Inactive") = True
            Next
        End If
        ' Scrolls to the earliest active task. An empty search scrolls to the earliest task
        ' overall.
        Dim Drs As DataRow() = GlobalFunctions.Tasks.Select("ISNULL(Inactive,0) = 0", "DEBUT")
        If Drs.Length > 0 Then GotoDate(Drs(0)("DEBUT"))
        Pl.Refresh()
    End Sub
#End Region

    Private Sub Btn_Undo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Undo.Click

        ' Restores the newest snapshot. Each snapshot row that matches exactly one loaded task is
        ' compared column by column as text, with nulls as empty. Only changed rows are written
        ' back and saved. The snapshot includes x, y, w and h, which are then recomputed.
        If _GoBack.Count = 0 Then Exit Sub
        Dim TblLast As DataTable = _GoBack(_GoBack.Count - 1)
        _GoBack.Remove(TblLast)
        Btn_Undo.Enabled = Not (_GoBack.Count = 0)
        ' Planning_Lissage reads "0" while the rows are saved and is set back to the current flag
        ' afterwards.
        _Pold.SaveConfig("Planning_Lissage", "0")
        For Each Dr As DataRow In TblLast.Rows
            Dim Rws() As DataRow, Ch As Boolean
            Rws = GlobalFunctions.Tasks.Select("ID = " & Dr("ID").ToString)
            Ch = False
            If Rws.Length = 1 Then
                For I = 0 To TblLast.Columns.Count - 1
                    If _Pold.IsNull(Rws(0)(I), "").ToString <> _Pold.IsNull(Dr(I), "").ToString Then
                        Ch = True
                        Rws(0)(I) = Dr(I)
                    End If
                Next
                If Ch = True Then _Pold.SaveDatarow(Rws(0), False, 0, "")
            End If
        Next
        _Pold.SaveConfig("Planning_Lissage", IIf(_Lissage = True, "1", "0"))
        RePositioningTasks()
    End Sub

    Private Sub TSPrevious_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSPrevious.Click
        ' Moves one column left while there is room. At the left end, the window instead shifts 7
        ' days back, spans 3 months and is reloaded. StartDate stays after 01/01/2000, so
        ' LoadPlanning keeps it: a start on the 15th becomes the 8th, with LastDate 3 months
        ' later.
        If Pl.HorizontalScroll.Value >= GlobalFunctions.ColumnWidth Then
            Pl.AutoScrollPosition = New Point(Pl.HorizontalScroll.Value - GlobalFunctions.ColumnWidth, Pl.VerticalScroll.Value)
        Else
            GlobalFunctions.StartDate = GlobalFunctions.StartDate.AddDays(-7)
            GlobalFunctions.LastDate = GlobalFunctions.StartDate.AddMonths(3)
            LoadPlanning(_Planning)
        End If
        Pl.Refresh()
        TL.Refresh()
    End Sub

    Private Sub TSNext_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSNext.Click

        ' Mirror of TSPrevious: moves one column right while at least one column remains,
        ' otherwise shifts the window 7 days forward.
        If Pl.HorizontalScroll.Value < Pl.HorizontalScroll.Maximum - GlobalFunctions.ColumnWidth Then
            Pl.AutoScrollPosition = New Point(Pl.HorizontalScroll.Value + GlobalFunctions.ColumnWidth, Pl.VerticalScroll.Value)
        Else
            GlobalFunctions.StartDate = GlobalFunctions.StartDate.AddDays(7)
            GlobalFunctions.LastDate = GlobalFunctions.StartDate.AddMonths(3)
            LoadPlanning(_Planning)
        End If
        Pl.Refresh()
        TL.Refresh()
    End Sub

    Private Sub TSRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSRefresh.Click
        RefreshPlanning()
    End Sub

    Sub RefreshPlanning()
        ' Reloads the per-zoom settings and sets StartDate to the sentinel, so LoadPlanning
        ' recomputes the window from the server date and HorizonMin.
        If _Planning = "" Or _StopEvt = True Then Exit Sub
        LoadConfig()
        GlobalFunctions.StartDate = CDate("01/01/2000")
        LoadPlanning(_Planning)
    End Sub

    Private Sub TS_GotoDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS_GotoDate.Click
        Dim Calendar As New PolyCalendar
        Calendar.LoadData(_Pold, "Sélectionnez une date de visu du planning", _Pold.GetDate)
        If Calendar.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A date outside the loaded window rebuilds it from the Sunday of that week for
            ' HorizonMin days. DayOfWeek counts from Sunday = 0, so a Wednesday goes back 3 days.
            ' A date inside the window only scrolls.
            If Calendar.SelectedDate < GlobalFunctions.StartDate Or Calendar.SelectedDate > GlobalFunctions.LastDate Then
                GlobalFunctions.StartDate = Calendar.SelectedDate.AddDays(-Calendar.SelectedDate.DayOfWeek)
                GlobalFunctions.LastDate = GlobalFunctions.StartDate.AddDays(GlobalFunctions.HorizonMin)
                LoadPlanning(_Planning)
            Else
                GotoDate(Calendar.SelectedDate)
            End If
        End If
    End Sub

    Sub GotoDate(ByVal D As Date)
        Dim X As Integer
        X = Pl.GetXFromDate(D)
        ' Places the date 10 px from the left edge and keeps the vertical position.
        Pl.AutoScrollPosition = New Point(X - 10, Pl.VerticalScroll.Value)
        Pl.Refresh()
        TL.Refresh()
    End Sub

    Private Sub TS_Later_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS_Later.Click
        ' When switched on, only tasks ending after FIN_AU_PLUS_TARD stay active. A missing latest
        ' end is replaced by a far-future default, so such tasks never count as late. Switching
        ' off makes every task active again.
        GlobalFunctions.Later = Not GlobalFunctions.Later
        For Each D As DataRow In GlobalFunctions.Tasks.Rows
            If GlobalFunctions.Later = True Then
                D("Inactive") = Not D("FIN") > GlobalFunctions.IsNull(D("FIN_AU_PLUS_TARD"), CDate("31/12/2100"))
            Else
                D("Inactive") = False
            End If
        Next
        Pl.Refresh()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent ClosedPlanning()
    End Sub

    Private Sub TSLissage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSLissage.Click
        ' The flag is saved at once under Planning_Lissage, separately from the general XML.
        _Lissage = Not _Lissage
        TSLissage.Image = Img.Images(IIf(_Lissage = True, 0, 1))
        _Pold.SaveConfig("Planning_Lissage", IIf(_Lissage = True, "1", "0"))


    End Sub

    Private Sub Ts_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ts_Print.Click
        ' The scroll values, as AutoScrollPosition takes them (it reads them back negative).
        Dim P As Point = New Point(Pl.HorizontalScroll.Value, Pl.VerticalScroll.Value) : Pl.AutoScrollPosition = New Point(0, 0)
        Dim D1, D2 As Date, Cal As New PolyCalendar
        Cal.SelectedDate = Date.Today : Cal.Text = "Date de début pour l'impression"
        ' Cancelling either date dialog restores the scroll position and stops.
        If Cal.ShowDialog = Windows.Forms.DialogResult.OK Then D1 = Cal.SelectedDate Else Pl.AutoScrollPosition = P : TL.Refresh() : Exit Sub
        Cal.SelectedDate = D1 : Cal.Text = "Date de fin pour l'impression"
        If Cal.ShowDialog = Windows.Forms.DialogResult.OK Then D2 = Cal.SelectedDate Else Pl.AutoScrollPosition = P : TL.Refresh() : Exit Sub
        Dim x1, x2, Wd, hd As Integer, HHead As Integer = 80
        ' x2 is taken at the day after D2 so the end day is printed whole. Example: x1 500, x2
        ' 2100 and Rg.Width 200 give an image 1800 px wide. TL.Height 60 with 10 resources of row
        ' height 50 gives hd 560, plus the 80 px header, 640 px high.
        x1 = Pl.GetXFromDate(D1) : x2 = Pl.GetXFromDate(D2.AddDays(1))
        Wd = x2 - x1
        hd = TL.Height + (GlobalFunctions.Ressources.Rows.Count * GlobalFunctions.RowHeight)

        Dim BMP As New Bitmap((Wd) + Rg.Width, hd + HHead)
        Dim Graph As Graphics = Graphics.FromImage(BMP)
        Graph.FillRectangle(Brushes.White, 0, 0, BMP.Width, HHead)
        Graph.DrawString("Planning " & CurrentPlanning & " du " & D1.ToString("dd/MM/yy") & " au " & D2.ToString("dd/MM/yy"), New Font("Arial", 24), Brushes.Black, 10, 10)
        Graph.DrawString("Edité le " & Now.ToString("dd/MM/yy HH:mm"), New Font("Arial", 12), Brushes.Black, 14, 55)

        Graph.DrawString("Charge Calculée", New Font("Arial", 12, FontStyle.Bold), Brushes.White, 14, HHead + 5)
        Graph.DrawString("du " & DTP_CH1.Value.ToString("dd/MM/yy") & " au " & DTP_CH2.Value.ToString("dd/MM/yy"), New Font("Arial", 12), Brushes.White, 14, HHead + 30)

        ' The TL and Pl images share the offset Rg.Width − x1, so their columns line up. Rg's
        ' image sits at the left, below TL's height.
        Graph.DrawImage(TL.GetImage(x1, x2), Rg.Width - x1, 0 + HHead)
        Graph.DrawImage(Rg.GetImage, 0, TL.Height + HHead)
        Graph.DrawImage(Pl.GetImage(x1, x2), Rg.Width - x1, TL.Height + HHead)
        ' The JPEG is written to the application folder under a fixed name, replacing any earlier
        ' print, and then opened with FollowHyperLink.
        Dim AdrImg As String = IO.Path.Combine(Application.StartupPath, "Planning.jpg")
        BMP.Save(AdrImg, Imaging.ImageFormat.Jpeg)
        Graph.Dispose() : BMP.Dispose()
        Pl.AutoScrollPosition = P : TL.Refresh()
        Call PolymorpheRévolution.GlobalFunctions.FollowHyperLink(AdrImg)
    End Sub

    Private Sub TS_Filter_Res_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TS_Filter_Res.Click
        ' Offers the planning's active primary resources as "CODE - DESIGNATION", in display
        ' order.
        GlobalFunctions.RessourcesFilter = _Pold.GetDataQuery("SELECT CODE, CODE + ' - ' + DESIGNATION DESIGNATION FROM PLANNING_RESSOURCES WHERE PLANNING = '" & _Planning.Replace("'", "''") _
                                                                & "' " & " AND ISNULL(SECONDAIRE,0) = 0 AND ISNULL(INACTIF,0) = 0" & " ORDER BY ORDRE_APPARITION, CODE")

        Dim RFilter As New Ressources_Filter
        RFilter.LB.DataSource = GlobalFunctions.RessourcesFilter
        RFilter.LB.DisplayMember = "DESIGNATION"
        RFilter.LB.ValueMember = "CODE"

        If RFilter.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' On OK, the selected codes are joined with ';' and the trailing separator is cut, so
            ' A1 and B2 give "A1;B2". Selecting none saves an empty filter, which shows all
            ' resources. LoadPlanning then reapplies the filter to resources and tasks.
            _Ressources_Filter = ""
            For Each Dr As DataRowView In RFilter.LB.SelectedItems
                _Ressources_Filter += Dr("CODE") & ";"
            Next
            If Not _Ressources_Filter = "" Then _Ressources_Filter = _Ressources_Filter.Substring(0, _Ressources_Filter.Length - 1)
            _Pold.SaveConfig("Planning_Ressources_Filter_" & _Planning, _Ressources_Filter)
            LoadPlanning(_Planning)
        End If
        RFilter.Dispose()
    End Sub

#Region "Menu contextuel"
    ''' <summary>The plane point under the pointer when the context menu opened.</summary>
    Dim _MenuPoint As Point

    Private Sub CMnu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMnu.Opening
        ' Stores the pointer position in Pl's client coordinates when the menu opens, so Add and
        ' Paste use where the menu was opened, not where the item was clicked.
        _MenuPoint = Pl.PointToClient(Cursor.Position)
        ' Task items need a current task, and gluing also needs that task to have an
        ' ID_TACHE_DECOUPE. Paste needs a copied row. Read-only then disables the editing items,
        ' whatever was set above.
        If GlobalFunctions.CurrentDr Is Nothing Then
            Cmnu_Copy.Enabled = False : Cmnu_CutTask.Enabled = False : Cmnu_DelTask.Enabled = False
            Cmnu_Left.Enabled = False : Cmnu_Right.Enabled = False : Cmnu_ScotchTask.Enabled = False
        Else
            Cmnu_Copy.Enabled = True : Cmnu_CutTask.Enabled = True : Cmnu_DelTask.Enabled = True
            Cmnu_Left.Enabled = True : Cmnu_Right.Enabled = True
            If IsDBNull(GlobalFunctions.CurrentDr("ID_TACHE_DECOUPE")) Then
                Cmnu_ScotchTask.Enabled = False
            Else : Cmnu_ScotchTask.Enabled = True
            End If
        End If
        Cmnu_Paste.Enabled = IIf(GlobalFunctions.DrInCopy Is Nothing, False, True)
        If Planning_ReadOnly Then
            Cmnu_CutTask.Enabled = False
            Cmnu_DelTask.Enabled = False
            Cmnu_Property.Enabled = False
            Cmnu_ScotchTask.Enabled = False
            Cmnu_Left.Enabled = False
            Cmnu_Right.Enabled = False
            Cmnu_AddTask.Enabled = False
            Cmnu_NotInPast.Enabled = False
        End If
    End Sub

    Private Sub Cmnu_AddTask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_AddTask.Click
        If GlobalFunctions.Tasks Is Nothing Then Exit Sub
        ' Tasks.Clone copies the columns without the rows, so the new row and its table are
        ' separate from the loaded tasks. The title is the menu text and DUREE is MZoom. A Nothing
        ' sender, as from All_KeyDown, places the task under the pointer.
        Dim Dr As DataRow = GlobalFunctions.Tasks.Clone.NewRow
        Dr("DESIGNATION") = Cmnu_AddTask.Text
        Dr("DUREE") = GlobalFunctions.MZoom
        PlaceNewTask(Dr, sender IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Saves a new task on the row and at the date under the point where the menu was opened (under the
    ''' pointer for a key), snapped as a drop is, then shows it.
    ''' </summary>
    Private Sub PlaceNewTask(ByVal Dr As DataRow, ByVal FromMenu As Boolean)
        Dim P As Point = If(FromMenu, _MenuPoint, Pl.PointToClient(Cursor.Position))
        ' The scroll offsets turn the client point into content coordinates for both lookups. With
        ' no resource at that point, nothing is saved.
        P.Offset(Pl.HorizontalScroll.Value, Pl.VerticalScroll.Value)
        Dim RessourceId As String = Rg.GetRessourceByy(P.Y)
        If RessourceId Is Nothing Then Exit Sub
        ' ID starts at 0. ShowTaskById reads Dr("ID") after the save, so it finds the task only if
        ' SaveDatarow wrote the new ID back. It also does nothing while ItsaDragDrop is still set.
        Dr("ID") = 0
        Dr("PLANNING") = _Planning
        Dr("RESSOURCE") = RessourceId
        Dr("DEBUT") = If(GlobalFunctions.Calage = 0, Pl.GetDateFromX(P.X), GlobalFunctions.GetCalageDateFromX(P.X))
        Dr("NON_PLANIFIEE") = 0
        ' The row is added to the cloned table only. The loaded tasks get it from the reload.
        Dr.Table.Rows.Add(Dr)
        _Pold.SaveDatarow(Dr, False, 0, "")
        RefreshDataAndPosition()
        ShowTaskById(CInt(Dr("ID")))
    End Sub

    Private Sub Cmnu_DelTask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_DelTask.Click
        If GlobalFunctions.CurrentDr Is Nothing Then Exit Sub
        If PolymorpheRévolution.GlobalFunctions.PolyMessage("Etes-vous certains de vouloir supprimer la tâche " & GlobalFunctions.CurrentDr("DESIGNATION"), "Polymorphe 2.0", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            'Suppression non définitive accrochée au champs NON_PLANIFIEE
            GlobalFunctions.CurrentDr("NON_PLANIFIEE") = 1
            _Pold.SaveDatarow(GlobalFunctions.CurrentDr, False, 0, "")
            ' Raised while CurrentDr still holds the row. DelTaskByID then removes it from memory
            ' only.
            RaiseEvent TaskEvent_Deleted(CInt(GlobalFunctions.CurrentDr("ID")))
            DelTaskByID(CInt(GlobalFunctions.CurrentDr("ID")))
        End If
        ' Cleared whether or not the deletion was confirmed.
        GlobalFunctions.CurrentDr = Nothing
        Pl.Refresh()
    End Sub
    Private Sub Cmnu_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_Copy.Click
        ' Keeps a reference to the row, not a copy, so Paste reads its values at paste time.
        GlobalFunctions.DrInCopy = GlobalFunctions.CurrentDr
    End Sub
    Private Sub Cmnu_Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_Paste.Click
        If GlobalFunctions.DrInCopy Is Nothing Or GlobalFunctions.Tasks Is Nothing Then Exit Sub
        ' A copy of the copied task's own fields, with a new ID and no cut parent.
        Dim Dr As DataRow = GlobalFunctions.Tasks.Clone.NewRow
        ' Clone keeps the column order, so ItemArray copies the row field by field. PlaceNewTask
        ' then replaces ID, planning, resource, start and NON_PLANIFIEE.
        Dr.ItemArray = GlobalFunctions.DrInCopy.ItemArray
        Dr("ID_TACHE_DECOUPE") = DBNull.Value
        PlaceNewTask(Dr, sender IsNot Nothing)
    End Sub

    Private Sub Cmnu_CutTask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_CutTask.Click
        If GlobalFunctions.CurrentDr Is Nothing Then Exit Sub
        ' The stored procedure performs the cut; the view only reloads.
        _Pold.ExecuteQuery("EXEC Planning_TaskCut " & GlobalFunctions.CurrentDr("ID").ToString, False, 0)
        RefreshDataAndPosition()

    End Sub

    Private Sub Cmnu_ScotchTask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_ScotchTask.Click
        If GlobalFunctions.CurrentDr Is Nothing Then Exit Sub
        ' The parent is the loaded task whose ID equals this task's ID_TACHE_DECOUPE, with null
        ' read as 0. The parent's duration absorbs this part's, for example 120 + 60 = 180. The
        ' part is deleted and its deletion saved, then the parent is saved and everything
        ' reloaded. If no parent is loaded, nothing changes.
        Dim Drs() As DataRow = GlobalFunctions.Tasks.Select("ID = " & GlobalFunctions.IsNull(GlobalFunctions.CurrentDr("ID_TACHE_DECOUPE"), 0).ToString)
        If Drs.Length > 0 Then
            Drs(0)("DUREE") += GlobalFunctions.CurrentDr("DUREE")
            GlobalFunctions.CurrentDr.Delete()
            _Pold.SaveDatarow(GlobalFunctions.CurrentDr, False, 0, "")
            _Pold.SaveDatarow(Drs(0), False, 0, "")
            GlobalFunctions.CurrentDr = Nothing
            RefreshDataAndPosition()
        End If
    End Sub

    Private Sub Cmnu_Left_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_Left.Click
        TaskToLeft()
    End Sub

    Private Sub Cmnu_Right_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_Right.Click
        TaskToRight()
    End Sub

    Private Sub Cmnu_NotInPast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_NotInPast.Click
        If MessageBox.Show("Etes vous certains de vouloir recaler l'ensemble des tâches à aujourd'hui ?", GlobalFunctions.TitleMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim RSt As String = ""
            Dim D As Date
            ' Walks unlocked tasks by resource, then by start. The cursor D restarts at Now for
            ' each resource. A task starting before D moves to D, is saved and refetched to read
            ' its new FIN, and D becomes that FIN. Example: task A started yesterday and task B
            ' starts in one hour. A moves to now and ends in two hours, so B moves to two hours
            ' from now. Tasks already after D stay and leave D unchanged.
            For Each D1 As DataRow In GlobalFunctions.Tasks.Select("ISNULL(VERROUILLER,0) = 0", "RESSOURCE, DEBUT")
                If RSt <> D1("RESSOURCE") Then RSt = D1("RESSOURCE") : D = Now
                If D1("DEBUT") < D Then
                    D1("DEBUT") = D
                    _Pold.SaveDatarow(D1, False, 0, "")
                    ReloadTask(D1)
                    D = D1("FIN")
                End If
            Next
            LoadCapacityCharge(_Planning, "", DTP_CH1.Value, DTP_CH2.Value)
        End If
        ' Positions are recomputed even when the user answers No.
        RePositioningTasks()
    End Sub

    Private Sub Cmnu_Property_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmnu_Property.Click
        ' Reloads the settings and the planning from the database.
        RefreshPlanning()
    End Sub

#End Region

End Class
