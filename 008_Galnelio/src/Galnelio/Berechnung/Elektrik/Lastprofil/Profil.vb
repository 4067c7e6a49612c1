Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>
    ''' Die Art eines Lastprofils, wie der Lastgangimport und die Verbrauchsseite sie wählen
    ''' (Schlüssel eines Profils in der Lastgang-Datenbank).
    ''' </summary>
    Public Enum Profil
        Unbestimmt
        Last
        Einspeiseleistung
        Datenmodell_Jahr
        Alternativ_Datenmodell_Jahr
        Datei
        Alternativ_Datei
        Datenmodell_Einkommenschwache
        Benutzerdefiniert
        Gewerbe
        Gewerbe_TypUnbestimmt
        Haushalt_ermittelt
        Manuell
        Verschieden
    End Enum
End Namespace
