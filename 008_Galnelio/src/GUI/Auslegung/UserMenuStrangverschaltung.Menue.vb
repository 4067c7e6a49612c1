Namespace GUI.Auslegung
Partial Public Class UserMenuStrangverschaltung

    ''' <summary>Schaltet einen Eintrag des Menüs ein oder aus.</summary>
    Private Sub EnableMenuItem(ByVal p_MenuItem As System.Windows.Forms.ToolStripItem, ByVal p_Enabled As Boolean)
        If p_MenuItem Is Nothing Then Exit Sub
        p_MenuItem.Enabled = p_Enabled
    End Sub

    ' Die vier Hauptmenüs der Leiste in ihrer Reihenfolge (Datei, Ansicht, Extras, Hilfe), unter den
    ' Namen, unter denen Enabed sie schaltet (UserMenuStrangverschaltung.4.vb).
    Private ReadOnly Property menuItemDatei As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(0)
        End Get
    End Property

    Private ReadOnly Property menuItemAnsicht As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(1)
        End Get
    End Property

    Private ReadOnly Property menuItemExtras As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(2)
        End Get
    End Property

    Private ReadOnly Property menuItemHelp As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(3)
        End Get
    End Property

End Class
End Namespace
