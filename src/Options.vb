''' <summary>
''' Options dialog that loads the current colours, flags and delays into colour swatch panels, check
''' boxes and numeric fields, and lets the user recolour any swatch. The buttons only close the form
''' with OK or Cancel; nothing here writes the edited values back, so whoever shows the dialog reads
''' the controls after an OK result.
''' </summary>
Public Class Options

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Pnl_BackGround.BackColor = Color_BackGround
        Pnl_EndLimit.BackColor = Color_EndLimit
        Pnl_HorizontalLine.BackColor = Color_HorizontalLine
        Pnl_NWPeriod.BackColor = Color_NWPeriod
        Pnl_StartLimit.BackColor = Color_StartLimit
        Pnl_TimeLine_BackGround.BackColor = Color_TimLineBackGround
        Pnl_TimeLine_Line.BackColor = Color_TimLineLine
        Pnl_VerticalLine.BackColor = Color_VerticalLine
        Pnl_Alert.BackColor = Color_Alert
        Ch_NWPeriodInFront.Checked = BackInFront
        Ch_StopStart.Checked = StopStart
        Ch_StopEnd.Checked = StopEnd
        ' NumericUpDown.Value throws if the stored value lies outside the control's Minimum and
        ' Maximum.
        NUD_TpAutoPopDelay.Value = TpAutoPopDelay
        NUD_DepTask.Value = DepTask
    End Sub

    Private Sub Btn_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Update.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Pnl_BackGround_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pnl_EndLimit.Click, Pnl_NWPeriod.Click, Pnl_StartLimit.Click, Pnl_TimeLine_BackGround.Click, Pnl_TimeLine_Line.Click, Pnl_BackGround.Click, Pnl_HorizontalLine.Click, Pnl_VerticalLine.Click, Pnl_Alert.Click
        Dim Aspect As New ColorDialog
        ' The cast holds because every handled event comes from a panel; cancelling the picker
        ' keeps the old colour.
        If Aspect.ShowDialog = DialogResult.OK Then CType(sender, Panel).BackColor = Aspect.Color
    End Sub
End Class
