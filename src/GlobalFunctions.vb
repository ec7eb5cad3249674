' Holds the planning screens' shared state as module-level fields: data tables, connection
' details, zoom and start date, and display settings, colours and fonts. Setting Zoom fills MZoom,
' DZoom and FZoom, and the StartDate setter snaps its value according to the current Zoom, so Zoom
' should be set first. The helper functions compute non-working minutes from Calendar, count
' minutes covered by HiddenPeriod, map load ratios and stored values to colours, turn a pixel
' position from Pl into a snapped date, and format minutes as hours. Option Compare Text makes
' string comparisons here, such as HiddenPeriod = "", case-insensitive.
Option Compare Text

Module GlobalFunctions
    Public CurrentDr As DataRow
	Public DtConfig As DataTable
	Public User As String
	Public ConnectionString As String
	''' <summary>
	''' Backing field for Zoom; assign through the property so MZoom, DZoom and FZoom stay
	''' consistent with it.
	''' </summary>
	Private _Zoom As ZoomType
	Public MZoom As Integer
	Public DZoom As Integer
	Public FZoom As String
	Private _StartDate As Date
    Public LastDate As Date

    Public DrInCopy As DataRow
	Public PDragOver As Point

    Public Ressources As DataTable
    Public SecondRessources As DataTable
    Public Tasks As DataTable
	''' <summary>
	''' GetNonWorking reads RESSOURCE, DEBUT and FIN from these rows; a RESSOURCE of '*' applies to
	''' every resource.
	''' </summary>
	Public Calendar As DataTable
	Public LinkTasks As DataTable
	Public LinkTasksRessources As DataTable
	Public BaseCalendar As DataTable
	Public RessourcesFilter As DataTable

    Friend WithEvents Pl As NewPlane
    Friend WithEvents Tl As TimeLine
    Friend WithEvents Rg As RessourceGrid
    Friend WithEvents Gv As GlobalView

    Public Const Pol_Task As String = "PLANNING_TACHES_INDIVIDUELLES"
    Public Const Pol_Task_Title As String = "Propriété de la tâche"
    Public Const Pol_Task_NP As String = "PLANNING_TACHES"
    Public Const Pol_Task_NP_Title As String = "Tâches non planifiées"

    Public Const Pol_Calendar As String = "PLANNING_CALENDRIERS"
    Public Const Pol_Calendar_Title As String = "Gestion des Calendriers"
    Public Const Pol_CalendarNW = "PLANNING_PERIODES_NON_TRAVAILLEES"
    Public Const Pol_CalendarNW_Title As String = "Périodes non travaillées"

    Public Const Pol_Ressource As String = "PLANNING_RESSOURCES"
    Public Const Pol_Ressource_Title As String = "Gestion des Ressources"

    Public Const Pol_SecondRessource As String = "PLANNING_RESSOURCES_SECONDAIRES"
    Public Const Pol_SecondRessource_Title As String = "Gestion des Ressources Secondaires"

