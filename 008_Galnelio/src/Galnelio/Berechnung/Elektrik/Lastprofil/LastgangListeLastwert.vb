Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>
    ''' Ein Wert eines importierten Lastgangs: Tag (AbDatum), Uhrzeit (AbZeit, am 01.01.0001) und
    ''' Profilwert in der Einheit des Profils.
    ''' </summary>
    <Serializable()> _
    Public Class LastgangListeLastwert
        Public Property AbDatum As DateTime
        Public Property AbZeit As DateTime
        Public Property Profilwert As Double
    End Class
End Namespace
