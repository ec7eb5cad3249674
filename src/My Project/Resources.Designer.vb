Namespace My.Resources

    ''' <summary>
    ''' The project's images (My Project/Resources.resx): Lock and Cut, drawn by NewPlane on locked and
    ''' cut tasks.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Planning.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Lock() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lock"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cut() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cut"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