#Region "Variables"
    Public HorizonMin As Integer = 2
    Public Degrad As Boolean = False
    Public RowHeight As Integer = 50
    Public FilterInvisible As Boolean = False
    Public ColumnWidth As Integer = 50
    Public DepTask As Integer = 5
    Public SelectionForeColor As Color = Color.Red
    Public SelectionBackColor As Color = Color.LightCoral
    Public WidthSelectionTask As Integer = 2
    Public WidthLink As Integer = 5
    Public DeportLink As Integer = 10
    Public BackColorLink As Color = Color.SteelBlue
    Public AvctColor As Color = Color.YellowGreen
    Public Graph As Boolean = False
    Public Later As Boolean = False
    Public Planning_ReadOnly As Boolean = False
    Public View_SaturdaySunday As Boolean = True
    Public MovePlanningIncrement As Integer = 20
    ''' <summary>
    ''' Semicolon-separated "start-end" time ranges parsed by GetHiddenMinutes; empty means nothing
    ''' is hidden.
    ''' </summary>
    Public HiddenPeriod As String = ""
    ''' <summary>
    ''' Minute step used by GetCalageDateFromX; it must be positive before that function is called.
    ''' </summary>
    Public Calage As Integer = 0
    Public RedimForbidden = False
    Public BackInFront As Boolean = False
    Public StopStart As Boolean = False
    Public StopEnd As Boolean = False
    Public TpAutoPopDelay As Integer = 5000
#End Region

#Region "Couleur/Font"
	Public FLine1 As New Font("Arial", 12)
	Public FLine2 As New Font("Arial", 10)
	Public FRessource As New Font("Arial", 12, FontStyle.Bold)
	Public FCompteur As New Font("Arial", 10)
	Public FAttention As New Font("Arial", 32, FontStyle.Bold)
	Public FTitleTask As New Font("Arial", 12, FontStyle.Bold)
	Public FCommentTask As New Font("Arial", 10)
    Public FAlertTask As New Font("Arial", 12, FontStyle.Bold)

    Public Color_VerticalLine As Color = Color.DeepSkyBlue
    Public Color_HorizontalLine As Color = Color.Red
    Public Color_BackGround As Color = Color.White
    Public Color_NWPeriod As Color = Color.BlanchedAlmond
    Public Color_TimLineBackGround As Color = Color.Black
    Public Color_TimLineLine As Color = Color.White
    Public Color_StartLimit As Color = Color.Orange
    Public Color_EndLimit As Color = Color.Green
    Public Color_Alert As Color = Color.Red
    Public TitleMessage As String = "Séquoia - Planning"
#End Region

    'ZoomType -> Toute valeur existante dans cette énum doit être présente dans la propriété Zoom !!!
    Public Enum ZoomType
        Minute = 0
        QuarterHour = 1
        HalfHour = 2
        Hour = 3
        QuarterDay = 4
        HalfDay = 5
        Day = 6
        Week = 7
        TwoWeek = 8
        Month = 9
    End Enum

    ''' <summary>
    ''' Returns ReplaceBy when Source is DBNull or Nothing, otherwise Source unchanged; parameters
    ''' and result are late-bound Objects.
    ''' </summary>
    Function IsNull(Source, ReplaceBy)
		If Source Is System.DBNull.Value Then Return ReplaceBy
		If Source Is Nothing Then Return ReplaceBy
		Return Source
    End Function

    ''' <summary>
    ''' Sums the minutes of each Calendar row for this resource or '*' that overlaps the range, with
    ''' each row clipped to the range. Example: row 12:00–14:00 and range 13:00–18:00 give DSD 13:00
    ''' and DED 14:00, adding 60.
    ''' </summary>
    Function GetNonWorking(ByVal RessourceID As String, ByVal StartDate As Date, ByVal EndDate As Date) As Integer
        Dim Result As Integer
        Dim DSD As Date, DED As Date

        ' Single quotes in the id are doubled to keep the filter expression valid; the strict <
        ' and > exclude rows that only touch an edge of the range.
        For Each dr As DataRow In Calendar.Select("(RESSOURCE = '" & Replace(RessourceID, "'", "''") & "' OR RESSOURCE = '*') AND DEBUT < '" & EndDate & "' AND FIN > '" & StartDate & "'")
            'Gere Debut de période travaillé
            If dr("DEBUT") <= StartDate Then
                DSD = StartDate
            Else
                DSD = dr("DEBUT")
            End If

            'Gere Fin de période travaillé
            If dr("FIN") < EndDate Then
                DED = CDate(dr("FIN"))
            Else
                DED = EndDate
            End If
            Result += DateDiff(DateInterval.Minute, DSD, DED)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Counts the minutes of each HiddenPeriod range that lies entirely inside SD to SD plus
    ''' AddMinutes; a range only partly inside adds nothing.
    ''' </summary>
    Function GetHiddenMinutes(ByVal SD As Date, ByVal AddMinutes As Integer) As Integer
        If HiddenPeriod = "" Then Return 0
        Dim ED As Date = SD.AddMinutes(AddMinutes)

        Dim result As Integer
        Dim DSD As Date, DED As Date

        For Each h As String In HiddenPeriod.Split(";")
            ' The range start is always placed on SD's day.
            DSD = CDate(SD.ToString("dd/MM/yy") & " " & h.Split("-")(0))
            Dim tempDate As Date = SD.AddDays(1)
            'Gestion de passage au jour suivant
            If tempDate.Day = ED.Day Then
                tempDate = ED.AddDays(-1)
                ' An end of "00:00" means midnight closing the day, so one day is added.
                tempDate = tempDate.AddDays(If(h.Split("-")(1) = "00:00", 1, 0))
                DED = CDate(tempDate.ToString("dd/MM/yy") & " " & h.Split("-")(1))
            Else
                ' Otherwise the end goes on ED's day. If SD and ED are both day 5, "22:00-00:00"
                ' ends day 6 at 00:00, after ED, and adds nothing.
                tempDate = ED.AddDays(If(h.Split("-")(1) = "00:00", 1, 0))
                DED = CDate(tempDate.ToString("dd/MM/yy") & " " & h.Split("-")(1))
            End If
            If DSD >= SD And DED <= ED Then result += DateDiff(DateInterval.Minute, DSD, DED)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Percent is a ratio: below 0.8 is green, 0.8 up to 0.9 is orange, above 0.9 is red. Exactly
    ''' 0.9 matches no branch and returns the default Color.
    ''' </summary>
    Function GetChgColor(ByVal Percent As Single) As Color
        Dim C As Color
        If Percent < 0.8 Then C = Color.Green
        If Percent >= 0.8 And Percent < 0.9 Then C = Color.Orange
        If Percent > 0.9 Then C = Color.Red
        Return C
    End Function

    ''' <summary>
    ''' Uses the same thresholds as GetChgColor but with blue shades, and exactly 0.9 likewise
    ''' returns the default Color.
    ''' </summary>
    Function GetCapColor(ByVal Percent As Single) As Color
        Dim C As Color
        If Percent < 0.8 Then C = Color.LightBlue
        If Percent >= 0.8 And Percent < 0.9 Then C = Color.DeepSkyBlue
        If Percent > 0.9 Then C = Color.Blue
        Return C
    End Function

    ''' <summary>
    ''' DBNull gives gray; a numeric value is taken as a packed ARGB integer; anything else is
    ''' looked up as a colour name.
    ''' </summary>
    Function GetColor(ByVal Colorname) As Color
        If IsDBNull(Colorname) Then Return Color.Gray
        If IsNumeric(Colorname) Then
            Return Color.FromArgb(CInt(Colorname))
        Else
            Return Color.FromName(Colorname)
        End If
    End Function

    ''' <summary>
    ''' Takes the date under pixel x from Pl and rounds its minutes since midnight to the nearest
    ''' multiple of Calage. Example: Calage 15 at 10:07 gives 607/15 = 40.47, rounded to 40, which
    ''' is 10:00. At 23:55 it gives 96 × 15 = 1440, which is midnight of the next day.
    ''' </summary>
    Function GetCalageDateFromX(ByVal x As Integer) As Date
        Dim D As Date = Pl.GetDateFromX(x)
        Dim i As Integer = D.Hour * 60 + D.Minute
        ' Math.Round rounds halves to even, so Calage 10 at 10:05 gives 60.5, rounded to 60, which
        ' is 10:00.
        Dim Calaged As Integer = Math.Round(i / Calage, 0) * Calage
        Return D.Date.AddMinutes(Calaged)
    End Function

    Public Property Zoom As ZoomType
        Get
            Return _Zoom
        End Get
        Set(ByVal value As ZoomType)
            _Zoom = value
            ' Each level sets a minute count, a second count and a header format. Example: Day
            ' gives 1440, 7 and "ddd dd/MM"; Month counts as 30 days.
            Select Case value
                Case ZoomType.Minute
                    MZoom = 1
                    DZoom = 10
                    FZoom = "dd/MM HH:00"
                Case ZoomType.QuarterHour
                    MZoom = 15
                    DZoom = 4
                    FZoom = "dd/MM HH:00"
                Case ZoomType.HalfHour
                    MZoom = 30
                    DZoom = 2
                    FZoom = "dd/MM HH:00"
                Case ZoomType.Hour
                    MZoom = 60
                    DZoom = 24
                    FZoom = "dddd dd MMM yyyy"
                Case ZoomType.QuarterDay
                    MZoom = 6 * 60
                    DZoom = 4
                    FZoom = "ddd dd/MM"
                Case ZoomType.HalfDay
                    MZoom = 12 * 60
                    DZoom = 2
                    FZoom = "ddd dd/MM"
                Case ZoomType.Day
                    MZoom = 24 * 60
                    DZoom = 7
                    FZoom = "ddd dd/MM"
                Case ZoomType.Week
                    MZoom = 7 * 24 * 60
                    DZoom = 1
                    FZoom = "dd/MM"
                Case ZoomType.TwoWeek
                    MZoom = 14 * 24 * 60
                    DZoom = 1
                    FZoom = "dd/MM"
                Case ZoomType.Month
                    MZoom = 30 * 24 * 60
                    DZoom = 1
                    FZoom = "MMM yyyy"
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Values later than Now are clamped to Now, then snapped by the current Zoom; changing Zoom
    ''' afterwards does not re-snap.
    ''' </summary>
    Public Property StartDate As Date
        Get
            Return _StartDate
        End Get
        Set(ByVal value As Date)
            If value > Now Then value = Now
            Select Case Zoom
                Case ZoomType.Minute, ZoomType.QuarterHour, ZoomType.HalfHour, ZoomType.Hour, ZoomType.QuarterDay, ZoomType.HalfDay
                    ' Drops the time of day by formatting to dd/MM/yy and parsing back with CDate.
                    _StartDate = CDate(value.ToString("dd/MM/yy"))
                Case ZoomType.Day, ZoomType.Week
                    ' (DayOfWeek + 6) Mod 7 counts days since Monday. Example: Wednesday gives (3
                    ' + 6) Mod 7 = 2, so the date moves back two days.
                    _StartDate = CDate(value.ToString("dd/MM/yy")).AddDays(-((CInt(value.DayOfWeek) + 6) Mod 7))
                Case ZoomType.TwoWeek, ZoomType.Month
                    ' Moves back to the first day of the month.
                    _StartDate = CDate(value.ToString("dd/MM/yy")).AddDays(-value.Day + 1)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Integer division gives whole hours, and the fractional hours times 60 give the minutes,
    ''' padded to two digits. Example: 135 gives 2, then 2.25 − 2 = 0.25, times 60 is 15, so "2h15".
    ''' </summary>
    Function MinuteToHour(ByVal Minute As Integer) As String
        Dim h As Decimal = Minute \ 60
        Dim m As Decimal = Minute / 60
        Return h.ToString + "h" + Right("00" + System.Convert.ToInt32((m - h) * 60).ToString(), 2)
    End Function
End Module
