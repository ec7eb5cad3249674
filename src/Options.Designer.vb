<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options))
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Pnl_VerticalLine = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Pnl_HorizontalLine = New System.Windows.Forms.Panel
        Me.Pnl_NWPeriod = New System.Windows.Forms.Panel
        Me.Pnl_BackGround = New System.Windows.Forms.Panel
        Me.Pnl_TimeLine_BackGround = New System.Windows.Forms.Panel
        Me.Pnl_StartLimit = New System.Windows.Forms.Panel
        Me.Pnl_EndLimit = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Pnl_TimeLine_Line = New System.Windows.Forms.Panel
        Me.Ch_NWPeriodInFront = New System.Windows.Forms.CheckBox
        Me.Btn_Close = New System.Windows.Forms.Button
        Me.Btn_Update = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Ch_StopStart = New System.Windows.Forms.CheckBox
        Me.Ch_StopEnd = New System.Windows.Forms.CheckBox
        Me.NUD_TpAutoPopDelay = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.NUD_DepTask = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.Pnl_Alert = New System.Windows.Forms.Panel
        CType(Me.NUD_TpAutoPopDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_DepTask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(44, 116)
        Me.Label7.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(174, 29)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Traits verticaux"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(44, 172)
        Me.Label1.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(202, 29)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Traits horizontaux"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(44, 228)
        Me.Label2.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(272, 29)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Périodes non travaillées"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(44, 60)
        Me.Label3.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(238, 29)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Arrière-plan planning"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(44, 284)
        Me.Label4.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(248, 29)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Arrière-plan TimeLine"
        '
        'Pnl_VerticalLine
        '
        Me.Pnl_VerticalLine.Location = New System.Drawing.Point(370, 115)
        Me.Pnl_VerticalLine.Name = "Pnl_VerticalLine"
        Me.Pnl_VerticalLine.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_VerticalLine.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(44, 396)
        Me.Label5.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(192, 29)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Début au plus tôt"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(44, 452)
        Me.Label6.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(177, 29)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Fin au plus tard"
        '
        'Pnl_HorizontalLine
        '
        Me.Pnl_HorizontalLine.Location = New System.Drawing.Point(370, 170)
        Me.Pnl_HorizontalLine.Name = "Pnl_HorizontalLine"
        Me.Pnl_HorizontalLine.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_HorizontalLine.TabIndex = 27
        '
        'Pnl_NWPeriod
        '
        Me.Pnl_NWPeriod.Location = New System.Drawing.Point(370, 225)
        Me.Pnl_NWPeriod.Name = "Pnl_NWPeriod"
        Me.Pnl_NWPeriod.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_NWPeriod.TabIndex = 29
        '
        'Pnl_BackGround
        '
        Me.Pnl_BackGround.Location = New System.Drawing.Point(370, 60)
        Me.Pnl_BackGround.Name = "Pnl_BackGround"
        Me.Pnl_BackGround.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_BackGround.TabIndex = 30
        '
        'Pnl_TimeLine_BackGround
        '
        Me.Pnl_TimeLine_BackGround.Location = New System.Drawing.Point(370, 280)
        Me.Pnl_TimeLine_BackGround.Name = "Pnl_TimeLine_BackGround"
        Me.Pnl_TimeLine_BackGround.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_TimeLine_BackGround.TabIndex = 31
        '
        'Pnl_StartLimit
        '
        Me.Pnl_StartLimit.Location = New System.Drawing.Point(370, 390)
        Me.Pnl_StartLimit.Name = "Pnl_StartLimit"
        Me.Pnl_StartLimit.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_StartLimit.TabIndex = 32
        '
        'Pnl_EndLimit
        '
        Me.Pnl_EndLimit.Location = New System.Drawing.Point(370, 446)
        Me.Pnl_EndLimit.Name = "Pnl_EndLimit"
        Me.Pnl_EndLimit.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_EndLimit.TabIndex = 33
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(44, 340)
        Me.Label8.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(313, 29)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Traits / caractères TimeLine"
        '
        'Pnl_TimeLine_Line
        '
        Me.Pnl_TimeLine_Line.Location = New System.Drawing.Point(370, 335)
        Me.Pnl_TimeLine_Line.Name = "Pnl_TimeLine_Line"
        Me.Pnl_TimeLine_Line.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_TimeLine_Line.TabIndex = 32
        '
        'Ch_NWPeriodInFront
        '
        Me.Ch_NWPeriodInFront.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Ch_NWPeriodInFront.Location = New System.Drawing.Point(519, 59)
        Me.Ch_NWPeriodInFront.Name = "Ch_NWPeriodInFront"
        Me.Ch_NWPeriodInFront.Size = New System.Drawing.Size(516, 33)
        Me.Ch_NWPeriodInFront.TabIndex = 35
        Me.Ch_NWPeriodInFront.Text = "Périodes non travaillées au premier-plan"
        Me.Ch_NWPeriodInFront.UseVisualStyleBackColor = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Image = CType(resources.GetObject("Btn_Close.Image"), System.Drawing.Image)
        Me.Btn_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Close.Location = New System.Drawing.Point(913, 489)
        Me.Btn_Close.Margin = New System.Windows.Forms.Padding(7, 9, 7, 9)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(122, 65)
        Me.Btn_Close.TabIndex = 37
        Me.Btn_Close.Text = "Annuler"
        Me.Btn_Close.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Btn_Update
        '
        Me.Btn_Update.Image = CType(resources.GetObject("Btn_Update.Image"), System.Drawing.Image)
        Me.Btn_Update.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Update.Location = New System.Drawing.Point(765, 489)
        Me.Btn_Update.Margin = New System.Windows.Forms.Padding(7, 9, 7, 9)
        Me.Btn_Update.Name = "Btn_Update"
        Me.Btn_Update.Size = New System.Drawing.Size(144, 65)
        Me.Btn_Update.TabIndex = 36
        Me.Btn_Update.Text = "Valider"
        Me.Btn_Update.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Update.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(16, 9)
        Me.Label9.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(270, 29)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "Définition des couleurs :"
        '
        'Ch_StopStart
        '
        Me.Ch_StopStart.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Ch_StopStart.Location = New System.Drawing.Point(519, 115)
        Me.Ch_StopStart.Name = "Ch_StopStart"
        Me.Ch_StopStart.Size = New System.Drawing.Size(516, 33)
        Me.Ch_StopStart.TabIndex = 39
        Me.Ch_StopStart.Text = "Dépassement interdit sur début au plus tôt"
        Me.Ch_StopStart.UseVisualStyleBackColor = True
        '
        'Ch_StopEnd
        '
        Me.Ch_StopEnd.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Ch_StopEnd.Location = New System.Drawing.Point(519, 171)
        Me.Ch_StopEnd.Name = "Ch_StopEnd"
        Me.Ch_StopEnd.Size = New System.Drawing.Size(516, 33)
        Me.Ch_StopEnd.TabIndex = 40
        Me.Ch_StopEnd.Text = "Dépassement interdit sur fin au plus tard"
        Me.Ch_StopEnd.UseVisualStyleBackColor = True
        '
        'NUD_TpAutoPopDelay
        '
        Me.NUD_TpAutoPopDelay.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NUD_TpAutoPopDelay.Location = New System.Drawing.Point(951, 226)
        Me.NUD_TpAutoPopDelay.Maximum = New Decimal(New Integer() {15000, 0, 0, 0})
        Me.NUD_TpAutoPopDelay.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NUD_TpAutoPopDelay.Name = "NUD_TpAutoPopDelay"
        Me.NUD_TpAutoPopDelay.Size = New System.Drawing.Size(84, 34)
        Me.NUD_TpAutoPopDelay.TabIndex = 41
        Me.NUD_TpAutoPopDelay.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(525, 228)
        Me.Label10.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(416, 29)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "Affichage InfoBulle (en millisecondes)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(525, 284)
        Me.Label11.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(160, 29)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Déport Tâche"
        '
        'NUD_DepTask
        '
        Me.NUD_DepTask.Location = New System.Drawing.Point(951, 279)
        Me.NUD_DepTask.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.NUD_DepTask.Name = "NUD_DepTask"
        Me.NUD_DepTask.Size = New System.Drawing.Size(84, 34)
        Me.NUD_DepTask.TabIndex = 44
        Me.NUD_DepTask.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(44, 507)
        Me.Label12.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(167, 29)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "Couleur Alerte"
        '
        'Pnl_Alert
        '
        Me.Pnl_Alert.Location = New System.Drawing.Point(370, 501)
        Me.Pnl_Alert.Name = "Pnl_Alert"
        Me.Pnl_Alert.Size = New System.Drawing.Size(91, 35)
        Me.Pnl_Alert.TabIndex = 34
        '
        'Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(14.0!, 29.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1051, 572)
        Me.Controls.Add(Me.Pnl_Alert)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.NUD_DepTask)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.NUD_TpAutoPopDelay)
        Me.Controls.Add(Me.Ch_StopEnd)
        Me.Controls.Add(Me.Ch_StopStart)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Update)
        Me.Controls.Add(Me.Ch_NWPeriodInFront)
        Me.Controls.Add(Me.Pnl_TimeLine_Line)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Pnl_EndLimit)
        Me.Controls.Add(Me.Pnl_StartLimit)
        Me.Controls.Add(Me.Pnl_TimeLine_BackGround)
        Me.Controls.Add(Me.Pnl_BackGround)
        Me.Controls.Add(Me.Pnl_NWPeriod)
        Me.Controls.Add(Me.Pnl_HorizontalLine)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Pnl_VerticalLine)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "Options"
        Me.Text = "Options générales Séquoia Planning (par utilisateur)"
        CType(Me.NUD_TpAutoPopDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_DepTask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Pnl_VerticalLine As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Pnl_HorizontalLine As System.Windows.Forms.Panel
    Friend WithEvents Pnl_NWPeriod As System.Windows.Forms.Panel
    Friend WithEvents Pnl_BackGround As System.Windows.Forms.Panel
    Friend WithEvents Pnl_TimeLine_BackGround As System.Windows.Forms.Panel
    Friend WithEvents Pnl_StartLimit As System.Windows.Forms.Panel
    Friend WithEvents Pnl_EndLimit As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Pnl_TimeLine_Line As System.Windows.Forms.Panel
    Friend WithEvents Ch_NWPeriodInFront As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Btn_Update As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Ch_StopStart As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_StopEnd As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_TpAutoPopDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents NUD_DepTask As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Pnl_Alert As System.Windows.Forms.Panel
End Class
