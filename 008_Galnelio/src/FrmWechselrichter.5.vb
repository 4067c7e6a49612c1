' Fills the inverter form from one Wechselrichter article taken from the database. schreibeWerte
' copies numeric values into text boxes through DatenUmrechnung.ArrToStr, turns boolean flags into
' the JA or NEIN text, selects combo entries by value and fills the MPP tracker list view row by
' row. The form field m_Freigabe is shared with the rest of the class and receives the article's
' Laenderfreigabe only at the very end, after every box has been written.
Imports Galnelio.Artikel
Imports Galnelio.Typ

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase


    ''' <summary>
    ''' Einzelnes Produkt aus Datenbank in Form laden
    ''' </summary>
    Private Sub schreibeWerte(ByVal p_wr As PVscout.Artikel.Wechselrichter)
        ' With no article the method returns at once, so the form keeps whatever it showed before.
        If p_wr Is Nothing Then
            Return
        End If

        ' The release value is cleared first and set again only in the last step, so if any read
        ' in between throws, m_Freigabe stays Nothing instead of pointing at the previous product.
        m_Freigabe = Nothing

        ' Manufacturer and name are emptied here and filled only at the end, so an interrupted
        ' load never shows the old product's name next to half-new values.
        txtHersteller.Text = String.Empty
        txtBezeichnung.Text = String.Empty

        ' Each flag becomes the text JA when True and NEIN when False.
        txtTraftowandler.Text = IIf(p_wr.Trafowandler_RC_Gleichrichter, JA, NEIN)

        txtDrehstrom.Text = IIf(p_wr.Drehstrom, JA, NEIN)
        ' The tracker entries are read only where the inverter has them (an own inverter holds as many as its tracker count).
        txtStringsProMPPTracker.Text = If(p_wr.ListMPPTracker.Count > 0, DatenUmrechnung.ArrToStr(p_wr.ListMPPTracker(0).MaxAnzahlStrings), String.Empty)
        txtEingangsspannungMin.Text = DatenUmrechnung.ArrToStr(p_wr.UEingangsspannungMinimal)
        txtEingangsspannungMax.Text = DatenUmrechnung.ArrToStr(p_wr.UEingangsspannungMaximal)
        txtTechnologie.Text = p_wr.Technologie.ToString

        ' The three-phase reads index 2, so the array must hold at least three elements.
        txtAusgangsspannung.Text = DatenUmrechnung.ArrToStr(p_wr.UAusgangsspannung)
        ' The three-phase boxes show element 2 of their arrays, while the plain voltage box above
        ' shows the whole value.
        txtNennausgangsspannung_3_Wert.Text = DatenUmrechnung.ArrToStr(p_wr.Nennausgangsspannung(2))
        txtFrequenzbereichMin.Text = DatenUmrechnung.ArrToStr(p_wr.Frequenzbereich.Min)
        txtFrequenzbereichMax.Text = DatenUmrechnung.ArrToStr(p_wr.Frequenzbereich.Max)

        txtSchieflast.Text = IIf(p_wr.Schieflast, JA, NEIN)
        txtAusgangsstromMax.Text = DatenUmrechnung.ArrToStr(p_wr.IAusgangsstromMaximal)
        txtIMaximalAusgangsstrom_3_Wert.Text = DatenUmrechnung.ArrToStr(p_wr.Maximaler_Ausgangsstrom(2))
        txtPacNenn.Text = DatenUmrechnung.ArrToStr(p_wr.PacNenn)
        TextBoxMaxACLeistung.Text = DatenUmrechnung.ArrToStr(p_wr.PacMax_VA)
        TextBoxNennDCLeistung.Text = DatenUmrechnung.ArrToStr(p_wr.PdcNenn_W)
        ' Einspeisephasen und DC-Eingangsquerschnitte: der gleiche Eintrag der Listen, ohne ihn keiner.
        cmbAnzahlPhasen.SelectedIndex = cmbAnzahlPhasen.Items.IndexOf(p_wr.AnzahlPhasen)
        ' IndexOf compares the boxed value with each item by Equals, so an item matches only if it
        ' has the same type and value. When no item matches, SelectedIndex becomes -1 and the
        ' combo shows no selection.
        combo_minEingangsquerschnitt.SelectedIndex = combo_minEingangsquerschnitt.Items.IndexOf(p_wr.minEingangsquerschnitt_qmm)
        combo_maxEingangsquerschnitt.SelectedIndex = combo_maxEingangsquerschnitt.Items.IndexOf(p_wr.maxEingangsquerschnitt_qmm)
        ' Nennleistung element 1 feeds the three-phase rated power box; element 0 feeds the
        ' AC-after-DC box further down.
        txtPnNennleistung3phasig.Text = DatenUmrechnung.ArrToStr(p_wr.Nennleistung(1))
        txtEigenverbrNacht.Text = DatenUmrechnung.ArrToStr(p_wr.PEigenverbrauchNacht)

        txtEeuMaxEffizienzAc.Text = If(p_wr.ListMPPTracker.Count > 0, DatenUmrechnung.ArrToStr(p_wr.ListMPPTracker(0).MaximaleEffizienzACDC), String.Empty)
        ' The third tracker's efficiency is read only when at least three trackers exist;
        ' otherwise the box is emptied.
        txtEeuMaxEffizienzAc_3_Wert.Text = If(p_wr.ListMPPTracker.Count > 2, DatenUmrechnung.ArrToStr(p_wr.ListMPPTracker(2).MaximaleEffizienzACDC), String.Empty)
        txtPnAcnachdc.Text = DatenUmrechnung.ArrToStr(p_wr.Nennleistung(0))

        If Not p_wr.ListMPPTracker Is Nothing Then
            ' The nested counts fill the boxes in turn. Two trackers fill only the second-input
            ' box, three also fill the third, and four fill the fourth as well; in each case the
            ' efficiency comes from the tracker at index 1, 2 or 3.
            If p_wr.ListMPPTracker.Count >= 2 Then
                txtZweiterMPPeingang.Text = DatenUmrechnung.ArrToStr(p_wr.ListMPPTracker(1).MaximaleEffizienzACDC)
                If p_wr.ListMPPTracker.Count >= 3 Then
                    txtDritterMPPeingang.Text = DatenUmrechnung.ArrToStr(p_wr.ListMPPTracker(2).MaximaleEffizienzACDC)
                    If p_wr.ListMPPTracker.Count >= 4 Then
                        txtVierterMPPeingang.Text = DatenUmrechnung.ArrToStr(p_wr.ListMPPTracker(3).MaximaleEffizienzACDC)
                    End If
                End If
            End If
        End If

        txtNetzfreischaltung.Text = DatenUmrechnung.ArrToStr(p_wr.Netzfreischaltung)

        txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE0126_1_1.Text = IIf(p_wr.VDE_126_1_1_Schutzeinrichtungen, JA, NEIN)
        txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE_AR_N_4105.Text = IIf(p_wr.VDE_AR_N_4105_Schutzeinrichtungen, JA, NEIN)
        txtNetzueberwachung_nach_VDE0126_1_1.Text = IIf(p_wr.VDE_126_1_1_Netzueberwachung, JA, NEIN)
        txtNetzueberwachung_nach_VDE_AR_N_4105.Text = IIf(p_wr.VDE_AR_N_4105_Netzueberwachung, JA, NEIN)
        txtEnergiemanagement.Text = IIf(p_wr.Energiemanagement, JA, NEIN)
        txtBindenMitDC_Seitigen_Eingriffen.Text = IIf(p_wr.Bindend_mit_DC_seitigen_Eingriff, JA, NEIN)
        txtBetriebsfuehrungZaehlung.Text = IIf(p_wr.Betriebsmittelzaehlung, JA, NEIN)
        txtInternetserviceInternetportal.Text = IIf(p_wr.Internetservice_Internetportal, JA, NEIN)
        txtZusammenschaltbar.Text = IIf(p_wr.Zusammenschaltbar, JA, NEIN)
        txtKickstart_Modus.Text = IIf(p_wr.Kickstart, JA, NEIN)
        txtFirewireInterne.Text = IIf(p_wr.Firewire, JA, NEIN)
        txtUSBInterne.Text = IIf(p_wr.USB, JA, NEIN)
        txtBluetooth.Text = IIf(p_wr.Bluetooth, JA, NEIN)
        txtPCMCIA.Text = IIf(p_wr.PCMCIA, JA, NEIN)
        txtGuarantyPeriod.Text = p_wr.GarantiePeriod.ToString()
        ' The article holds one maximum and one European efficiency (no star-connection pair): the Stern boxes stay empty.
        txtMaxWirkungsgrad.Text = DatenUmrechnung.ArrToStr(p_wr.WirkungsgradMax)
        txtWirkungsgradMaxStern.Text = String.Empty
        ' The European efficiency is multiplied by 100 before formatting, so a stored 0.965
        ' appears as 96.5.
        txtEuroWirkungsgrad.Text = DatenUmrechnung.ArrToStr(p_wr.WirkungsgradEuro * 100)
        txtWirkungsgradEuroStern.Text = String.Empty
        ' Only the first element of the CEC, MPPT and power-factor arrays is shown.
        txtWirkungsgradCec.Text = DatenUmrechnung.ArrToStr(p_wr.WirkungsgradCec(0))
        txtWirkungsgradMPPT.Text = DatenUmrechnung.ArrToStr(p_wr.WirkungsgradMPPT(0))
        txtLeistungsfaktor.Text = DatenUmrechnung.ArrToStr(p_wr.Leistungsfaktor(0))
        txtEMCProducNorm.Text = p_wr.EMCProdukNorm.ToString()

        If Not p_wr.ListMPPTracker Is Nothing Then
            Dim i As Int32
            ' The loop runs over the list view rows, not over the trackers. With four rows and two
            ' trackers, rows 0 and 1 get tracker data and rows 2 and 3 are blanked, so no stale
            ' values from an earlier product remain.
            For i = 0 To Me.lvMPPTracker.Items.Count - 1
                If i <= (p_wr.ListMPPTracker.Count - 1) Then
                    Dim UmrichterMPPTItem As ListViewItem = Me.lvMPPTracker.Items(i)
                    Dim UmrichterMPPT As Galnelio.Datentypen.MPPTracker = p_wr.ListMPPTracker(i)

                    ' A Nothing entry inside the tracker list leaves its row's text unchanged.
                    If Not UmrichterMPPT Is Nothing Then
                        ' SubItems 0 to 7 are the row's columns in this fixed order: tracker
                        ' count, minimum and maximum MPPT voltage, maximum input current,
                        ' short-circuit current, maximum efficiency, and minimum and maximum MPP
                        ' power.
                        UmrichterMPPTItem.SubItems(0).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.AnzahlMPPTracker)
                        UmrichterMPPTItem.SubItems(1).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.MinimaleEingangsspannungMPPT_Vdc)
                        UmrichterMPPTItem.SubItems(2).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.MaximaleEingangsspannungMPPT_Vdc)
                        UmrichterMPPTItem.SubItems(3).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.MaxEingangsstrom_Idc)
                        UmrichterMPPTItem.SubItems(4).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.Kurzschlussstrom_Idc)
                        UmrichterMPPTItem.SubItems(5).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.MaximaleEffizienzACDC)
                        UmrichterMPPTItem.SubItems(6).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.MPPMinimalLeistung)
                        UmrichterMPPTItem.SubItems(7).Text = DatenUmrechnung.ArrToStr(UmrichterMPPT.MPPMaximalLeistung)
                    End If
                Else
                    Dim UmrichterMPPTItem As ListViewItem = Me.lvMPPTracker.Items(i)

                    UmrichterMPPTItem.SubItems(0).Text = String.Empty
                    UmrichterMPPTItem.SubItems(1).Text = String.Empty
                    UmrichterMPPTItem.SubItems(2).Text = String.Empty
                    UmrichterMPPTItem.SubItems(3).Text = String.Empty
                    UmrichterMPPTItem.SubItems(4).Text = String.Empty
                    UmrichterMPPTItem.SubItems(5).Text = String.Empty
                    UmrichterMPPTItem.SubItems(6).Text = String.Empty
                    UmrichterMPPTItem.SubItems(7).Text = String.Empty
                End If
            Next
        End If


        ' The dimension boxes show the Max_ values of Abmessungen_mm.
        txtAbmessungenHoehe_mm.Text = DatenUmrechnung.ArrToStr(p_wr.Abmessungen_mm.Max_Hoehe)
        txtAbmessungenBreite_mm.Text = DatenUmrechnung.ArrToStr(p_wr.Abmessungen_mm.Max_Breite)
        txtAbmessungenTiefe_mm.Text = DatenUmrechnung.ArrToStr(p_wr.Abmessungen_mm.Max_Tiefe)

        txtGewicht.Text = DatenUmrechnung.ArrToStr(p_wr.Gewicht_kg)
        txtBemerkung.Text = p_wr.Bemerkung
        txtHersteller.Text = p_wr.Hersteller
        txtBezeichnung.Text = p_wr.Typenbezeichnung

        ' Setting the release last means m_Freigabe holds the new product's value only once the
        ' whole form reflects that product.
        m_Freigabe = p_wr.Laenderfreigabe

    End Sub

End Class
