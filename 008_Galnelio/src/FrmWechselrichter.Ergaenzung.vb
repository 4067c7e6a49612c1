Partial Public Class FrmWechselrichter

    ' Die Teile der Maske rufen einige Methoden unter Namen, die keine Kopie hält: sie stehen hier und
    ' führen zu dem, was die Maske dafür hat.

    ''' <summary>Die Übersichtsliste heißt in FrmWechselrichter.3 und PVscout/FrmWechselrichter ListView1 (lvListeOverview des Designers).</summary>
    Private ReadOnly Property ListView1 As Galnelio.Controls.ListView
        Get
            Return lvListeOverview
        End Get
    End Property

    ''' <summary>Die Listen des Benutzers (Übersicht, Import/Export) anlegen bzw. füllen.</summary>
    Private Sub initListViewMe()
        initListViewOverview()
        initListViewImportExport()
    End Sub

    Private Sub fillListViewMe()
        fillListViewOverview()
        fillListViewImportExport()
    End Sub

    ''' <summary>Die Listen nach einem Import oder Speichern neu füllen.</summary>
    Private Sub aktuzuliste()
        fillListViews()
    End Sub

    ''' <summary>Die Listen nach dem Speichern neu füllen.</summary>
    Private Sub listeMitBenutzerWrAktualisieren()
        fillListViews()
    End Sub

    ''' <summary>Einen Wechselrichter in die Benutzerdatenbank schreiben lassen (die Empfänger des Ereignisses speichern ihn).</summary>
    Private Sub speicherArtikelBenutzerWR(ByVal p_WR As PVscout.Artikel.Wechselrichter)
        RaiseEvent schreibeWRInBenutzerDatenbank(Me, p_WR)
    End Sub

    ' Meldungen im Statusmonitor zeigen bzw. entfernen.
    Private Sub addMonitorObjekt(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Meldung)
    End Sub

    Private Sub removeMonitorObjekt(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_Meldung)
    End Sub

    Private Sub fuelleListen()
        fillListViews()
    End Sub

    ''' <summary>Die Knöpfe, die einen gewählten Wechselrichter brauchen (bearbeiten, löschen, kopieren).</summary>
    Private Sub setButtonsEnabled(ByVal p_Enabled As Boolean)
        buEdit.Enabled = p_Enabled
        buLoeschen.Enabled = p_Enabled
        buCopy.Enabled = p_Enabled
    End Sub

    ''' <summary>
    ''' Ob unter den Wechselrichtern des Benutzers schon ein anderer mit demselben Hersteller und derselben
    ''' deutschen und englischen Bezeichnung steht.
    ''' </summary>
    Private Function existiertWR(ByVal p_WR As PVscout.Artikel.Wechselrichter) As Boolean
        If p_WR Is Nothing OrElse m_WrListBenutzer Is Nothing Then Return False
        For Each wr As PVscout.Artikel.Wechselrichter In m_WrListBenutzer
            If wr IsNot p_WR AndAlso String.Equals(wr.Hersteller, p_WR.Hersteller) AndAlso String.Equals(wr.Bezeichnung, p_WR.Bezeichnung) AndAlso String.Equals(wr.BezeichnungEN, p_WR.BezeichnungEN) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>Der Wechselrichter aus den Eingabefeldern (Nothing, solange Pflichtfelder fehlen).</summary>
    Private ReadOnly Property neuWechselrichter As PVscout.Artikel.Wechselrichter
        Get
            Return getBenutzerWechslerichter()
        End Get
    End Property

    ''' <summary>Schreibt den Wechselrichter in die Felder; Nothing setzt sie auf den Standardwechselrichter zurück.</summary>
    Private Sub setzeWechselrichter(ByVal p_WR As PVscout.Artikel.Wechselrichter)
        If p_WR Is Nothing Then p_WR = m_defaultWechselrichter
        schreibeWerte(p_WR)
        If p_WR Is Nothing Then Return
        ' Die Felder, die getBenutzerWechslerichter liest und schreibeWerte (eine andere Fassung der Maske) nicht füllt:
        ' ohne sie gäbe Speichern nach Bearbeiten keinen Wechselrichter bzw. setzte ihre Werte auf 0.
        txtEingangsspannungMPPmin.Text = DatenUmrechnung.ArrToStr(p_WR.UEingangsspannungMinimalMPP)
        txtEingangsspannungMPPmax.Text = DatenUmrechnung.ArrToStr(p_WR.UEingangsspannungMaximalMPP)
        txtEingangsstromMax.Text = DatenUmrechnung.ArrToStr(p_WR.IEingangsstromMaximum)
        txtNennspannung.Text = DatenUmrechnung.ArrToStr(p_WR.Nennspannung)
        txtNennspannungMax.Text = DatenUmrechnung.ArrToStr(p_WR.UNennspannungMax)
        txtFrequenz.Text = DatenUmrechnung.ArrToStr(p_WR.FrequenzNenn)
        txtPdcMax.Text = DatenUmrechnung.ArrToStr(p_WR.PDCMax)
        txtPdcStart.Text = DatenUmrechnung.ArrToStr(p_WR.PDCStart)
        txtML.Text = DatenUmrechnung.ArrToStr(p_WR.ML)
        txtAnzahlMPPI.Text = DatenUmrechnung.ArrToStr(p_WR.MPPTrackerMPPI)
        txtPdcMaximalMPP.Text = DatenUmrechnung.ArrToStr(p_WR.MPPTrackerMaxMPP)
        chkTransformator.Checked = p_WR.Transformator
        rbEigenverbrNachtAusschalten_ja.Checked = p_WR.EigenverbrauchNachtAusschalten
    End Sub

    ' Die Zeilenumbruchzeichen, die aus einer Bezeichnung entfernt werden (ASCII 13 und 10).
    Private ReadOnly ascii13 As String = Chr(13)
    Private ReadOnly ascii10 As String = Chr(10)

    ''' <summary>Den Wechselrichter zum Bearbeiten in die Felder schreiben (Nothing: Standardwechselrichter).</summary>
    Private Sub FrmWechselrichterEdit(ByVal p_WR As PVscout.Artikel.Wechselrichter)
        setzeWechselrichter(p_WR)
    End Sub

    ''' <summary>Die Artikelsuche der Maske (upSuche), mit der StarteSuche die Herstellerliste durchsucht.</summary>
    Private Function buscarArtikelSchmiede() As UserpartArtikelsuche
        Return upSuche
    End Function

    ''' <summary>Die Überschrift der Rückfragen: der Titel der Maske.</summary>
    Private ReadOnly Property m_CaptionOfMessageBox As String
        Get
            Return Me.Text
        End Get
    End Property

