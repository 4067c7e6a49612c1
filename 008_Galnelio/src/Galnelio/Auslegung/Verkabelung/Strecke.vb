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

        ' Die Namen, unter denen die Verkabelungsmaske und ModPVscout eine Strecke lesen und setzen.
        ''' <summary>Die einfache Länge der Strecke in m.</summary>
        Public Property Laenge As Decimal
            Get
                Return EinfacheLaenge_m
            End Get
            Set(value As Decimal)
                EinfacheLaenge_m = value
            End Set
        End Property

        Public Function getLaenge() As Decimal
            Return EinfacheLaenge_m
        End Function

        Public Function getStecker() As Galnelio.Typ.Stecker
            Return Stecker
        End Function

        Public Function getTyp() As Galnelio.Typ.Strecke
            Return StreckenTyp
        End Function

        ''' <summary>Der Nennquerschnitt des Kabels der Strecke in mm² (0 ohne Kabel).</summary>
        Public Function getQuerschnitt() As Decimal
            If Kabel Is Nothing Then Return 0D
            Return Kabel.Nennquerschnitt_mm2
        End Function

        ''' <summary>Das Dach (DachID), auf dem die Strecke liegt; die Standardverkabelung setzt es je Anschlussklemme.</summary>
        Public Property DachID As Integer

        ''' <summary>Die Nummer der Strecke, unter der die Verkabelungsmaske ihre Zeile der Strecke zuordnet.</summary>
        Public Property Nummer As Integer

        Public Function getKabel() As IKabel
            Return Kabel
        End Function

        ''' <summary>Eine Kopie der Strecke (dasselbe Kabel, dieselben Werte).</summary>
        Public Function copy() As Strecke
            Return New Strecke(Kabel, EinfacheLaenge_m, Stecker, StreckenTyp, Anschluss, Anzahl) With {.DachID = DachID, .Nummer = Nummer}
        End Function

    End Class

End Namespace
