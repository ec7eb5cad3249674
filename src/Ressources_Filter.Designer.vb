<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ressources_Filter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ressources_Filter))
        Me.LB = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnAnnuler = New System.Windows.Forms.Button()
        Me.BtnAppliquer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LB
        '
        Me.LB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LB.FormattingEnabled = True
        Me.LB.ItemHeight = 25
        Me.LB.Location = New System.Drawing.Point(13, 43)
        Me.LB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LB.Name = "LB"
        Me.LB.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LB.Size = New System.Drawing.Size(786, 579)
        Me.LB.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(293, 25)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Liste des ressources à visualiser"
        '
        'BtnAnnuler
        '
        Me.BtnAnnuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAnnuler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAnnuler.Image = CType(resources.GetObject("BtnAnnuler.Image"), System.Drawing.Image)
        Me.BtnAnnuler.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAnnuler.Location = New System.Drawing.Point(688, 645)
        Me.BtnAnnuler.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnAnnuler.Name = "BtnAnnuler"
        Me.BtnAnnuler.Size = New System.Drawing.Size(111, 38)
        Me.BtnAnnuler.TabIndex = 11
        Me.BtnAnnuler.Text = "Fermer"
        Me.BtnAnnuler.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAnnuler.UseVisualStyleBackColor = True
        '
        'BtnAppliquer
        '
        Me.BtnAppliquer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAppliquer.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnAppliquer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAppliquer.Image = CType(resources.GetObject("BtnAppliquer.Image"), System.Drawing.Image)
        Me.BtnAppliquer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAppliquer.Location = New System.Drawing.Point(570, 645)
        Me.BtnAppliquer.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnAppliquer.Name = "BtnAppliquer"
        Me.BtnAppliquer.Size = New System.Drawing.Size(110, 38)
        Me.BtnAppliquer.TabIndex = 10
        Me.BtnAppliquer.Text = "Appliquer"
        Me.BtnAppliquer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAppliquer.UseVisualStyleBackColor = True
        '
        'Ressources_Filter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(812, 708)
        Me.Controls.Add(Me.BtnAnnuler)
        Me.Controls.Add(Me.BtnAppliquer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LB)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Ressources_Filter"
        Me.Text = "Ressources_Filter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LB As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnAnnuler As System.Windows.Forms.Button
    Friend WithEvents BtnAppliquer As System.Windows.Forms.Button
End Class
