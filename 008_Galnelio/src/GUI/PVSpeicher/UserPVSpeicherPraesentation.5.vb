' Builds the yield series for the storage presentation chart and lays out that chart when the
' control is resized. getErtragData reads the generation curve of the first storage simulation
' result in m_Akkuberechnung. It walks that curve in step with the entries of m_Lastgang, sums
' quarter-hour watt values into kWh buckets and binds them to an orange NumericSeries. The resize
' handler sizes the first chart area to the diagram panel and pins the first legend as a strip
' along the chart's bottom edge.
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Resources.Appearance

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherPraesentation
    Inherits Galnelio.UserControl

#Region "Membervariables"

#End Region

#Region "Zeichnung Ertrag"

    ''' <summary>
    ''' Returns Nothing when there is no calculation, no first result, or a missing or empty
    ''' generation curve. With p_TheStep = 1 only entries of the day chosen in dtpLastgangTag are
    ''' used, one row per entry; larger steps group entries into buckets.
    ''' </summary>
    Private Function getErtragData(ByVal p_TheStep As Integer) As NumericSeries
        Dim l_Data As NumericSeries
        Dim l_ErtragDatatable As DataTable
        Dim l_TagSumme As Decimal
        Dim l_AnzahlWerte As Integer
        Dim l_AnzahlWh As Double
        Dim l_AnzahlEintraege As Integer
        Dim l_LastgangDatum As Date

        l_ErtragDatatable = New DataTable()

        l_ErtragDatatable.Columns.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(231930), GetType(String))
        l_ErtragDatatable.Columns.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(232354), GetType(Decimal))

        If m_Akkuberechnung IsNot Nothing Then

            If m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0) IsNot Nothing Then
                If m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0).Erzeugungslastkurve_W IsNot Nothing Then

                    If m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0).Erzeugungslastkurve_W.Length = 0 Then Return Nothing

                Else : Return Nothing
                End If
            Else : Return Nothing
            End If

        Else : Return Nothing
        End If

        ' Assigning Nothing to a Decimal sets it to zero.
        l_TagSumme = Nothing
        l_AnzahlWerte = 0

        For l_AnzahlEintraege = 0 To m_Lastgang.Daten.Length - 1 Step 1

            If p_TheStep = 1 Then
                l_LastgangDatum = m_Lastgang.Daten(l_AnzahlEintraege).Datum

                'Nur die Werte des gewählten Tages übernehmen.
                If l_LastgangDatum.ToShortDateString <> Me.dtpLastgangTag.Value.ToShortDateString Then
                    Continue For
                End If
            End If

            ' Indices at or past the curve's last element read that last element, so a load
            ' profile longer than the curve repeats its final value. A 2000 W quarter hour adds
            ' 2000 / 4 / 1000 = 0.5 kWh.
            l_AnzahlWh = m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0).Erzeugungslastkurve_W(m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0).Erzeugungslastkurve_W.Length - 1)
            If l_AnzahlEintraege < m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0).Erzeugungslastkurve_W.Length - 1 Then
                l_AnzahlWh = m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0).Erzeugungslastkurve_W(l_AnzahlEintraege)
            End If

            'Viertelstundenwerte in kWh aufsummieren
            l_TagSumme = CDec(l_TagSumme + l_AnzahlWh / 4 / 1000)
            l_AnzahlWerte += 1

            'Nur jeden x-ten Datenpunkt übernehmen.
            If (l_AnzahlEintraege Mod p_TheStep = 0 AndAlso l_AnzahlEintraege <> 0) OrElse l_AnzahlEintraege = m_Akkuberechnung.GetErgebnisListeAkkuSimulation().Item(0).Erzeugungslastkurve_W.Length - 1 Then

                ' Index 0 never closes a bucket, so the first bucket holds p_TheStep + 1 values.
                ' For steps above 1, buckets under 500 values are dropped: p_TheStep = 96 gives
                ' 97, then 96 values and adds no rows, while 672 gives 673 and adds one.
                If l_AnzahlWerte >= 500 OrElse p_TheStep = 1 Then
                    l_ErtragDatatable.Rows.Add(String.Empty, l_TagSumme)
                End If

                l_TagSumme = Nothing
                l_AnzahlWerte = 0
            End If

        Next

        l_Data = New NumericSeries()

        ' Values come from the decimal column and labels from the string column.
        l_Data.SetDataBinding(l_ErtragDatatable, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(232354), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(231930))
        l_Data.Label = Galnelio.Sprache.Texte.GetText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(232370))
        l_Data.PEs.Add(New PaintElement(Color.Orange))

        Return l_Data

    End Function

#End Region

#Region "Event Resize des Diagramm-Panels"

    Private Sub UserPVSpeicherPraesentation_Resize(ByVal sender As Object, ByVal e As EventArgs)

        Dim l_RectLabels As Rectangle
        Dim compositeLegend As CompositeLegend

        ' The legend is taken out before the chart area is resized and added back with its new
        ' bounds.
        compositeLegend = Me.ultraChart1.CompositeChart.Legends(0)
        Me.ultraChart1.CompositeChart.Legends.Remove(compositeLegend)

        Me.ultraChart1.CompositeChart.ChartAreas(0).BoundsMeasureType = MeasureType.Pixels
        ' An 800 x 600 panel gives a 765 x 565 pixel area.
        l_RectLabels = New Rectangle(0, 0, Me.panDiagramm.Width - 35, Me.panDiagramm.Height - 35)
        Me.ultraChart1.CompositeChart.ChartAreas(0).Bounds = l_RectLabels

        ' This is a 30-pixel strip at the chart's bottom, inset 20 pixels on each side, so an
        ' 800-pixel-wide chart gives a 760-pixel legend.
        l_RectLabels = New Rectangle(20, Me.ultraChart1.Height - 30, Me.ultraChart1.Width - 40, 30)
        compositeLegend.Bounds = l_RectLabels
        compositeLegend.Border.Thickness = 0

        Me.ultraChart1.CompositeChart.Legends.Add(compositeLegend)

    End Sub

#End Region

End Class
End Namespace
