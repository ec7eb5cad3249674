' Draws a vertical list of resource rows from the Ressources table, one RowHeight band per row,
' and converts between y positions and row CODE values. Paint goes through DrawImage, which shifts
' every row up by Pl's vertical scroll value. GetImage reuses DrawImage with that shift cancelled
' to render the whole list. Option Compare Text makes every String = test here case-insensitive,
' including the CODE matches.
Option Compare Text
Imports System.Drawing.Drawing2D
Public Class RessourceGrid
    Inherits Panel

    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
    Public Function GetRessourceByy(ByVal y As Integer) As String
        If y < 0 Then y = 0
        ' Maps y to a row index by flooring y / RowHeight, so RowHeight 40 and y 95 give row 2. An
        ' index past the last row throws inside the Try, and the function then returns Nothing.
        Dim Gy As Integer = Math.Floor(y / RowHeight)
        Try
            Return Ressources.Rows(Gy).Item("CODE")
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the top of the first row whose CODE matches, plus DepTask, or -1 when no row
    ''' matches. lt grows by one RowHeight for each row skipped.
    ''' </summary>
    Public Function GetyPosition(ByVal RessourceId As String) As Integer
        Dim lt As Integer = 0
        Dim i As Integer = 0
        For i = 0 To Ressources.Rows.Count - 1
            If Ressources.Rows(i).Item("CODE") = RessourceId Then
                Return lt + DepTask
            End If
            lt += RowHeight
        Next
        Return -1
    End Function
    Public Function GetTotalHeight() As Integer
        Return Ressources.Rows.Count * RowHeight
    End Function
    ''' <summary>
    ''' True only when y sits exactly on a row boundary, from 0 through Count * RowHeight. With
    ''' RowHeight 40 and three rows, 0, 40, 80 and 120 qualify, but 39 does not.
    ''' </summary>
    Public Function IsFirstLine(ByVal y As Integer) As Boolean
        Dim lt As Integer = 0
        If lt = y Then
            Return True
        Else
            For i As Integer = 0 To Ressources.Rows.Count - 1
                lt += RowHeight
                If lt = y Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    Private Sub RessourceGrid_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Nothing is painted until both Pl and Ressources are set, since DrawImage reads both.
        If Pl Is Nothing Then Exit Sub
        If Ressources Is Nothing Then Exit Sub
        DrawImage(e.Graphics)
    End Sub
    Private Sub DrawImage(ByVal G As Graphics)
        Dim y As Integer = 0
        Dim cg As Decimal, t As String
        Dim h As Integer = 0
        Dim s As SizeF
        Dim bg As LinearGradientBrush
        Dim c As Color
        Dim r As Rectangle
        Dim DragRess As String = ""
        ' The row under the drag position, if any, is filled yellow instead of its load color.
        If PDragOver <> Nothing Then DragRess = GetRessourceByy(PDragOver.Y)
        ' Starting at minus the scroll value makes the rows scroll with Pl, so rows above the view
        ' get a negative y.
        y -= Pl.VerticalScroll.Value
        For i As Integer = 0 To Ressources.Rows.Count - 1
            h = RowHeight
            ' Load ratio of CHARGE / CAPACITE, rounded to four decimals and forced to 0 when
            ' CAPACITE is null or 0. CHARGE 360 over CAPACITE 480 gives 0.75, which is shown below
            ' as 75%.
            cg = Math.Round(If(IsNull(Ressources.Rows(i).Item("CAPACITE"), 0) = 0, 0, Ressources.Rows(i).Item("CHARGE") / Ressources.Rows(i).Item("CAPACITE")), 4)
            If DragRess = Ressources.Rows(i).Item("CODE") Then
                c = Color.Yellow
            Else
                c = GetChgColor(cg)
            End If

            r = New Rectangle(0, y, Width, h)
            ' Gradient runs from white at the left edge to the load color at the right and spans
            ' the current Width.
            bg = New LinearGradientBrush(r, Color.White, c, LinearGradientMode.Horizontal)
            G.FillRectangle(bg, r)
            G.DrawLine(Pens.Black, 0, y, Width, y)

            Dim ECode As New SolidBrush(Color.Black)
            ' Text color comes from COULEUR_POLICE only when that column exists. A value that
            ' GetColor rejects falls back to black.
            If Ressources.Columns.Contains("COULEUR_POLICE") Then
                Try
                    ECode.Color = GetColor(IsNull(Ressources.Rows(i).Item("COULEUR_POLICE"), Color.Black))
                Catch ex As Exception
                    ECode.Color = Color.Black
                End Try
            End If

            G.DrawString(Ressources.Rows(i).Item("CODE") + "-" + IsNull(Ressources.Rows(i).Item("DESIGNATION"), ""), FRessource, ECode, New RectangleF(5, y + 5, Width / 2, h - 10), StringFormat.GenericTypographic)

            t = "CA : " & MinuteToHour(Ressources.Rows(i).Item("CAPACITE"))
            s = G.MeasureString(t, FCompteur, Width)
            ' Counters are right-aligned by subtracting the measured width plus a 5-pixel margin
            ' from Width. The second counter sits 20 pixels above the row bottom.
            G.DrawString(t, FCompteur, ECode, Width - s.Width - 5, y + 5)
            t = "CH : " & MinuteToHour(Ressources.Rows(i).Item("CHARGE")) & " (" & Math.Round(cg * 100, 2).ToString & "%)"
            s = G.MeasureString(t, FCompteur, Width)
            G.DrawString(t, FCompteur, ECode, Width - s.Width - 5, y + h - 20)

            If h > RowHeight Then
                Dim s1 As SizeF = G.MeasureString("!", FAttention)
                G.DrawString("!", FAttention, Brushes.White, New Point(Width - s1.Width - 10, y + ((h - s1.Height) / 2)))
            End If
            ' Both brushes are created per row, so they are disposed before moving on.
            bg.Dispose() : ECode.Dispose()
            y += h
        Next

    End Sub


    Private Sub RessourceGrid_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Repaints on resize because the gradients and the right-aligned text depend on Width.
        Me.Invalidate()
    End Sub

    Public Function GetImage() As Image
        ' Height is the larger of the scroll maximum and Pl's height, so a list shorter than the
        ' view still fills it. The caller owns the returned bitmap.
        Dim b As Image = New Bitmap(Width, If(Pl.VerticalScroll.Maximum > Pl.Height, Pl.VerticalScroll.Maximum, Pl.Height))
        Dim g As Graphics = Graphics.FromImage(b)
        ' The whole height is drawn, so the scroll offset that DrawImage takes off is given back.
        g.TranslateTransform(0, Pl.VerticalScroll.Value)
        DrawImage(g)
        g.Dispose()
        Return b
    End Function
End Class
