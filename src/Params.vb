' Dialog form whose Btn_Update and Btn_Close buttons each close it, handing OK or Cancel back to
' its caller through DialogResult.
Imports VB = Microsoft.VisualBasic

Public Class Params
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Update.Click
        ' The result is set before closing, so ShowDialog returns it to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
