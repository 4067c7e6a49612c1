' Builds an inverter article from the values typed into the inverter form and hands it back to the
' caller without changing the form. Required fields are checked first, and any empty or
' non-positive one aborts with Nothing. Valid input then produces a list of identical MPP tracker
' entries, point lists for five efficiency curves taken from fixed-position fields, and a copy of
' every scalar field and choice. Each curve is attached under its own reference value at the end.
' The caller must test the result for Nothing before using or saving it.
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    ''' <summary>
    ''' Each call returns a new Wechselrichter, or Nothing as soon as one required check fails. The
    ''' checks run in order and stop at the first failure, so a later field is not read once an
    ''' earlier one fails. Fields outside these checks (MPP max voltage, DC powers, currents, curve
    ''' fields) are copied as they are and may be empty.
    ''' </summary>
    Private Function getBenutzerWechslerichter() As PVscout.Artikel.Wechselrichter
        ' String.IsNullOrEmpty treats a name of only spaces as filled, so such a name passes.
        If [String].IsNullOrEmpty(txtBezeichnung.Text) Then Return Nothing
        ' OrElse reads the number only when the text is non-empty. Zero is rejected as well as
        ' negatives, so entering "0" for the rated AC power returns Nothing.
        If [String].IsNullOrEmpty(txtPacNenn.Text) OrElse txtPacNenn.getValueAsDecimal() <= 0 Then Return Nothing
        If [String].IsNullOrEmpty(txtEingangsspannungMin.Text) OrElse txtEingangsspannungMin.getValueAsDecimal() <= 0 Then Return Nothing
        If [String].IsNullOrEmpty(txtEingangsspannungMax.Text) OrElse txtEingangsspannungMax.getValueAsDecimal() <= 0 Then Return Nothing
        If [String].IsNullOrEmpty(txtEingangsspannungMPPmin.Text) OrElse txtEingangsspannungMPPmin.getValueAsDecimal() <= 0 Then Return Nothing
        If [String].IsNullOrEmpty(txtAusgangsspannung.Text) OrElse txtAusgangsspannung.getValueAsDecimal() <= 0 Then Return Nothing
        If [String].IsNullOrEmpty(txtNennspannungMax.Text) OrElse txtNennspannungMax.getValueAsDecimal() <= 0 Then Return Nothing
        If String.IsNullOrEmpty(txtFrequenz.Text) OrElse txtFrequenz.getValueAsDecimal() <= 0 Then Return Nothing
        If [String].IsNullOrEmpty(txtMaxWirkungsgrad.Text) OrElse txtMaxWirkungsgrad.getValueAsDecimal() <= 0 Then Return Nothing
        If [String].IsNullOrEmpty(txtAnzahlMPPI.Text) OrElse txtAnzahlMPPI.getValueAsDecimal() <= 0 Then Return Nothing

        ' The article is created only after every required check has passed, so no half-filled
        ' object reaches the caller.
        Dim WR As New PVscout.Artikel.Wechselrichter()
        WR.Freigabe = m_Freigabe
        Dim ListeMPPTracker As New List (Of Galnelio.Datentypen.MPPTracker)
        Dim anzahlMPPTracker As Integer = 0
        Dim MPPiPacNennMax As Decimal = 0.0

        ' txtAnzahlMPPI is already non-empty here. The maximum MPP power is read only when
        ' txtPdcMaximalMPP is filled; otherwise it stays 0.
        anzahlMPPTracker = txtAnzahlMPPI.getValueAsInteger()
        If Not [String].IsNullOrEmpty(txtPdcMaximalMPP.Text) Then
            MPPiPacNennMax = txtPdcMaximalMPP.getValueAsDecimal()
        End If

        ' The list exists only for a positive count. With a count of 0 the loop below runs from 1
        ' to 0, does nothing, and never calls Add on a list that is Nothing.
        If anzahlMPPTracker > 0 Then WR.ListMPPTracker = New List (Of Galnelio.[Interface].Elektrik.IMPPTracker)
        ' Je Tracker ein Eintrag mit den Werten der Maske (Strings je Tracker, Eingangsstrom, Pdc je Tracker, MPP-Spannungen), die schreibeWerte beim Bearbeiten liest.
        For i As Integer = 1 To anzahlMPPTracker
            ' Every tracker gets the same values from the shared fields, so 3 trackers give 3
            ' equal entries. The per-tracker power is 0 when its field was left empty.
            WR.ListMPPTracker.Add(New Galnelio.Datentypen.MPPTracker(txtStringsProMPPTracker.getValueAsInteger(), txtEingangsstromMax.getValueAsDecimal(), MPPiPacNennMax, 0, txtEingangsspannungMPPmin.getValueAsDecimal(), txtEingangsspannungMPPmax.getValueAsDecimal(), 0, 0, Nothing))
        Next

        ' Three power curves and two efficiency curves are collected separately. Each list only
        ' gets points whose field holds a positive number.
        Dim listeKurvePacNenn As New List(Of PointF)()
        Dim listeKurveNennSpannung As New List(Of PointF)()
        Dim listeKurvePdcmax As New List(Of PointF)()

        ' Effizienzkurve:
        Dim listeKurve1 As New List(Of PointF)()
        Dim listeKurve2 As New List(Of PointF)()

        Dim array(anzahlMPPTracker) As Integer

        ' The X positions are fixed per field and the Y value is the typed number. Empty or
        ' non-positive fields are skipped, so filling only fields 1 and 4 with 95 and 97 gives the
        ' points (5, 95) and (100, 97).
        If Not String.IsNullOrEmpty(txtSpannungI1.Text) AndAlso txtSpannungI1.getValueAsDecimal() > 0 Then
            listeKurvePacNenn.Add(New PointF(5, txtSpannungI1.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI2.Text) AndAlso txtSpannungI2.getValueAsDecimal() > 0 Then
            listeKurvePacNenn.Add(New PointF(20, txtSpannungI2.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI3.Text) AndAlso txtSpannungI3.getValueAsDecimal() > 0 Then
            listeKurvePacNenn.Add(New PointF(50, txtSpannungI3.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI4.Text) AndAlso txtSpannungI4.getValueAsDecimal() > 0 Then
            listeKurvePacNenn.Add(New PointF(100, txtSpannungI4.getValueAsSingle()))
        End If

        ' The same X positions 5, 20, 50, 100 are used as for the first curve, now from the second
        ' row of fields.
        If Not String.IsNullOrEmpty(txtSpannungI1II1.Text) AndAlso txtSpannungI1II1.getValueAsDecimal() > 0 Then
            listeKurveNennSpannung.Add(New PointF(5, txtSpannungI1II1.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI1II2.Text) AndAlso txtSpannungI1II2.getValueAsDecimal() > 0 Then
            listeKurveNennSpannung.Add(New PointF(20, txtSpannungI1II2.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI1II3.Text) AndAlso txtSpannungI1II3.getValueAsDecimal() > 0 Then
            listeKurveNennSpannung.Add(New PointF(50, txtSpannungI1II3.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI1II4.Text) AndAlso txtSpannungI1II4.getValueAsDecimal() > 0 Then
            listeKurveNennSpannung.Add(New PointF(100, txtSpannungI1II4.getValueAsSingle()))
        End If

        ' This curve uses X positions 10, 30, 50 and 100.
        If Not String.IsNullOrEmpty(txtSpannungII1.Text) AndAlso txtSpannungII1.getValueAsDecimal() > 0 Then
            listeKurvePdcmax.Add(New PointF(10, txtSpannungII1.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungII2.Text) AndAlso txtSpannungII2.getValueAsDecimal() > 0 Then
            listeKurvePdcmax.Add(New PointF(30, txtSpannungII2.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungII3.Text) AndAlso txtSpannungII3.getValueAsDecimal() > 0 Then
            listeKurvePdcmax.Add(New PointF(50, txtSpannungII3.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungII4.Text) AndAlso txtSpannungII4.getValueAsDecimal() > 0 Then
            listeKurvePdcmax.Add(New PointF(100, txtSpannungII4.getValueAsSingle()))
        End If

        ' The first efficiency curve uses X positions 5, 10, 20 and 30.
        If Not String.IsNullOrEmpty(txtSpannungI11.Text) AndAlso txtSpannungI11.getValueAsDecimal() > 0 Then
            listeKurve1.Add(New PointF(5, txtSpannungI11.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI12.Text) AndAlso txtSpannungI12.getValueAsDecimal() > 0 Then
            listeKurve1.Add(New PointF(10, txtSpannungI12.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI13.Text) AndAlso txtSpannungI13.getValueAsDecimal() > 0 Then
            listeKurve1.Add(New PointF(20, txtSpannungI13.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI14.Text) AndAlso txtSpannungI14.getValueAsDecimal() > 0 Then
            listeKurve1.Add(New PointF(30, txtSpannungI14.getValueAsSingle()))
        End If

        ' The second efficiency curve uses X positions 10, 20, 30 and 100.
        If Not String.IsNullOrEmpty(txtSpannungI21.Text) AndAlso txtSpannungI21.getValueAsDecimal() > 0 Then
            listeKurve2.Add(New PointF(10, txtSpannungI21.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI22.Text) AndAlso txtSpannungI22.getValueAsDecimal() > 0 Then
            listeKurve2.Add(New PointF(20, txtSpannungI22.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI23.Text) AndAlso txtSpannungI23.getValueAsDecimal() > 0 Then
            listeKurve2.Add(New PointF(30, txtSpannungI23.getValueAsSingle()))
        End If

        If Not String.IsNullOrEmpty(txtSpannungI24.Text) AndAlso txtSpannungI24.getValueAsDecimal() > 0 Then
            listeKurve2.Add(New PointF(100, txtSpannungI24.getValueAsSingle()))
        End If

        ' The manufacturer is copied without any check, so it may be empty.
        WR.Hersteller = txtHersteller.Text
        ' die Bezeichnung auch im englischen Text: die Übersicht zeigt sie (getBeschreibung1) und Bearbeiten sucht sie dort; der Hersteller steht in Hersteller
        WR.ArtikelText = New Galnelio.Datentypen.ArtikelText(txtBezeichnung.Text, txtBezeichnung.Text, [String].Empty, [String].Empty, [String].Empty, [String].Empty)
        ' the name field is also the inverter's type name, which schreibeWerte, existiertWR and the storage editor's list read
        WR.Bezeichnung = txtBezeichnung.Text
        WR.PacNenn = txtPacNenn.getValueAsDecimal()
        WR.PacMax_VA = TextBoxMaxACLeistung.getValueAsDecimal()
        WR.PdcNenn_W = TextBoxNennDCLeistung.getValueAsDecimal()
        WR.PDCMax = txtPdcMax.getValueAsDecimal()
        WR.PDCStart = txtPdcStart.getValueAsDecimal()
        WR.UEingangsspannungMinimal = txtEingangsspannungMin.getValueAsDecimal()
        WR.UEingangsspannungMaximal = txtEingangsspannungMax.getValueAsDecimal()
        WR.UEingangsspannungMinimalMPP = txtEingangsspannungMPPmin.getValueAsDecimal()
        WR.UEingangsspannungMaximalMPP = txtEingangsspannungMPPmax.getValueAsDecimal()
        WR.IEingangsstromMaximum = txtEingangsstromMax.getValueAsDecimal()
        ' Only the "ja" button is read, so the value is False whenever that button is not checked.
        WR.EigenverbrauchNachtAusschalten = rbEigenverbrNachtAusschalten_ja.Checked
        WR.UAusgangsspannung = txtAusgangsspannung.getValueAsDecimal()
        WR.IAusgangsstromMaximal = txtAusgangsstromMax.getValueAsDecimal()
        WR.PEigenverbrauchNacht = txtEigenverbrNacht.getValueAsDecimal()
        ' UNBEKANNT stands for no chosen entry; the count is the number the chosen entry's text
        ' starts with (1 to 3 as fillcomboboxen fills the list, 0 for UNBEKANNT).
        WR.AnzahlPhasen = CInt(Val(If(cmbAnzahlPhasen.SelectedItem, Galnelio.Typ.Anschluss.UNBEKANNT).ToString()))
        ' the chosen DC input cross-sections in mm² (0 without a chosen entry)
        WR.minEingangsquerschnitt_qmm = CDec(combo_minEingangsquerschnitt.SelectedItem)
        WR.maxEingangsquerschnitt_qmm = CDec(combo_maxEingangsquerschnitt.SelectedItem)
        WR.Nennspannung = txtNennspannung.getValueAsDecimal()
        WR.UNennspannungMax = txtNennspannungMax.getValueAsDecimal()
        WR.FrequenzNenn = txtFrequenz.getValueAsDecimal()
        WR.Wirkungsgradmaximum = txtMaxWirkungsgrad.getValueAsDecimal()
        ' Typed in percent, kept as a fraction (96.5 gives 0.965), as the import sets it and the yield reads it.
        WR.WirkungsgradEuro = txtEuroWirkungsgrad.getValueAsDecimal() / 100
        ' Copied as typed, with no range check.
        WR.ML = txtML.getValueAsDecimal()
        ' Names in VB are case-insensitive, so this is the local anzahlMPPTracker.
        WR.MPPTrackerMPPI = AnzahlMPPTracker
        ' The same maximum MPP power given to each tracker entry, or 0 without input.
        WR.MPPTrackerMaxMPP = MPPiPacNennMax
        ' nothing fills the technology choice: without a chosen entry UNBEKANNT, as for the phase count below (schreibeWerte shows it)
        WR.Technologie = CType(cmbTechnologie.getValueAsEnum(Galnelio.Typ.WechselrichterTechnologie.UNBEKANNT), Galnelio.Typ.WechselrichterTechnologie)
        ' Every article built here has the unit piece.
        WR.Einheit = Galnelio.Typ.Unit.STUECK
        ' The checkbox state becomes the transformer flag directly.
        WR.Transformator = chkTransformator.Checked
        ' A zero or negative Euro efficiency falls back to the maximum efficiency. For example,
        ' maximum 97.5 and Euro 0 give Euro 0.975.
        If WR.WirkungsgradEuro <= 0 Then WR.WirkungsgradEuro = WR.Wirkungsgradmaximum / 100

        ' These lists were created above and are never Nothing, so each curve is always added. A
        ' curve whose fields are all empty carries an empty point array.
        If listeKurvePacNenn IsNot Nothing Then
            ' The curve is keyed by the rated AC power that was validated at the start.
            WR.ListeLeistungskurvePacNenn.Add(New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(txtPacNenn.getValueAsDecimal(), listeKurvePacNenn.ToArray()))
        End If

        If listeKurveNennSpannung IsNot Nothing Then
            ' This curve is keyed by the rated voltage, which the opening checks do not cover.
            WR.ListeLeistungskurve1IPN.Add(New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(txtNennspannung.getValueAsDecimal(), listeKurveNennSpannung.ToArray()))
        End If

        If listeKurvePdcmax IsNot Nothing Then
            ' The key is read again from the max MPP power field, the same field that gave
            ' MPPiPacNennMax.
            WR.ListeLeistungskurvePdcmax.Add(New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(txtPdcMaximalMPP.getValueAsDecimal(), listeKurvePdcmax.ToArray()))
        End If


        ' Effizienzkurve
        If listeKurve1 IsNot Nothing Then

            ' The first efficiency curve is keyed by the minimum input voltage, the second by the
            ' maximum.
            WR.ListeWirkungsgradkurve1.Add(New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(txtEingangsspannungMin.getValueAsDecimal(), listeKurve1.ToArray()))
        End If

        If listeKurve2 IsNot Nothing Then
            WR.ListeWirkungsgradkurve2.Add(New Galnelio.Datentypen.WechselrichterWirkungsgradkurve(txtEingangsspannungMax.getValueAsDecimal(), listeKurve2.ToArray()))
        End If

        ' The object is returned without being stored, so the caller decides whether to save it.
        Return WR
    End Function

End Class
