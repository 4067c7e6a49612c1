Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>
    ''' Die Performance Ratio eines MPP-Trackers: der Ertrag durch die Energie, die die Module bei
    ''' ihrem Wirkungsgrad unter STC aus der eingestrahlten Energie erzeugen würden,
    ''' PR = E / (H * A * eta). H ist die Summe der Einstrahlung (W/m²) je Zeitschritt mal die Länge des
    ''' Zeitschritts in Stunden, A die Fläche der Module (Anzahl * Länge * Breite).
    ''' </summary>
    Public NotInheritable Class Performanceratio

        Private Sub New()
        End Sub

        ''' <param name="p_Ertrag_Wh">Ertrag des Trackers in Wh.</param>
        ''' <param name="p_Einstrahlung_W_pro_qm">Einstrahlung je Zeitschritt in W/m².</param>
        ''' <param name="p_AnzahlModule">Module am Tracker.</param>
        ''' <param name="p_Eta_absolut">Modulwirkungsgrad unter STC (0,2 für 20 %).</param>
        ''' <param name="p_Laenge_mm">Modullänge in mm.</param>
        ''' <param name="p_Breite_mm">Modulbreite in mm.</param>
        ''' <param name="p_Zeitschritt_Minuten">Länge eines Zeitschritts in Minuten.</param>
        ''' <returns>Die PR als Anteil (0,8 für 80 %); 0 ohne eingestrahlte Energie.</returns>
        Public Shared Function getPerformanceRatio(ByVal p_Ertrag_Wh As Double, ByVal p_Einstrahlung_W_pro_qm As IEnumerable(Of Double), ByVal p_AnzahlModule As Integer,
                                                   ByVal p_Eta_absolut As Double, ByVal p_Laenge_mm As Double, ByVal p_Breite_mm As Double, ByVal p_Zeitschritt_Minuten As Double) As Double
            If p_Einstrahlung_W_pro_qm Is Nothing Then Return 0
            Dim stunden As Double = p_Zeitschritt_Minuten / 60.0
            Dim einstrahlung_Wh_pro_qm As Double = p_Einstrahlung_W_pro_qm.Sum() * stunden
            Dim flaeche_qm As Double = p_AnzahlModule * p_Laenge_mm / 1000.0 * p_Breite_mm / 1000.0
            Dim moeglich_Wh As Double = einstrahlung_Wh_pro_qm * flaeche_qm * p_Eta_absolut
            If moeglich_Wh <= 0 Then Return 0
            Return p_Ertrag_Wh / moeglich_Wh
        End Function

        ''' <summary>
        ''' Die Form für Einstrahlungshäufigkeiten (ErtragsberechnungHaufigkeiten): Eintrag i zählt die
        ''' Zeitschritte (p_Zeitschritt Minuten) in der Einstrahlungsklasse i, die i W/m² hat (so die
        ''' Standortdateien); die eingestrahlte Energie ist die Summe von i mal Häufigkeit.
        ''' </summary>
        Public Shared Function getPerformanceRatio(ByVal p_Ertrag_Wh As Double, ByVal p_Haeufigkeiten As Integer(), ByVal p_AnzahlModule As Integer,
                                                   ByVal p_Eta_absolut As Double, ByVal p_Laenge_mm As Double, ByVal p_Breite_mm As Double, ByVal p_Zeitschritt As Double) As Double
            If p_Haeufigkeiten Is Nothing Then Return 0
            Return getPerformanceRatio(p_Ertrag_Wh, p_Haeufigkeiten.Select(Function(h, i) CDbl(i) * h), p_AnzahlModule, p_Eta_absolut, p_Laenge_mm, p_Breite_mm, p_Zeitschritt)
        End Function

    End Class

End Namespace
