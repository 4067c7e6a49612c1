Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>
    ''' Die Ertragssimulation aus Einstrahlungshäufigkeiten (mit 70-%-Regel), die
    ''' ErtragsberechnungHaufigkeiten aufruft. Die Simulation selbst liegt nicht vor; diese schlichteste
    ''' Form rechnet wie Ertrag_Obsolete.getErtragZeitschritteMD, nur je Einstrahlungsklasse statt je
    ''' Zeitschritt: Klasse i der Standortdatei ist i W/m², ihre Häufigkeit die Minuten im Jahr, dazu
    ''' die mittlere Modultemperatur der Klasse. Je MPP-Tracker die DC-Leistung der Module aus Umpp und
    ''' Impp bei dieser Temperatur (Temperaturkoeffizienten), abzüglich der drei Verlustanteile, mal dem
    ''' europäischen Wirkungsgrad, begrenzt auf den Anteil des Trackers an der AC-Nennleistung (oder der
    ''' Abregelung, wenn gesetzt).
    ''' </summary>
    Public NotInheritable Class Ertrag

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Die Eingaben in der Reihenfolge des Aufrufers: 0 Häufigkeiten (Minuten je Klasse) und
        ''' 1 Modultemperaturen je Klasse je Tracker, 3 "Stränge|Module je Strang" je Tracker,
        ''' 6 PacNenn (VA), 9 Euro-Wirkungsgrad (%), 13/15 Umpp/Impp und 17/19 ihre
        ''' Temperaturkoeffizienten je Tracker, 22-24 Verluste (Anteile), 27 AC-Grenze (VA, 0 = keine).
        ''' </summary>
        Public Shared Function getErtrag_SiebzigProzentRegel(ByVal ParamArray p_Eingaben() As Object) As Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe
            Dim rueckgabe As New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe()
            Dim haeufigkeiten = DirectCast(p_Eingaben(0), List(Of List(Of Integer)))
            Dim temperaturen = DirectCast(p_Eingaben(1), List(Of List(Of Double)))
            Dim straenge = DirectCast(p_Eingaben(3), List(Of String))
            Dim umpp = DirectCast(p_Eingaben(13), List(Of Double))
            Dim impp = DirectCast(p_Eingaben(15), List(Of Double))
            Dim tkUmpp = DirectCast(p_Eingaben(17), List(Of Double))
            Dim tkImpp = DirectCast(p_Eingaben(19), List(Of Double))
            Dim verluste As Double = (1 - CDbl(p_Eingaben(22))) * (1 - CDbl(p_Eingaben(23))) * (1 - CDbl(p_Eingaben(24)))
            Dim grenze_W As Double = CDbl(p_Eingaben(6))
            If CDbl(p_Eingaben(27)) > 0 Then grenze_W = Math.Min(grenze_W, CDbl(p_Eingaben(27)))
            Dim eta As Double = CDbl(p_Eingaben(9)) / 100

            Dim module_je_Tracker(haeufigkeiten.Count - 1) As Integer
            Dim module_gesamt As Double = 0
            For t = 0 To haeufigkeiten.Count - 1
                Dim anzahl() As String = straenge(t).Split("|"c)
                module_je_Tracker(t) = CInt(anzahl(0)) * CInt(anzahl(1))
                module_gesamt += module_je_Tracker(t) * umpp(t) * impp(t)
            Next
            For t = 0 To haeufigkeiten.Count - 1
                Dim ergebnis As New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe.TrackerErgebnis()
                ' Der Anteil des Trackers an der AC-Grenze im Verhältnis seiner STC-Leistung
                Dim anteil_W As Double = If(module_gesamt > 0, grenze_W * module_je_Tracker(t) * umpp(t) * impp(t) / module_gesamt, 0)
                For i = 0 To haeufigkeiten(t).Count - 1
                    If haeufigkeiten(t)(i) <= 0 Then Continue For
                    Dim dT As Double = 0
                    If t < temperaturen.Count AndAlso i < temperaturen(t).Count Then dT = temperaturen(t)(i) - 25
                    Dim pdc_W As Double = module_je_Tracker(t) * (umpp(t) + tkUmpp(t) * dT) * (impp(t) + tkImpp(t) * dT) * i / 1000 * verluste
                    ergebnis.Ertrag_kWh += Math.Min(Math.Max(0, pdc_W) * eta, anteil_W) * haeufigkeiten(t)(i) / 60 / 1000
                Next
                rueckgabe.MppTErgebnis.Add(ergebnis)
                rueckgabe.Ertrag_kWh += ergebnis.Ertrag_kWh
            Next
            Return rueckgabe
        End Function

    End Class

End Namespace
