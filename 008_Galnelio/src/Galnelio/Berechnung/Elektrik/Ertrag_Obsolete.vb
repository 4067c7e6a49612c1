Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>
    ''' Die Ertragssimulation in Zeitschritten, die ErtragsberechnungZeitschirtte aufruft. Die
    ''' Simulation selbst liegt nicht vor; diese schlichteste Form rechnet je Zeitschritt und
    ''' MPP-Tracker die DC-Leistung der Module aus ihren STC-Werten (Umpp, Impp), der Einstrahlung und
    ''' der Zelltemperatur (Umgebung + 25 K je 800 W/m², Temperaturkoeffizienten von Umpp und Impp),
    ''' nimmt die ersten drei Verlustanteile ab, wandelt mit dem europäischen Wirkungsgrad des
    ''' Wechselrichters und begrenzt auf seine AC-Nennleistung (und die Abregelung, wenn gesetzt).
    ''' </summary>
    Public NotInheritable Class Ertrag_Obsolete

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Die Eingaben in der Reihenfolge des Aufrufers: 0 Temperaturen und 1 Einstrahlung (W/m²) je
        ''' Tracker, 5 "Stränge$Module je Strang" je Tracker, 8 PacNenn (VA), 11 Euro-Wirkungsgrad (%),
        ''' 16/18 Umpp/Impp und 20/22 ihre Temperaturkoeffizienten je Tracker, 25-27 Verluste (Anteile),
        ''' 29 Zeitschritt (min), 30 AC-Grenze (VA, 0 = keine). PAC ist die AC-Energie je Schritt (kWh).
        ''' </summary>
        Public Shared Function getErtragZeitschritteMD(ByVal ParamArray p_Eingaben() As Object) As Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe
            Dim rueckgabe As New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe()
            Dim temperaturen = DirectCast(p_Eingaben(0), List(Of List(Of Double)))
            Dim einstrahlungen = DirectCast(p_Eingaben(1), List(Of List(Of Double)))
            Dim straenge = DirectCast(p_Eingaben(5), List(Of String))
            Dim umpp = DirectCast(p_Eingaben(16), List(Of Double))
            Dim impp = DirectCast(p_Eingaben(18), List(Of Double))
            Dim tkUmpp = DirectCast(p_Eingaben(20), List(Of Double))
            Dim tkImpp = DirectCast(p_Eingaben(22), List(Of Double))
            Dim verluste As Double = (1 - CDbl(p_Eingaben(25))) * (1 - CDbl(p_Eingaben(26))) * (1 - CDbl(p_Eingaben(27)))
            Dim schritt_h As Double = CDbl(p_Eingaben(29)) / 60
            Dim grenze_W As Double = CDbl(p_Eingaben(8))
            If CDbl(p_Eingaben(30)) > 0 Then grenze_W = Math.Min(grenze_W, CDbl(p_Eingaben(30)))
            Dim eta As Double = CDbl(p_Eingaben(11)) / 100

            Dim schritte As Integer = 0
            For Each liste In einstrahlungen
                schritte = Math.Max(schritte, liste.Count)
            Next
            rueckgabe.PAC = New Double(schritte - 1) {}
            For t = 0 To einstrahlungen.Count - 1
                rueckgabe.MppTErgebnis.Add(New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe.TrackerErgebnis())
            Next
            For i = 0 To schritte - 1
                Dim summe_W As Double = 0
                Dim pdc(einstrahlungen.Count - 1) As Double
                For t = 0 To einstrahlungen.Count - 1
                    If i >= einstrahlungen(t).Count OrElse i >= temperaturen(t).Count Then Continue For
                    Dim anzahl() As String = straenge(t).Split("$"c)
                    Dim g As Double = einstrahlungen(t)(i)
                    Dim dT As Double = temperaturen(t)(i) + g / 800 * 25 - 25
                    pdc(t) = CInt(anzahl(0)) * CInt(anzahl(1)) * (umpp(t) + tkUmpp(t) * dT) * (impp(t) + tkImpp(t) * dT) * g / 1000 * verluste
                    summe_W += Math.Max(0, pdc(t))
                Next
                Dim pac_W As Double = Math.Min(summe_W * eta, grenze_W)
                rueckgabe.PAC(i) = pac_W * schritt_h / 1000
                rueckgabe.Ertrag_kWh += rueckgabe.PAC(i)
                ' Der AC-Ertrag eines Trackers im Verhältnis seiner DC-Leistung
                For t = 0 To einstrahlungen.Count - 1
                    If summe_W > 0 Then rueckgabe.MppTErgebnis(t).Ertrag_kWh += rueckgabe.PAC(i) * Math.Max(0, pdc(t)) / summe_W
                Next
            Next
            Return rueckgabe
        End Function

    End Class

End Namespace
