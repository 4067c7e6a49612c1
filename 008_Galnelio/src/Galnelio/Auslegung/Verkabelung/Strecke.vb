Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Datensatz einer Kabelstrecke für die Auslegung.
    ''' </summary>
    Public Class Strecke
        Public Property Kabel As IKabel
        Public Property EinfacheLaenge_m As Decimal
        Public Property Stecker As Galnelio.Typ.Stecker
        Public Property StreckenTyp As Galnelio.Typ.Strecke
        Public Property Anschluss As Galnelio.Typ.Anschluss
        Public Property Anzahl As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Kabel As IKabel, ByVal p_EinfacheLaenge_m As Decimal, ByVal p_Stecker As Galnelio.Typ.Stecker, ByVal p_StreckenTyp As Galnelio.Typ.Strecke, ByVal p_Anschluss As Galnelio.Typ.Anschluss, ByVal p_Anzahl As Integer)
            Kabel = p_Kabel
            EinfacheLaenge_m = p_EinfacheLaenge_m
            Stecker = p_Stecker
            StreckenTyp = p_StreckenTyp
            Anschluss = p_Anschluss
            Anzahl = p_Anzahl
        End Sub
    End Class

End Namespace