#Region "Wirkungsgradkurven"

    ' Ob ein Punkt der zweiten Wirkungsgradkurve eingetragen ist.

    Private Function hasEta5_2() As Boolean
        Return Not String.IsNullOrWhiteSpace(tb_Eta5_2.Text)
    End Function

    Private Function hasEta75_2() As Boolean
        Return Not String.IsNullOrWhiteSpace(tbEta75_2.Text)
    End Function

    Private Function hasEta10_2() As Boolean
        Return Not String.IsNullOrWhiteSpace(tb_Eta10_2.Text)
    End Function

    Private Function hasEta20_2() As Boolean
        Return Not String.IsNullOrWhiteSpace(tb_Eta20_2.Text)
    End Function

    Private Function hasEta30_2() As Boolean
        Return Not String.IsNullOrWhiteSpace(tb_Eta30_2.Text)
    End Function

    Private Function hasEta50_2() As Boolean
        Return Not String.IsNullOrWhiteSpace(tb_Eta50_2.Text)
    End Function

    Private Function hasEta100_2() As Boolean
        Return Not String.IsNullOrWhiteSpace(tb_Eta100_2.Text)
    End Function

    ''' <summary>Der 5-%-Punkt der ersten Kurve (checkEta5).</summary>
    Private Function checkEta5_1() As Boolean
        Return checkEta5()
    End Function

    ''' <summary>
    ''' Der 75-%-Punkt der ersten Kurve, wie ihre anderen Punkte (checkEta50) gegen den Höchstwert geprüft:
    ''' eingetragen und nicht größer.
    ''' </summary>
    Private Function checkEta75() As Boolean
        Dim checkOK As Boolean = True
        If Eta75.getValueAsDecimal(0) > 0 Then
            If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) > 0 Then
                If TextBoxDescValueUnitLanguage1.getValueAsDecimal(0) < Eta75.getValueAsDecimal(0) Then
                    Eta75.BackColor = Color.Red
                    checkOK = False
                End If
            End If
            If checkOK Then
                Eta75.BackColor = Color.White
            End If
            Return checkOK
        End If
        Eta75.BackColor = Color.Red
        Return False
    End Function

    ''' <summary>Der 75-%-Punkt, wie checkEta50_3 gegen den maximalen Wirkungsgrad geprüft.</summary>
    Private Function checkEta75_3() As Boolean
        Dim ergebnis As Boolean = True
        If Eta75.getValueAsDecimal(0D) > 0 Then
            If EtaMax.getValueAsDecimal(0D) > 0 Then
                If EtaMax.getValueAsDecimal(0D) < Eta75.getValueAsDecimal(0D) Then
                    Eta75.BackColor = Color.Red
                    setStatus(m_toString("FrmWechselrichterEta75"))
                    ergebnis = False
                End If
            End If
            If ergebnis Then
                Eta75.BackColor = Color.White
            End If
            Return ergebnis
        Else
            Eta75.BackColor = Color.Red
            Return False
        End If
    End Function

#End Region

End Class
