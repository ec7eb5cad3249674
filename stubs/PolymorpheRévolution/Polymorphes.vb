' Stand-in for the host program's lists (PolymorpheRévolution.Polymorphes and Polymorphe): one table
' shown in a grid whose selected rows can be dragged out, as the host shows its lists.
Namespace PolymorpheRévolution
    Public Class Polymorphes
        Public CurrentPolymorphe As Polymorphe
        Public CurrentDatarow As DataRow
    End Class

    Public Class Polymorphe
        Inherits Panel
        Public Id As String
        Public TableMain As String
        Public DataSource As DataTable
        Public WithEvents PgDg As New DataGridViewOverRide With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
        Private ReadOnly _Pold As PolyData.PolyData

        ''' <summary>Shows the rows of Sql (values as @p0, @p1...) read from TableMain.</summary>
        Public Sub New(ByVal Pold As PolyData.PolyData, ByVal Id As String, ByVal TableMain As String, ByVal Sql As String, ByVal ParamArray Values() As Object)
            _Pold = Pold
            Me.Id = Id
            Me.TableMain = TableMain
            DataSource = Pold.Fill(Sql, TableMain, Nothing, Values)
            PgDg.DataSource = DataSource
            Controls.Add(PgDg)
        End Sub

        Public ReadOnly Property CurrentDataRow As DataRow
            Get
                If PgDg.CurrentRow Is Nothing OrElse PgDg.CurrentRow.DataBoundItem Is Nothing Then Return Nothing
                Return CType(PgDg.CurrentRow.DataBoundItem, DataRowView).Row
            End Get
        End Property

        ''' <summary>The cells that were selected when the last drag out of the grid began.</summary>
        Public ReadOnly Property DragSelectedCells As List(Of DataGridViewCell)
            Get
                Return PgDg.DragSelectedCells
            End Get
        End Property

        ''' <summary>Reads that row again from the database.</summary>
        Public Sub RefreshRow(ByVal Dr As DataRow)
            _Pold.Fill("SELECT * FROM " & TableMain & " WHERE ID = @p0", TableMain, DataSource, Dr("ID"))
        End Sub
    End Class

    ''' <summary>A DataGridView that starts a drag of itself when its selected cells are dragged.</summary>
    Public Class DataGridViewOverRide
        Inherits DataGridView
        Public ReadOnly DragSelectedCells As New List(Of DataGridViewCell)
        Private _DownAt As Rectangle = Rectangle.Empty

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim Hit = HitTest(e.X, e.Y)
            ' A press on a selected cell keeps the selection, so a drag carries it all.
            If e.Button = MouseButtons.Left AndAlso Hit.RowIndex >= 0 AndAlso Hit.ColumnIndex >= 0 AndAlso Rows(Hit.RowIndex).Cells(Hit.ColumnIndex).Selected Then
                _DownAt = New Rectangle(e.X - SystemInformation.DragSize.Width \ 2, e.Y - SystemInformation.DragSize.Height \ 2, SystemInformation.DragSize.Width, SystemInformation.DragSize.Height)
            Else
                _DownAt = Rectangle.Empty
                MyBase.OnMouseDown(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso Not _DownAt.IsEmpty AndAlso Not _DownAt.Contains(e.X, e.Y) Then
                _DownAt = Rectangle.Empty
                DragSelectedCells.Clear()
                For Each C As DataGridViewCell In SelectedCells
                    DragSelectedCells.Add(C)
                Next
                DoDragDrop(Me, DragDropEffects.Copy)
            Else
                MyBase.OnMouseMove(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If Not _DownAt.IsEmpty Then
                ' A press on a selected cell that did not become a drag selects that cell, as usual.
                _DownAt = Rectangle.Empty
                Dim Hit = HitTest(e.X, e.Y)
                If Hit.RowIndex >= 0 AndAlso Hit.ColumnIndex >= 0 Then CurrentCell = Rows(Hit.RowIndex).Cells(Hit.ColumnIndex)
            End If
            MyBase.OnMouseUp(e)
        End Sub
    End Class

    ''' <summary>A grid that the host filters; SetFilter reads its rows.</summary>
    Public Class PolyGrid
        Inherits Panel
        Public ReadOnly Dg As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}

        Public Sub New()
            Controls.Add(Dg)
        End Sub
    End Class
End Namespace
