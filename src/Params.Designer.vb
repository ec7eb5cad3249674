<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Params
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Params))
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Btn_Update = New System.Windows.Forms.Button()
        Me.NUD_ColumnWidth = New System.Windows.Forms.NumericUpDown()
        Me.NUD_RowHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NUD_FontSizeTitle = New System.Windows.Forms.NumericUpDown()
        Me.NUD_FontSizeComment = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NUD_PenWidth = New System.Windows.Forms.NumericUpDown()
        Me.Ch_ViewSatSun = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NUD_MoveIncrement = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Txt_HiddenPeriod = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tp = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Ch_DontRedim = New System.Windows.Forms.CheckBox()
        Me.NUD_Calage = New System.Windows.Forms.NumericUpDown()
        Me.NUD_HorizonMin = New System.Windows.Forms.NumericUpDown()
        CType(Me.NUD_ColumnWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_RowHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_FontSizeTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_FontSizeComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_PenWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_MoveIncrement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_Calage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_HorizonMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Btn_Close
        '
        Me.Btn_Close.Image = CType(resources.GetObject("Btn_Close.Image"), System.Drawing.Image)
        Me.Btn_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Close.Location = New System.Drawing.Point(802, 307)
        Me.Btn_Close.Margin = New System.Windows.Forms.Padding(7, 9, 7, 9)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(122, 65)
        Me.Btn_Close.TabIndex = 13
        Me.Btn_Close.Text = "Annuler"
        Me.Btn_Close.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Btn_Update
        '
        Me.Btn_Update.Image = CType(resources.GetObject("Btn_Update.Image"), System.Drawing.Image)
        Me.Btn_Update.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Update.Location = New System.Drawing.Point(654, 307)
        Me.Btn_Update.Margin = New System.Windows.Forms.Padding(7, 9, 7, 9)
        Me.Btn_Update.Name = "Btn_Update"
        Me.Btn_Update.Size = New System.Drawing.Size(144, 65)
        Me.Btn_Update.TabIndex = 12
        Me.Btn_Update.Text = "Valider"
        Me.Btn_Update.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Update.UseVisualStyleBackColor = True
        '
        'NUD_ColumnWidth
        '
        Me.NUD_ColumnWidth.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_ColumnWidth.Location = New System.Drawing.Point(338, 78)
        Me.NUD_ColumnWidth.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_ColumnWidth.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NUD_ColumnWidth.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NUD_ColumnWidth.Name = "NUD_ColumnWidth"
        Me.NUD_ColumnWidth.Size = New System.Drawing.Size(64, 34)
        Me.NUD_ColumnWidth.TabIndex = 23
        Me.NUD_ColumnWidth.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'NUD_RowHeight
        '
        Me.NUD_RowHeight.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_RowHeight.Location = New System.Drawing.Point(338, 34)
        Me.NUD_RowHeight.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_RowHeight.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NUD_RowHeight.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NUD_RowHeight.Name = "NUD_RowHeight"
        Me.NUD_RowHeight.Size = New System.Drawing.Size(64, 34)
        Me.NUD_RowHeight.TabIndex = 22
        Me.NUD_RowHeight.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(28, 80)
        Me.Label8.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(131, 29)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Lg Division"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(28, 36)
        Me.Label7.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 29)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Ht Ligne"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(28, 124)
        Me.Label1.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 29)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Ht Police Titre"
        '
        'NUD_FontSizeTitle
        '
        Me.NUD_FontSizeTitle.Location = New System.Drawing.Point(338, 122)
        Me.NUD_FontSizeTitle.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_FontSizeTitle.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NUD_FontSizeTitle.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NUD_FontSizeTitle.Name = "NUD_FontSizeTitle"
        Me.NUD_FontSizeTitle.Size = New System.Drawing.Size(64, 34)
        Me.NUD_FontSizeTitle.TabIndex = 25
        Me.NUD_FontSizeTitle.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'NUD_FontSizeComment
        '
        Me.NUD_FontSizeComment.Location = New System.Drawing.Point(338, 165)
        Me.NUD_FontSizeComment.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_FontSizeComment.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NUD_FontSizeComment.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NUD_FontSizeComment.Name = "NUD_FontSizeComment"
        Me.NUD_FontSizeComment.Size = New System.Drawing.Size(64, 34)
        Me.NUD_FontSizeComment.TabIndex = 27
        Me.NUD_FontSizeComment.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(28, 167)
        Me.Label2.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(261, 29)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Ht Police Commentaire"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(28, 211)
        Me.Label3.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 29)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Ep Trait sélection"
        '
        'NUD_PenWidth
        '
        Me.NUD_PenWidth.Location = New System.Drawing.Point(338, 209)
        Me.NUD_PenWidth.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_PenWidth.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NUD_PenWidth.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NUD_PenWidth.Name = "NUD_PenWidth"
        Me.NUD_PenWidth.Size = New System.Drawing.Size(64, 34)
        Me.NUD_PenWidth.TabIndex = 29
        Me.NUD_PenWidth.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Ch_ViewSatSun
        '
        Me.Ch_ViewSatSun.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Ch_ViewSatSun.Location = New System.Drawing.Point(452, 36)
        Me.Ch_ViewSatSun.Name = "Ch_ViewSatSun"
        Me.Ch_ViewSatSun.Size = New System.Drawing.Size(472, 33)
        Me.Ch_ViewSatSun.TabIndex = 30
        Me.Ch_ViewSatSun.Text = "Voir les Samedis et Dimanches"
        Me.Ch_ViewSatSun.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(28, 254)
        Me.Label4.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(265, 29)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Incrément déplacement"
        '
        'NUD_MoveIncrement
        '
        Me.NUD_MoveIncrement.Location = New System.Drawing.Point(338, 254)
        Me.NUD_MoveIncrement.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_MoveIncrement.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NUD_MoveIncrement.Name = "NUD_MoveIncrement"
        Me.NUD_MoveIncrement.Size = New System.Drawing.Size(64, 34)
        Me.NUD_MoveIncrement.TabIndex = 32
        Me.NUD_MoveIncrement.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(452, 80)
        Me.Label5.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(432, 33)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Périodes masquées"
        Me.Tp.SetToolTip(Me.Label5, "(Ex : 00:00-08:00;12:00-13:30)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tranche Horaire séparée" &
                " par des ;")
        '
        'Txt_HiddenPeriod
        '
        Me.Txt_HiddenPeriod.Location = New System.Drawing.Point(452, 121)
        Me.Txt_HiddenPeriod.Name = "Txt_HiddenPeriod"
        Me.Txt_HiddenPeriod.Size = New System.Drawing.Size(472, 34)
        Me.Txt_HiddenPeriod.TabIndex = 34
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(452, 167)
        Me.Label6.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(366, 29)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Calage Auto Début tâche (en mn)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Tp.SetToolTip(Me.Label6, "(Ex : 10 : Incrémente le déplacement de 10 min en 10 min" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Mettez 120 pour un déplacem" &
                "ent de 2H en 2H")
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(28, 300)
        Me.Label9.Margin = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(261, 29)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Horizon Planning Min"
        Me.Tp.SetToolTip(Me.Label9, "Nombre de Jour avant aujourd'hui dont vous souhaitez visualiser le planning")
        '
        'Ch_DontRedim
        '
        Me.Ch_DontRedim.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Ch_DontRedim.Location = New System.Drawing.Point(452, 210)
        Me.Ch_DontRedim.Name = "Ch_DontRedim"
        Me.Ch_DontRedim.Size = New System.Drawing.Size(472, 33)
        Me.Ch_DontRedim.TabIndex = 37
        Me.Ch_DontRedim.Text = "Redimensionnement interdit"
        Me.Ch_DontRedim.UseVisualStyleBackColor = True
        '
        'NUD_Calage
        '
        Me.NUD_Calage.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_Calage.Location = New System.Drawing.Point(860, 168)
        Me.NUD_Calage.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_Calage.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NUD_Calage.Name = "NUD_Calage"
        Me.NUD_Calage.Size = New System.Drawing.Size(64, 34)
        Me.NUD_Calage.TabIndex = 38
        '
        'NUD_HorizonMin
        '
        Me.NUD_HorizonMin.Location = New System.Drawing.Point(338, 298)
        Me.NUD_HorizonMin.Margin = New System.Windows.Forms.Padding(5)
        Me.NUD_HorizonMin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_HorizonMin.Name = "NUD_HorizonMin"
        Me.NUD_HorizonMin.Size = New System.Drawing.Size(64, 34)
        Me.NUD_HorizonMin.TabIndex = 40
        Me.NUD_HorizonMin.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Params
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(14.0!, 29.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(943, 390)
        Me.Controls.Add(Me.NUD_HorizonMin)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.NUD_Calage)
        Me.Controls.Add(Me.Ch_DontRedim)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Txt_HiddenPeriod)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.NUD_MoveIncrement)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Ch_ViewSatSun)
        Me.Controls.Add(Me.NUD_PenWidth)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NUD_FontSizeComment)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NUD_FontSizeTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NUD_ColumnWidth)
        Me.Controls.Add(Me.NUD_RowHeight)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Update)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(7)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Params"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Paramètres Séquoia Planning (par type de Zoom et par utilisateur)"
        CType(Me.NUD_ColumnWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_RowHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_FontSizeTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_FontSizeComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_PenWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_MoveIncrement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_Calage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_HorizonMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Btn_Close As Button
    Friend WithEvents Btn_Update As Button
    Friend WithEvents NUD_ColumnWidth As NumericUpDown
    Friend WithEvents NUD_RowHeight As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents NUD_FontSizeTitle As NumericUpDown
    Friend WithEvents NUD_FontSizeComment As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents NUD_PenWidth As NumericUpDown
    Friend WithEvents Ch_ViewSatSun As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents NUD_MoveIncrement As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents Txt_HiddenPeriod As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Tp As ToolTip
    Friend WithEvents Ch_DontRedim As CheckBox
    Friend WithEvents NUD_Calage As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents NUD_HorizonMin As NumericUpDown
End Class
