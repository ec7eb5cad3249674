Public Class Print

    Private _Pl As Planning.NewPlane
    Private _Rg As Planning.RessourceGrid
    Private _Tl As Planning.TimeLine

    Public Sub New(ByVal Pl As Planning.NewPlane, Rg As Planning.RessourceGrid, Tl As Planning.TimeLine)
        InitializeComponent()
        _Pl = Pl
        _Rg = Rg
        _Tl = Tl

        ' Mono throws when the named printer is not installed (.NET leaves the settings invalid); the
        ' preview renders all the same.
        Try : Me.Pd.PrinterSettings.PrinterName = "TOSHIBA e-STUDIO2820C-05376997"
        Catch ex As NullReferenceException
        End Try
        Me.Pd.PrinterSettings.DefaultPageSettings.Landscape = True
        ' Margins are in hundredths of an inch; with OriginAtMargins set on Pd, the coordinates
        ' drawn below start at this margin corner.
        Me.Pd.PrinterSettings.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(20, 20, 20, 20)
        Me.Pd.PrinterSettings.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("A3", 0, 0)

    End Sub

    Private Sub Pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Pd.PrintPage

        Dim Titre As String = "Planning du " + Planning.GlobalFunctions.StartDate.ToString("dd/MM/yy") + " au " + Planning.GlobalFunctions.LastDate.ToString("dd/MM/yy")
        e.Graphics.DrawString(Titre, New Font("Arial", 14), Brushes.Black, New Point(0, 0))
        e.Graphics.FillRectangle(Brushes.Black, New Rectangle(0, 10, GlobalFunctions.Tl.Bounds.Width, GlobalFunctions.Tl.Bounds.Height))
        ' The image starts at y 30 so it sits below the title drawn at the top.
        e.Graphics.DrawImage(GlobalFunctions.Tl.ImgPl, New Point(0, 30))

    End Sub

End Class
