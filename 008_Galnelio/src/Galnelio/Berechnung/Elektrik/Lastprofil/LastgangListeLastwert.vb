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

        ''' <summary>der Zeitpunkt des Werts: Tag und Uhrzeit</summary>
        Public Shared Narrowing Operator CType(ByVal p_Wert As LastgangListeLastwert) As Date
            Return p_Wert.AbDatum.Date + p_Wert.AbZeit.TimeOfDay
        End Operator

        ''' <summary>der Profilwert</summary>
        Public Shared Narrowing Operator CType(ByVal p_Wert As LastgangListeLastwert) As Double
            Return p_Wert.Profilwert
        End Operator
    End Class
End Namespace
