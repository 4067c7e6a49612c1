' Searches inverter wiring layouts (Verschaltungen) for a given number of PV modules under
' SMA-specific technical limits. calcVerschaltungen walks the given inverters and builds limits
' for each through getTechnischeGrenzen. It picks a search routine by the inverter's MPP tracker
' count and passes the resulting list to the inherited addVerschaltung, adding up the counts it
' returns. The single-layout override here rejects unusable layouts before the base class takes
' them.
Option Explicit On
Imports Galnelio.Artikel
Imports Galnelio.Interface.Elektrik


Namespace Galnelio.Auslegung

    Public Class SMA
        Inherits VerschaltungenTechnischSinnvoll

        ''' <summary>
        ''' All values go unchanged to the base class; getTechnischeGrenzen later reads them back as
        ''' the m_ fields.
        ''' </summary>
        Public Sub New(p_minAuslegung_prozent As Decimal, p_maxAuslegung_prozent As Decimal, p_Einstrahlung_W_pro_qm As Decimal, p_minTemperatur_grad As Decimal, p_maxTemperatur_grad As Decimal, p_Neigung_grad As Integer, p_Ausrichtung_grad As Integer)
            MyBase.New(p_minAuslegung_prozent, p_maxAuslegung_prozent, p_Einstrahlung_W_pro_qm, p_minTemperatur_grad, p_maxTemperatur_grad, p_Neigung_grad, p_Ausrichtung_grad)
        End Sub

        Public Overloads Function getTechnischeGrenzen(p_PVModul As IPVModul, p_Wechselrichter As IWechselrichter) As TechnischeGrenzenScout
            ' Fresh limits are built on every call, tagged AuslegungsVarianten.SMA and fed with
            ' the stored irradiance, temperature range and sizing range.
            Return New TechnischeGrenzenScout(AuslegungsVarianten.SMA, p_PVModul, p_Wechselrichter, m_Einstrahlung_W_pro_qm, m_minTemperatur_grad, m_maxTemperatur_grad, m_minAuslegung_prozent, m_maxAuslegung_prozent)
        End Function

        Protected Overrides Function addVerschaltung(ByVal p_ver As Galnelio.Verschaltung) As Boolean
            ' The checks run in this order so that later ones never read a missing layout or
            ' inverter; any failure returns False and the base class is not called.
            If p_ver Is Nothing Then Return False
            If p_ver.Wechselrichter Is Nothing Then Return False
            If p_ver.berechneAnzahlPVModule = 0 Then Return False
            ' For inverters IstSMATripowerWechselrichter accepts that have more than two strings,
            ' the layout is also dropped when berechneAnzahlStraenge(1) is zero or less.
            ' DirectCast throws if the inverter is not a PVscout Wechselrichter.
            If IstSMATripowerWechselrichter(DirectCast(p_ver.Wechselrichter, Global.PVscout.Artikel.Wechselrichter)) AndAlso p_ver.berechneAnzahlStraenge > 2 Then
                If p_ver.berechneAnzahlStraenge(1) <= 0 Then Return False
            End If
            Return MyBase.addVerschaltung(p_ver)
        End Function

        ''' <summary>
        ''' ignoriert Zubehoer
        ''' </summary>
        ''' <returns>Anzahl berechneter Verschaltungen (Möglichkeiten)</returns>
        Public Function calcVerschaltungen(ByVal p_AnzPVModule As Integer, ByVal p_PVModul As IPVModul, ByVal p_arrWechselrichter() As IWechselrichter, ByVal p_DCFreischalterErforderlich As Boolean, ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As Integer
            Dim AnzahlSuchIterationen As Integer
            Dim AnzahlMoeglichkeiten As Integer
            Dim AnzahlAuslegungen As Integer
            Dim Verschaltungen As List(Of Galnelio.Verschaltung)
            Dim wr As Global.PVscout.Artikel.Wechselrichter
            Dim TechnischeGrenzen As TechnischeGrenzenScout
            Dim i As Integer

            '-----------------------------------------------------------
            AnzahlAuslegungen = 0
            AnzahlMoeglichkeiten = 0
            AnzahlSuchIterationen = 0
            Verschaltungen = New List(Of Galnelio.Verschaltung)
            For i = 0 To p_arrWechselrichter.Length - 1
                wr = p_arrWechselrichter(i)
                ' Inverter entries that are Nothing are skipped and add nothing to the total.
                If wr IsNot Nothing Then
                    AnzahlSuchIterationen = 0
                    AnzahlMoeglichkeiten = 0
                    Verschaltungen = Nothing
                    TechnischeGrenzen = getTechnischeGrenzen(p_PVModul, wr)
                    ' Tracker counts other than 1, 2 or 3 leave Verschaltungen as Nothing, so that
                    ' inverter contributes 0.
                    Select Case wr.AnzahlMppTracker
                        Case 3
                            Verschaltungen = calcVerschaltungenOhneZubehoerMit3MPPTrackern(p_AnzPVModule, p_PVModul, wr, TechnischeGrenzen, p_LeistungsfaktorCosPhi_absolut)
                        Case 1
                            Verschaltungen = calcVerschaltungenOhneZubehoerMit1MPPTracker(p_AnzPVModule, p_PVModul, wr, TechnischeGrenzen, p_LeistungsfaktorCosPhi_absolut)
                        Case 2
                            Verschaltungen = calcVerschaltungenOhneZubehoerMit2MPPTrackern(p_AnzPVModule, p_PVModul, wr, TechnischeGrenzen, p_LeistungsfaktorCosPhi_absolut)
                    End Select

                    If Verschaltungen IsNot Nothing Then
                        AnzahlMoeglichkeiten = addVerschaltung(Verschaltungen)
                    End If
                    ' Both counters are reset for each inverter, so AnzahlSuchIterationen equals
                    ' that inverter's count. For example, inverters yielding 2 and 3 layouts make
                    ' the method return 5.
                    AnzahlSuchIterationen += AnzahlMoeglichkeiten

                    AnzahlAuslegungen += AnzahlSuchIterationen
                End If
            Next

            Return AnzahlAuslegungen
        End Function
    End Class
End Namespace
