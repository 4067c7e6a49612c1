Partial Public Class FirmenEinstellungen

    ''' <summary>
    ''' Geschrieben nach dem Aufrufer (FrmMain.11 initializitions, das sie dem Hauptfenster gibt): das
    ''' Logo und die Farbe der Firma, der Name ihres Benutzers, und ihre Adresse, die Daten des Anwenders
    ''' (Anwenderdaten), die Laden aus ihrer Datei liest.
    ''' </summary>
    Public Property Logo As Image

    Public Property Firmenfarbe As Color

    Public Property Benutzername As String = String.Empty

    Public Property Adresse As New Galnelio.Kontakt.Anwenderdaten()

End Class
