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
        ' The document's own page settings: PrinterSettings.DefaultPageSettings hands a new copy each time.
        Me.Pd.DefaultPageSettings.Landscape = True
        ' Margins are in hundredths of an inch; with OriginAtMargins set on Pd, the coordinates
        ' drawn below start at this margin corner.
        Me.Pd.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(20, 20, 20, 20)
        ' A3 is 297 x 420 mm, in hundredths of an inch.
        Me.Pd.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("A3", 1169, 1654)

    End Sub

    Private Sub Pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Pd.PrintPage

        Dim Titre As String = "Planning du " + Planning.GlobalFunctions.StartDate.ToString("dd/MM/yy") + " au " + Planning.GlobalFunctions.LastDate.ToString("dd/MM/yy")
        Dim F As New Font("Arial", 14)
        e.Graphics.DrawString(Titre, F, Brushes.Black, New Point(0, 0))
        F.Dispose()
        ' The background and the image start at y 30 so they sit below the title drawn at the top.
        e.Graphics.FillRectangle(Brushes.Black, New Rectangle(0, 30, GlobalFunctions.Tl.Bounds.Width, GlobalFunctions.Tl.Bounds.Height))
        e.Graphics.DrawImage(GlobalFunctions.Tl.ImgPl, New Point(0, 30))

    End Sub

End Class
