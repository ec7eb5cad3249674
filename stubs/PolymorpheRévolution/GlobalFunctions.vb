' Stand-in for the host program's PolymorpheRévolution (its message box, links, calendar dialog and
' lists), which can't be had here: only the members that the planning calls.
Namespace PolymorpheRévolution
    Public NotInheritable Class GlobalFunctions
        Public Shared Function PolyMessage(ByVal Text As String, ByVal Title As String, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult
            Return MessageBox.Show(Text, Title, Buttons, Icon, DefaultButton)
        End Function

        ''' <summary>Opens the file with the desktop's default program.</summary>
        Public Shared Sub FollowHyperLink(ByVal Path As String)
            Process.Start("xdg-open", """" & Path & """")
        End Sub
    End Class

    Public Class PolEventValidating
        Inherits EventArgs
    End Class
End Namespace
