Namespace Galnelio.Navigation

    ''' <summary>
    ''' Eine Seite des Hauptfensters: wird beim Wechsel aktiviert und deaktiviert, darf das Verlassen
    ''' verhindern und beschreibt sich im Statusmonitor.
    ''' </summary>
    Public Interface IControlUserMainFrame
        Sub setAktiv()
        Sub setDeaktiv()
        Function allowToNavigate() As Boolean
        Function getDescription() As Galnelio.Controls.StatusMonitor.Message
        Function showMenuItemMehrereDaecher() As Boolean
    End Interface

End Namespace
