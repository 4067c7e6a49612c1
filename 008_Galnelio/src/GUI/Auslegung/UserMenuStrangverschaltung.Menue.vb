Namespace GUI.Auslegung
Partial Public Class UserMenuStrangverschaltung

    ''' <summary>Schaltet einen Eintrag des Menüs ein oder aus.</summary>
    Private Sub EnableMenuItem(ByVal p_MenuItem As System.Windows.Forms.ToolStripItem, ByVal p_Enabled As Boolean)
        If p_MenuItem Is Nothing Then Exit Sub
        p_MenuItem.Enabled = p_Enabled
    End Sub

End Class
End Namespace
