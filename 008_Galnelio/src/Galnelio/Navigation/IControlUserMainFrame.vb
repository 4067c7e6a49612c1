Namespace Galnelio.Navigation

    ''' <summary>
    ''' Eine Ansicht (Navigationsschritt), die im Hauptfenster gezeigt wird: sie wird aktiviert und
    ''' deaktiviert, sagt, ob weiter navigiert werden darf, beschreibt sich im Statusmonitor und ob
    ''' der Menüpunkt für mehrere Dächer gezeigt wird.
    ''' </summary>
    Public Interface IControlUserMainFrame

        Function allowToNavigate() As Boolean

        Sub setAktiv()

        Sub setDeaktiv()

        Function getDescription() As Galnelio.Controls.StatusMonitor.Message

        Function showMenuItemMehrereDaecher() As Boolean

    End Interface

End Namespace
