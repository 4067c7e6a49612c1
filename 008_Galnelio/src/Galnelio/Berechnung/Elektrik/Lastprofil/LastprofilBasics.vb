Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>
    ''' Die Kopfdaten eines Lastgangs, wie der Lastgangimport sie aus der CSV-Datei liest: Profil,
    ''' Profilart, Werteart, Zeitzone, Einheit, Intervall und Zeitraum der Werte.
    ''' </summary>
    <Serializable()> _
    Public Class LastprofilBasics
        Public Property EDMProfilNR As String
        Public Property Profil As ProfilDict
        Public Property Profilart As String
        Public Property Profilwertetyp As String
        Public Property Zeitzone As String
        Public Property Profileinheit As Profileinheit
        Public Property IDInterval As Double
        Public Property Intervalllaenge As String
        Public Property Profilwerte_AbDatum As DateTime
        Public Property Profilwerte_AbZeit As DateTime
        Public Property Profilwerte_BisDatum As DateTime
        Public Property Profilwerte_BisZeit As DateTime
    End Class
End Namespace
