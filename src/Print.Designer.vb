<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Print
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
        Me.Pp = New System.Windows.Forms.PrintPreviewControl()
        Me.Pd = New System.Drawing.Printing.PrintDocument()
        Me.SuspendLayout()
        '
        'Pp
        '
        Me.Pp.AutoZoom = False
        Me.Pp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pp.Document = Me.Pd
        Me.Pp.Location = New System.Drawing.Point(0, 0)
        Me.Pp.Name = "Pp"
        Me.Pp.Size = New System.Drawing.Size(282, 253)
        Me.Pp.TabIndex = 0
        Me.Pp.UseAntiAlias = True
        Me.Pp.Zoom = 1.0R
        '
        'Pd
        '
        Me.Pd.OriginAtMargins = True
        '
        'Print
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 253)
        Me.Controls.Add(Me.Pp)
        Me.Name = "Print"
        Me.Text = "Print"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pp As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents Pd As System.Drawing.Printing.PrintDocument
End Class
