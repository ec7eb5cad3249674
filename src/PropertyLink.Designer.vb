<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyLink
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PropertyLink))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Lbl_T1 = New System.Windows.Forms.Label()
        Me.Lbl_T2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Btn_Update = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NUD_Chvt = New System.Windows.Forms.NumericUpDown()
        Me.Btn_DelLink = New System.Windows.Forms.Button()
        CType(Me.NUD_Chvt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tâche de départ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 237)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 25)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Tâche d'Arrivée"
        '
        'Lbl_T1
        '
        Me.Lbl_T1.Location = New System.Drawing.Point(223, 36)
        Me.Lbl_T1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_T1.Name = "Lbl_T1"
        Me.Lbl_T1.Size = New System.Drawing.Size(902, 190)
        Me.Lbl_T1.TabIndex = 2
        Me.Lbl_T1.Text = "..."
        '
        'Lbl_T2
        '
        Me.Lbl_T2.Location = New System.Drawing.Point(223, 237)
        Me.Lbl_T2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl_T2.Name = "Lbl_T2"
        Me.Lbl_T2.Size = New System.Drawing.Size(902, 190)
        Me.Lbl_T2.TabIndex = 3
        Me.Lbl_T2.Text = "..."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 479)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(201, 25)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "% de chevauchement"
        '
        'Btn_Close
        '
        Me.Btn_Close.Image = CType(resources.GetObject("Btn_Close.Image"), System.Drawing.Image)
        Me.Btn_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Close.Location = New System.Drawing.Point(1035, 558)
        Me.Btn_Close.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(121, 36)
        Me.Btn_Close.TabIndex = 13
        Me.Btn_Close.Text = "Fermer"
        Me.Btn_Close.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Btn_Update
        '
        Me.Btn_Update.Image = CType(resources.GetObject("Btn_Update.Image"), System.Drawing.Image)
        Me.Btn_Update.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Update.Location = New System.Drawing.Point(868, 558)
        Me.Btn_Update.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Btn_Update.Name = "Btn_Update"
        Me.Btn_Update.Size = New System.Drawing.Size(159, 36)
        Me.Btn_Update.TabIndex = 12
        Me.Btn_Update.Text = "Mettre à jour"
        Me.Btn_Update.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Update.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(335, 479)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(618, 25)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Le % négatif vous permet d'avoir un temps d'attente entre deux tâches"
        '
        'NUD_Chvt
        '
        Me.NUD_Chvt.Location = New System.Drawing.Point(228, 474)
        Me.NUD_Chvt.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.NUD_Chvt.Name = "NUD_Chvt"
        Me.NUD_Chvt.Size = New System.Drawing.Size(100, 30)
        Me.NUD_Chvt.TabIndex = 15
        '
        'Btn_DelLink
        '
        Me.Btn_DelLink.Image = CType(resources.GetObject("Btn_DelLink.Image"), System.Drawing.Image)
        Me.Btn_DelLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_DelLink.Location = New System.Drawing.Point(25, 558)
        Me.Btn_DelLink.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Btn_DelLink.Name = "Btn_DelLink"
        Me.Btn_DelLink.Size = New System.Drawing.Size(209, 36)
        Me.Btn_DelLink.TabIndex = 16
        Me.Btn_DelLink.Text = "Supprimer le Lien"
        Me.Btn_DelLink.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_DelLink.UseVisualStyleBackColor = True
        '
        'PropertyLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1169, 608)
        Me.Controls.Add(Me.Btn_DelLink)
        Me.Controls.Add(Me.NUD_Chvt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Update)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Lbl_T2)
        Me.Controls.Add(Me.Lbl_T1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PropertyLink"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Créer_une_liaison"
        CType(Me.NUD_Chvt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_T1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_T2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Btn_Update As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NUD_Chvt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Btn_DelLink As System.Windows.Forms.Button
End Class
