' Builds, displays and exports a storage chart for the project's first PV combination. LoadData
' fills the fields m_ergebnis, m_Erzeugunglastgang, m_spezErtragHaeufigkeiten and, when a load
' profile is set, m_Akkuberechnung, from weather and roof data. UpdateLayers rebuilds the chart's
' column and line series and its legend, with a yearly or a fine interval. SavePicture captures
' the chart as a bitmap without its legend, at a minimum width of 1000, and hands it to the
' preview container that raised the event; getSavedPictures later collects those bitmaps by
' description.
Imports Galnelio.Zeichnung
Imports Galnelio.Berechnung
Imports Galnelio.Zeichnung.Druck.Kundenpraesentation
Imports System.Drawing
Imports Galnelio.Datenverwaltung
Imports Galnelio.Sprache
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Resources.Appearance

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherPraesentation
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Every control in tlpPictureSave must be a UserpartSavePictureMitVorschau, or DirectCast
    ''' throws. Repeated descriptions get a numeric suffix: three containers described "Jahr" yield
    ''' "Jahr", "Jahr1" and "Jahr2". Containers without a picture add no entry, so they use up no
    ''' suffix.
    ''' </summary>
    Public Function getSavedPictures() As Dictionary(Of String, Bitmap)
        Dim erg As New Dictionary(Of String, Bitmap)

        For Each container As System.Windows.Forms.Control In tlpPictureSave.Controls
            Dim i As String = "0"
            Dim key As String = DirectCast(container, UserpartSavePictureMitVorschau).getBeschreibung()
            ' The counter is kept as a string and parsed on each test, and a suffix is appended
            ' only above 0, so the first occurrence keeps the bare description; IIf returns
            ' Object, hence the ToString.
            While erg.ContainsKey(key & IIf(Integer.Parse(i) > 0, "" & i, String.Empty).ToString)
                i = CStr(Integer.Parse(i) + 1)
            End While
            If Not DirectCast(container, UserpartSavePictureMitVorschau).getPicture() Is Nothing Then
                erg.Add(key & IIf(Integer.Parse(i) > 0, "" & i, String.Empty).ToString, DirectCast(container, UserpartSavePictureMitVorschau).getPicture())
            End If
        Next

        Return erg
    End Function

    ''' <summary>
    ''' Event handler for a save button whose sender sits two parent levels inside a
    ''' UserpartSavePictureMitVorschau. All exceptions are swallowed, and the outer block still
    ''' restores the panel size.
    ''' </summary>
    Private Sub SavePicture(sender As System.Object, e As System.EventArgs)
        Try
            Dim orig As Size = Me.pnlChart.Size

            Try
                Dim mySavedSize As Size = Me.pnlChart.Size

                ' A panel narrower than 1000 is resized to 1000 x 600 before capture; a wider
                ' panel keeps both its width and height.
                If Not (mySavedSize.Width >= 1000) Then
                    ' Grösse auf den Standardwert setzen: 
                    Me.pnlChart.Size = New Drawing.Size(1000, 600)
                End If

                ' Changing the main window's width raises its resize and layout handling, so the
                ' enlarged panel is laid out before the image is read.
                Dim parent As FrmMain = Program.Fenster

                ' Grösse um eins vergrössern:
                parent.Width = parent.Width + 1

                ' Legende ausblenden: 
                Dim legende As CompositeLegend = CType(Me.UltraChartSpeicher.CompositeChart.Legends(0), CompositeLegend)
                ' Setting the border on the removed legend means it is drawn without a border once
                ' it is re-added below.
                legende.Border.Thickness = 0
                Me.UltraChartSpeicher.CompositeChart.Legends.Clear()

                ' Copies the chart image into a new bitmap scaled to the chart control's current
                ' width and height, taken while the legend is removed.
                Dim pic As Bitmap = New Drawing.Bitmap(CType(Me.UltraChartSpeicher.Image, Image), New Drawing.Size(Me.UltraChartSpeicher.Width, Me.UltraChartSpeicher.Height))

                If Me.pnlChart.Size.Width < 1000 Then
                    ' originale Grösse wieder herstellen: 
                    Me.pnlChart.Size = orig
                End If

                ' Legende wieder einblenden: 
                Me.UltraChartSpeicher.CompositeChart.Legends.Add(legende)

                parent = Program.Fenster
                parent.Width = parent.Width - 2

                ' Only a bitmap captured without an exception reaches the preview container.
                DirectCast(DirectCast(sender, Control).Parent.Parent, UserpartSavePictureMitVorschau).SavePicture(pic)
            Catch ex As Exception
            End Try

            ' Restores the original size unconditionally, which also covers an exception thrown
            ' inside the inner block before the conditional restore.
            Me.pnlChart.Size = orig
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' p_Year selects interval 500, otherwise 1, and passes it to all three series builders. Both
    ''' layers are cleared first, so repeated calls do not accumulate series, and any existing
    ''' legend is replaced by a new one.
    ''' </summary>
    Private Sub UpdateLayers(ByVal p_Year As Boolean)
        Dim columnLayer As ChartLayerAppearance
        Dim lineLayer As ChartLayerAppearance
        Dim legende As CompositeLegend
        Dim myIntervall As Integer

        UltraChartSpeicher.BorderStyle = BorderStyle.None
        UltraChartSpeicher.Border.Thickness = 0
        UltraChartSpeicher.BackColor = Me.BackColor

        columnLayer = CType(UltraChartSpeicher.CompositeChart.ChartLayers.FromKey(""), ChartLayerAppearance)
        lineLayer = CType(UltraChartSpeicher.CompositeChart.ChartLayers.FromKey(""), ChartLayerAppearance)

        columnLayer.Series.Clear()
        lineLayer.Series.Clear()

        ' Layout stays suspended while series and legend are rebuilt, and is resumed at the end. It is suspended only once
        ' the layers are at hand: without them the method stops above, and a window left suspended laid out no page shown later.
        Program.Fenster.SuspendLayout()

        myIntervall = CInt(IIf(p_Year, 500, 1))

        setColumnSeries(columnLayer, myIntervall)

        ' The line layer holds consumption first, then yield.
        lineLayer.Series.Add(getVerbrauchData(myIntervall))
        lineLayer.Series.Add(getErtragData(myIntervall))

        legende = New CompositeLegend()
        UltraChartSpeicher.CompositeChart.Legends.Clear()
        legende.ChartLayers.Clear()

        UltraChartSpeicher.Dock = DockStyle.Fill
        UltraChartSpeicher.CompositeChart.ChartAreas(0).BoundsMeasureType = MeasureType.Percentage
        UltraChartSpeicher.CompositeChart.ChartAreas(0).Bounds = New Rectangle(0, 0, pnlChart.Width - 20, pnlChart.Height - 35)

        ' The legend lists the line layer before the column layer.
        legende.ChartLayers.Add(lineLayer)
        legende.ChartLayers.Add(columnLayer)
        legende.Border.Thickness = 0
        ' Places a 30-high legend band at the chart's bottom with 20 at each side: a chart of 800
        ' x 500 gives Rectangle(20, 470, 760, 30).
        legende.Bounds = New Rectangle(20, UltraChartSpeicher.Height - 30, UltraChartSpeicher.Width - 40, 30)
        UltraChartSpeicher.CompositeChart.Legends.Add(legende)

        Program.Fenster.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Weather values come as two dictionaries keyed "Neigung|Ausrichtung"; every roof in the list
    ''' must have an entry in both, or the lookups below throw.
    ''' </summary>
    Private Sub LoadData()

        Dim myTuple As Tuple(Of Collections.Generic.Dictionary(Of String, Collections.Generic.List(Of Double)), Collections.Generic.Dictionary(Of String, Collections.Generic.List(Of Double))) = ModPVscout.getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher(ModPVscout.getDachInfoListe())

        Dim myList As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo) = CType(ModPVscout.UebergabeParamKombinationMehrereDaecher(False), Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen).m_ListeDachInfo

        ' Project values are stored as percentages: 95 becomes 0.95.
        Dim myLadewirkungsgrad As Double = CDbl(ModPVscout.g_projekt.m_Ladewirkungsgrad / 100D)
        Dim myEntladetiefe As Double = CDbl(ModPVscout.g_projekt.m_Entladetiefe / 100D)

        Dim myDiffusHorizontalerAnteil As Double = 15
        Dim myMindestLadezustand As Double = 0

        Dim dN As Boolean = False
        ' dN is true only when the Abriegelungsfaktor is below 1.
        If ModPVscout.getAbriegelungsfaktor() < 1 Then
            dN = True
        End If

        Dim myKombination As Galnelio.Auslegung.Kombination.Data = CType(ModPVscout.g_projekt.m_Kombinationen(0), Galnelio.Auslegung.Kombination.Data)
        m_ergebnis = Galnelio.Auslegung.ErtragsberechnungZeitschirtte.getErtrag_Kombinaion_Zeitschritte(myKombination, myTuple.Item1, myTuple.Item2, dN, myDiffusHorizontalerAnteil)

        Dim myDachDatenListe As New List(Of Galnelio.Berechnung.Elektrik.DachDaten)

        For Each verarbeitetesDach As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo In myList
            ' Length times width divided by 1,000,000: 1700 and 1000 give 1.7.
            Dim myFlaeche As Double = CDbl(verarbeitetesDach.Modul.Laenge * verarbeitetesDach.Modul.Breite / 1000000D)
            ' Coefficient per watt of nominal power: -1.2 over 300 gives -0.004. It is computed
            ' first and replaced by -0.0042 when the module's coefficient is zero.
            Dim myTempKoeffizient As Double = CDbl(verarbeitetesDach.Modul.TK_Pmpp_WproK / verarbeitetesDach.Modul.Nennleistung)

            If verarbeitetesDach.Modul.TK_Pmpp_WproK = 0D Then
                myTempKoeffizient = -0.0042
            End If

            Dim myModul As New Galnelio.Berechnung.Elektrik.PvModulTechnischeDaten(CDbl(verarbeitetesDach.Modul.Nennleistung), CDbl(verarbeitetesDach.Modul.Wirkungsgrad / 100D), myTempKoeffizient, myFlaeche)

            Dim myKey As String = verarbeitetesDach.Neigung & "|" & verarbeitetesDach.Ausrichtung

            Dim myDach As New Galnelio.Berechnung.Elektrik.DachDaten(myModul, verarbeitetesDach.Ausrichtung, myTuple.Item1(myKey), myTuple.Item2(myKey), Galnelio.Berechnung.Elektrik.Simulation.GeneratroInstallation.AUSLEGUNG_BEI_BEKANNTER_ANLAGENGROESSE)
            myDachDatenListe.Add(myDach)
        Next

        ' Runs over the time steps of m_ergebnis, so it depends on the yield calculation above
        ' having completed.
        m_Erzeugunglastgang = New Galnelio.Berechnung.Elektrik.ErzeugungslasgangAbschaetzung(myDachDatenListe, 0.96, m_ergebnis.Zeitschritte, myDiffusHorizontalerAnteil)
        m_Erzeugunglastgang.Berechne()

        myKombination = CType(ModPVscout.g_projekt.m_Kombinationen(0), Galnelio.Auslegung.Kombination.Data)
        m_spezErtragHaeufigkeiten = CDec(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(myKombination, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()))

        ' The battery is simulated only with a load profile set, and only with the first
        ' combination's storage.
        If m_Lastgang IsNot Nothing Then
            Dim mySpeicherListe As New List(Of Galnelio.[Interface].Elektrik.IPvSpeicher)
            Dim myNurNetz As Boolean = False

            mySpeicherListe.Add(CType(CType(ModPVscout.g_projekt.m_Kombinationen(0), Galnelio.Auslegung.Kombination.Data).m_Speicher, Galnelio.[Interface].Elektrik.IPvSpeicher))

            Try
                ' Clearing first means a failed construction leaves the field Nothing; if Berechne
                ' throws, the field holds an object whose calculation did not finish.
                m_Akkuberechnung = Nothing
                m_Akkuberechnung = New Galnelio.Auslegung.Kombination.BerechneAkku(CType(ModPVscout.g_projekt.m_Kombinationen(0), Galnelio.Auslegung.Kombination.Data), m_Erzeugunglastgang.GetErgebnis(), mySpeicherListe, myDiffusHorizontalerAnteil, m_Lastgang, myEntladetiefe, myLadewirkungsgrad, False, myMindestLadezustand, myNurNetz)
                m_Akkuberechnung.Berechne()
            Catch ex As Exception
            End Try
        End If

    End Sub
End Class
End Namespace
