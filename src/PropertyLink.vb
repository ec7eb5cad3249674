' A form for viewing, changing or deleting one link between two tasks. LoadData must run first: it
' keeps the link's row, which the buttons later read, and fills both task labels and the overlap
' field. Update writes the edited overlap back into that row and hands it to SaveDatarow; delete,
' after a Yes answer, marks the row deleted and hands it over the same way.
Imports PolyData
Imports PolymorpheRévolution
Public Class PropertyLink

    Private _Dr As DataRow
    Private _Pold As PolyData.PolyData

    Public Sub New()
        InitializeComponent()
        _Pold = New PolyData.PolyData(GlobalFunctions.ConnectionString)
    End Sub

    Public Sub LoadData(Dr As System.Data.DataRow)
        'Chargement des données provenant de la base
        _Dr = Dr

        ' Select gives every task row with that ID; taking element 0 throws when none matches.
        Dim DatarowP As DataRow = GlobalFunctions.Tasks.Select("ID = " + Dr("ID_DEPART").ToString)(0)
        Dim DatarowA As DataRow = GlobalFunctions.Tasks.Select("ID = " + Dr("ID_ARRIVEE").ToString)(0)
        Lbl_T1.Text = DatarowP("DESIGNATION") + vbNewLine + "Ressource : " + DatarowP("RESSOURCE")
        Lbl_T2.Text = DatarowA("DESIGNATION") + vbNewLine + "Ressource : " + DatarowA("RESSOURCE")
        ' The stored overlap is a fraction shown as a percent, so 0.25 shows 25 and -0.1 shows
        ' -10 (a wait); a value outside NUD_Chvt's range, -100 to 100, makes this assignment throw.
        NUD_Chvt.Value = Dr("CHEVAUCHEMENT") * 100

    End Sub

    Private Sub Btn_Update_Click(sender As Object, e As EventArgs) Handles Btn_Update.Click
        DialogResult = DialogResult.OK
        ' This reverses the percent scaling in LoadData, so 25 is stored as 0.25.
        _Dr("CHEVAUCHEMENT") = NUD_Chvt.Value / 100
        _Pold.SaveDatarow(_Dr, False, 0, "")
        Dispose()
        Me.Close()
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        DialogResult = DialogResult.Cancel
        Dispose()
        Me.Close()
    End Sub

    Private Sub Btn_DelLink_Click(sender As Object, e As EventArgs) Handles Btn_DelLink.Click
        If PolymorpheRévolution.GlobalFunctions.PolyMessage("Etes-Vous Certains de vouloir supprimer ce lien ?", "Polymorphe 2.0", MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then

            _Dr.Delete()
            _Pold.SaveDatarow(_Dr, False, 0, "")
            ' Asks the planning control to repaint after the deletion.
            GlobalFunctions.Pl.Invalidate()
            Me.Close()
            Dispose()
        End If
    End Sub
End Class
