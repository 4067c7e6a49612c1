' Turns the battery simulation results and the load profile into chart series for the PV storage
' view. setColumnSeries sums five energy flows from the first simulation result into buckets of
' p_TheStep samples and adds one bar series per flow to the given column layer. getVerbrauchData
' sums the raw load profile values with the same bucketing and returns a single series for the
' caller to place. Both read m_Lastgang, and a step of 1 limits them to the day of
' m_Format_DateEnd.
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.UserControl
Imports Galnelio.Berechnung.Elektrik
Imports Infragistics.UltraChart.Data.Series
Imports Infragistics.UltraChart.Resources.Appearance
Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable
    Private Sub setColumnSeries(ByRef myColumnLayer As Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance, ByVal p_TheStep As Integer)

        Dim SeriesAkkuLadung As NumericSeries
        Dim SeriesAkkuAbgabe As NumericSeries
        Dim SeriesPV As NumericSeries
        Dim SeriesFehl As NumericSeries
        Dim SeriesLast As NumericSeries

        ' One row per bucket: Werte holds the category label, the other five columns hold
        ' charging, discharge, PV, shortfall and load, in the order the series are bound below.
        Dim TageSum As New DataTable
        TageSum.Columns.Add("Werte", GetType(String))
        TageSum.Columns.Add("Minus", GetType(Decimal))
        TageSum.Columns.Add("Third", GetType(Decimal))
        TageSum.Columns.Add("Wert3", GetType(Decimal))
        TageSum.Columns.Add("Wert4", GetType(Decimal))
        TageSum.Columns.Add("Wert5", GetType(Decimal))

        '/// Vars needed for Data Population ///
        Dim totalAkkuPower As Decimal = 0
        Dim totalGridPower As Decimal = 0
        Dim totalPVPower As Decimal = 0
        Dim totalFehlPower As Decimal = 0
        Dim totalLoadPower As Decimal = 0
        Dim total As Integer = 0
        Dim theDate As Date
        Dim i As Integer

        ' Nothing is added to the layer when there is no load profile, no simulation, or an empty
        ' Gesamt result list.
        If m_Lastgang IsNot Nothing Then
            If m_Akkuberechnung Is Nothing Then
                Exit Sub
            End If
            If m_Akkuberechnung.GetErgebnisListe(VerbraucherArt.Gesamt) Is Nothing Then
                Exit Sub
            End If
            If m_Akkuberechnung.GetErgebnisListe(VerbraucherArt.Gesamt).Count = 0 Then
                Exit Sub
            End If

            ' Only the first simulation result is charted, and its arrays share the index i with
            ' m_Lastgang.Daten, so the profile must hold at least as many entries as ladeb.
            Dim ladeb() As Double = m_Akkuberechnung.GetErgebnisListeAkkuSimulation()(0).Ergebnis.LeistungAufgenommenAkku_W(VerbraucherArt.Gesamt)
            Dim Gridb() As Double = m_Akkuberechnung.GetErgebnisListeAkkuSimulation()(0).Ergebnis.LeistungAbgegebenAkku_W(VerbraucherArt.Haushalt)
            Dim FEHb() As Double = m_Akkuberechnung.GetErgebnisListeAkkuSimulation()(0).Ergebnis.EigenverbrauchFehl_W
            Dim pvb() As Double = m_Akkuberechnung.GetErgebnisListeAkkuSimulation()(0).Ergebnis.LeistungAbgegebenPV_W(VerbraucherArt.Gesamt)

            For i = 0 To m_Akkuberechnung.GetErgebnisListeAkkuSimulation()(0).Ergebnis.LeistungAufgenommenAkku_W(VerbraucherArt.Gesamt).Length - 1
                ' With a step of 1, only samples dated on the day of m_Format_DateEnd are summed,
                ' and skipped samples never reach the bucket check.
                If p_TheStep = 1 Then
                    theDate = m_Lastgang.Daten(i).Datum
                    If theDate.ToShortDateString <> Me.m_Format_DateEnd.ToShortDateString Then
                        Continue For
                    End If
                End If

                ' Each watt value is divided by 4 and by 1000, so 2000 W adds 0.5; charging is
                ' subtracted so its bars fall below zero.
                totalAkkuPower = CDec(totalAkkuPower - (ladeb(i) / 4 / 1000))
                totalGridPower = CDec(totalGridPower + (Gridb(i) / 4 / 1000))
                totalFehlPower = CDec(totalFehlPower + (FEHb(i) / 4 / 1000))
                totalPVPower = CDec(totalPVPower + (pvb(i) / 4 / 1000))
                ' Shortfall is taken off PV only for samples with PV output, and the clamp acts on
                ' the running bucket total, not on the single sample.
                If pvb(i) / 4 / 1000 > 0 Then
                    totalPVPower = CDec(totalPVPower - (FEHb(i) / 4 / 1000))
                End If
                If totalPVPower < 0 Then
                    totalPVPower = 0
                End If
                totalLoadPower = CDec(totalLoadPower + (m_Akkuberechnung.GetErgebnisListeAkkuSimulation()(0).Ergebnis.Lastgangdaten(i) / 4 / 1000))

                total += 1

                ' A bucket closes at every multiple of p_TheStep after index 0 and at the last
                ' index. With a step of 672 the first bucket spans indexes 0 to 672 (673 samples)
                ' and later ones 672 each; with a step of 1, sample 0 is merged into sample 1.
                If (i Mod p_TheStep = 0 AndAlso i <> 0) OrElse i = ladeb.Length - 1 Then
                    ' For steps above 1, buckets under 500 samples are dropped, such as a short
                    ' final one, so a step below 500 yields no rows. The label is the closing
                    ' sample's time for a step of 1, otherwise its date.
                    If total >= 500 OrElse p_TheStep = 1 Then
                        TageSum.Rows.Add(CStr(IIf(p_TheStep = 1, m_Lastgang.Daten(i).Zeit.ToShortTimeString, m_Lastgang.Daten(i).Datum.ToShortDateString)), totalAkkuPower, totalGridPower, totalPVPower, totalFehlPower, totalLoadPower)
                    End If
                    ' Totals reset even when the row was dropped, so a discarded bucket does not
                    ' carry into the next.
                    totalAkkuPower = 0
                    totalGridPower = 0
                    totalPVPower = 0
                    totalFehlPower = 0
                    totalLoadPower = 0
                    total = 0
                End If
            Next

            SeriesAkkuLadung = New NumericSeries()
            BindData(SeriesAkkuLadung, TageSum, "Minus", "Werte")
            SeriesAkkuLadung.PEs.Add(New PaintElement(ColorWerte.columnSeries_Load))
            SeriesAkkuLadung.Label = Galnelio.Sprache.Uebersetzung.GetText("Serie1")
            myColumnLayer.Series.Add(SeriesAkkuLadung)

            SeriesAkkuAbgabe = New NumericSeries()
            BindData(SeriesAkkuAbgabe, TageSum, "Third", "Werte")
            SeriesAkkuAbgabe.PEs.Add(New PaintElement(ColorWerte.columnSeries_WStationNetzAbzug))
            SeriesAkkuAbgabe.Label = Galnelio.Sprache.Uebersetzung.GetText("Serie2")
            myColumnLayer.Series.Add(SeriesAkkuAbgabe)

            SeriesPV = New NumericSeries()
            BindData(SeriesPV, TageSum, "Wert3", "Werte")
            SeriesPV.PEs.Add(New PaintElement(ColorWerte.columnSeries_PV))
            SeriesPV.Label = Galnelio.Sprache.Uebersetzung.GetText("Serie3")
            myColumnLayer.Series.Add(SeriesPV)

            SeriesFehl = New NumericSeries()
            BindData(SeriesFehl, TageSum, "Wert4", "Werte")
            SeriesFehl.PEs.Add(New PaintElement(ColorWerte.columnSeries_Fehl))
            SeriesFehl.Label = Galnelio.Sprache.Uebersetzung.GetText("Serie4")
            myColumnLayer.Series.Add(SeriesFehl)

            SeriesLast = New NumericSeries()
            BindData(SeriesLast, TageSum, "Wert5", "Werte")
            SeriesLast.PEs.Add(New PaintElement(ColorWerte.columnSeries_Verbrauch))
            SeriesLast.Label = Galnelio.Sprache.Uebersetzung.GetText("Serie5")
            myColumnLayer.Series.Add(SeriesLast)
        End If

    End Sub

    ''' <summary>
    ''' Sums m_Lastgang.Daten(i).Wert with the same date filter, bucket boundaries and 500-sample
    ''' rule as setColumnSeries, but without dividing by 4 and 1000. It returns the series without
    ''' adding it to any layer.
    ''' </summary>
    Private Function getVerbrauchData(ByVal p_TheStep As Integer) As NumericSeries

        Dim TageslastgangSeriesVerbrauch As NumericSeries
        Dim TageSum As New DataTable
        TageSum.Columns.Add("Werte", GetType(String))
        TageSum.Columns.Add("Linie", GetType(Decimal))

        Dim tempLast As Decimal = 0
        Dim total As Integer = 0
        Dim theDate As Date
        Dim i As Integer

        For i = 0 To m_Lastgang.Daten.Length - 1
            If p_TheStep = 1 Then
                theDate = m_Lastgang.Daten(i).Datum
                If theDate.ToShortDateString <> Me.m_Format_DateEnd.ToShortDateString Then
                    Continue For
                End If
            End If

            tempLast = CDec(tempLast + m_Lastgang.Daten(i).Wert)
            total += 1

            If (i Mod p_TheStep = 0 AndAlso i <> 0) OrElse i = m_Lastgang.Daten.Length - 1 Then
                If total >= 500 OrElse p_TheStep = 1 Then
                    ' Rows get an empty label, so this series contributes no category text of its
                    ' own.
                    TageSum.Rows.Add(String.Empty, tempLast)
                End If
                tempLast = 0
                total = 0
            End If

        '/// End Loop ///
        Next

        TageslastgangSeriesVerbrauch = New NumericSeries()
        BindData(TageslastgangSeriesVerbrauch, TageSum, "Linie", "Werte")
        TageslastgangSeriesVerbrauch.Label = Galnelio.Sprache.Uebersetzung.GetText("Serie6")
        TageslastgangSeriesVerbrauch.PEs.Add(New PaintElement(ColorWerte.columnSeries_WP))

        Return TageslastgangSeriesVerbrauch

    End Function

End Class

End Namespace
