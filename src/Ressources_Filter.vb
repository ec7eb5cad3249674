''' <summary>
''' Closes the dialog with DialogResult OK from BtnAppliquer or Cancel from BtnAnnuler, so the
''' ShowDialog caller can tell which was chosen.
''' </summary>
Public Class Ressources_Filter

    Private Sub BtnAppliquer_Click(sender As Object, e As EventArgs) Handles BtnAppliquer.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnAnnuler_Click(sender As Object, e As EventArgs) Handles BtnAnnuler.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
