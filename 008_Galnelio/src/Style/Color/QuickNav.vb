' Returns one fixed opaque border colour with the same channel values as the Registerkarten
' highlight colours.
Namespace Style.Color
Public Class QuickNav
    Public Shared Function getQuickNavBordercolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
End Class
End Namespace
