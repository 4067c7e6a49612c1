Namespace GUI.Auslegung
    Partial Public Class UserFilterWechselrichter

        ' Die Teile des Filters rufen einige seiner Methoden unter anderen Namen: den Filter aus den
        ' Steuerelementen lesen (getFilterWechselrichterVonGUI), einen Filter in die Steuerelemente
        ' schreiben (schreibeFilterWechselrichterAufGUI), die Liste nach einem Filter vorsortieren
        ' (doFilterWechselrichterVorsotieren), alle bzw. keine Wechselrichter wählen (toogle), die
        ' Wechselrichterliste anzeigen (schreibeWechselrichterListeAufGui), den gewählten Filter speichern
        ' (speichern_WechselrichterFilter).

        Private Function getFilterEinstellungen() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Function FilterWechselrichterFromGui() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Function GetUserFilterWR() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Function getFilterWechselrichter() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Sub SetFilterValues(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter)
            schreibeFilterWechselrichterAufGUI(p_Filter)
        End Sub

        Private Sub initFilterParametersInControl(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter)
            schreibeFilterWechselrichterAufGUI(p_Filter)
        End Sub

        Private Sub setFilterWechselrichterView(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_Name As String)
            doFilterWechselrichterVorsotieren(p_Filter, p_Name)
        End Sub

        Private Sub applyFilter(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_ListView As System.Windows.Forms.ListView)
            doFilterWechselrichterVorsotieren(p_Filter, get_Filter_name())
        End Sub

        Private Sub selectAll(ByVal p_Alle As Boolean)
            toogle(p_Alle)
        End Sub

        Private Sub setWechselrichterListe(ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter)
            schreibeWechselrichterListeAufGui(p_arrWechselrichter)
        End Sub

        ''' <summary>Die Zeilen der Wechselrichterliste löschen, bevor schreibeListView sie neu füllt.</summary>
        Private Sub Loeschen()
            ListView1.Items.Clear()
        End Sub

        ''' <summary>Die Zeilen, die schreibeListView in m_ListeWR gesammelt hat, in die Liste stellen und das Zeichnen wieder freigeben.</summary>
        Private Sub zeigeWechselrichterListe()
            ListView1.Items.Clear()
            If m_ListeWR IsNot Nothing Then ListView1.Items.AddRange(m_ListeWR.ToArray())
            ListView1.EndUpdate()
        End Sub

        ''' <summary>Die Liste neu laden (IReloadable.ReloadMe).</summary>
        Private Sub reload()
            ReloadMe()
        End Sub

        Private Sub speichereFilter()
            speichern_WechselrichterFilter(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Den gewählten gespeicherten Filter löschen (Knopf und Entf-Taste).</summary>
        Private Sub OnClearFilters()
            loescheFilter()
        End Sub

        ''' <summary>Die Liste der gespeicherten Filter neu laden und den genannten wählen.</summary>
        Private Sub FilterlisteLaden(ByVal p_FilterName As String, ByVal p_VorhandeneFilterAuswaehlen As Boolean)
            initComboBoxWechselrichterFilter(p_FilterName, p_VorhandeneFilterAuswaehlen)
        End Sub

        ''' <summary>Den Filter anwenden: die Liste nach ihm vorsortieren (wie der Knopf Vorsortieren).</summary>
        Private Sub Suchen(ByVal p_Sender As Object, ByVal p_e As EventArgs)
            buVorsotieren_Click(p_Sender, p_e)
        End Sub

        ''' <summary>Die Steuerelemente auf die Richtwerte eines neuen Filters zurücksetzen.</summary>
        Private Sub Reset(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter)
            ResetMe()
        End Sub

        ''' <summary>Filter und Wechselrichterliste neu anzeigen.</summary>
        Private Sub ReloadItems(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_Liste As List(Of PVscout.Artikel.Wechselrichter))
            ladeFilter(p_Filter, p_Liste)
        End Sub

        ''' <summary>Die Wechselrichter der Datenbank, nach dem Filter der Steuerelemente vorsortiert.</summary>
        Private Function getGefilterteWechselrichter() As List(Of PVscout.Artikel.Wechselrichter)
            Dim l_Filter As Galnelio.PVGenerator.FilterWechselrichter = getFilterWechselrichterVonGUI()
            Dim l_Liste As List(Of PVscout.Artikel.Wechselrichter) = getWechselrichterListe()
            If l_Filter Is Nothing OrElse l_Liste Is Nothing Then Return l_Liste
            Return l_Filter.WechselrichterVorsortieren(l_Liste, get_Filter_name())
        End Function

        Private Sub fillListView(ByVal p_Liste As List(Of PVscout.Artikel.Wechselrichter))
            If p_Liste IsNot Nothing Then schreibeListView(p_Liste.ToArray())
        End Sub

        ''' <summary>
        ''' Die gespeicherten Einstellungen laden: die Empfänger von eventWerteLaden füllen die gespeicherten
        ''' Filter, den Filter, die gewählten Artikelnummern und die Leistungsgrenzen; Filter und Auswahl kommen
        ''' in die Steuerelemente.
        ''' </summary>
        Private Sub ladeEinstellungen()
            Dim l_Filter As Galnelio.PVGenerator.FilterWechselrichter = Nothing
            Dim l_Artikelnummern As List(Of String) = Nothing
            RaiseEvent eventWerteLaden(Me, m_GespeicherteFilter, l_Filter, l_Artikelnummern, m_minValueACNennleistung, m_maxValueACNennleistung, m_minValueDCNennleistung, m_maxValueDCNennleistung, m_minValueACNennleistung_Total, m_maxValueACNennleistung_Total)
            If l_Filter IsNot Nothing Then schreibeFilterWechselrichterAufGUI(l_Filter)
            If l_Artikelnummern IsNot Nothing Then setGewaehlteWechselrichterArtikelnummern(l_Artikelnummern)
        End Sub

        ''' <summary>Beim Verlassen der Seite die Werte der Steuerelemente als Filter zurückschreiben (SaveMe).</summary>
        Private Sub initFilterParametersInFilter()
            SaveMe()
        End Sub

        ''' <summary>Die Wechselrichterliste nach dem Filter der Steuerelemente neu füllen.</summary>
        Private Sub filtern()
            fillListView(getGefilterteWechselrichter())
        End Sub

        ''' <summary>Die Anlagenleistung des Projekts in kWp.</summary>
        Private Function getAnlagenleistung() As Double
            Return ModPVscout.g_projekt.Anlagenleistung_kWp
        End Function

        ''' <summary>Größe und Lage der Filterfelder an die Breite anpassen (setWRFilterSize).</summary>
        Private Sub UserFilterWechselrichter_Resize(ByVal p_Sender As Object, ByVal p_e As EventArgs)
            setWRFilterSize()
        End Sub

        Private Function getListe() As List(Of PVscout.Artikel.Wechselrichter)
            Return getWechselrichterListe()
        End Function

        ''' <summary>
        ''' Solange die Auslegung rechnet (p_Laeuft), sind die Auswahl der Hersteller und der
        ''' Wechselrichter gesperrt.
        ''' </summary>
        Private Sub ButtonsAndControlsDerMarkenauswahlhilfeSetzen(ByVal p_Laeuft As Boolean)
            lvHersteller.Enabled = Not p_Laeuft
            lvListe.Enabled = Not p_Laeuft
        End Sub

        ''' <summary>Die Liste der gespeicherten Filter füllen und den genannten wählen.</summary>
        Private Sub setFilterAuswahl(ByVal p_GewaehlterFilterName As String, ByVal p_VorhandeneFilterAuswaehlen As Boolean)
            initComboBoxWechselrichterFilter(p_GewaehlterFilterName, p_VorhandeneFilterAuswaehlen)
        End Sub

        ''' <summary>Der Standardfilter: ein neuer Filter mit seinen Richtwerten (wie ResetMe ihn nimmt).</summary>
        Private Function getStandardFilter() As Galnelio.PVGenerator.FilterWechselrichter
            Return New Galnelio.PVGenerator.FilterWechselrichter
        End Function

        ''' <summary>Alle Wechselrichter der Datenbank.</summary>
        Private Function getWechselrichterListe() As List(Of PVscout.Artikel.Wechselrichter)
            Return ModPVscout.getWechselrichterDatabase()
        End Function

        ''' <summary>Schreibt den Filter in die Steuerelemente und zeigt die Wechselrichterliste.</summary>
        Private Sub ladeFilter(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_Liste As List(Of PVscout.Artikel.Wechselrichter))
            schreibeFilterWechselrichterAufGUI(p_Filter)
            If p_Liste IsNot Nothing Then setWechselrichterListe(p_Liste.ToArray())
        End Sub

        ' Die Grenzen der DC-Nennleistung, die der Filter zeigt.
        Private Function getMinDCLeistung() As Decimal
            Return m_minValueDCNennleistung
        End Function

        Private Function getMaxDCLeistung() As Decimal
            Return m_maxValueDCNennleistung
        End Function

        ' Eine Zeile der Wechselrichterliste ist gewählt, wenn ihr Kästchen gesetzt ist.
        Private Function isLVDetailsSelektiert(ByVal p_Zeile As System.Windows.Forms.ListViewItem) As Boolean
            Return p_Zeile IsNot Nothing AndAlso p_Zeile.Checked
        End Function

        Private Sub setLVDetailsSelektiert(ByVal p_Zeile As System.Windows.Forms.ListViewItem, ByVal p_Selektiert As Boolean)
            If p_Zeile IsNot Nothing Then p_Zeile.Checked = p_Selektiert
        End Sub

        ' Meldungen im Statusmonitor zeigen bzw. entfernen.
        Private Sub setMsg(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(p_Sender, p_Meldung)
        End Sub

        Private Sub unsetMsg(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(p_Sender, p_Meldung)
        End Sub

        Private Sub Status(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            setMsg(p_Sender, p_Meldung)
        End Sub

        Private Sub StatusHinzufuegen(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            setMsg(Me, p_Meldung)
        End Sub

        Private Sub StatusEntfernen(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            unsetMsg(Me, p_Meldung)
        End Sub

        ' getFilterWechselrichterVonGUI nimmt den gespeicherten Filter, wenn das Kästchen "vorhandenen Filter
        ' verwenden" gesetzt und einer gewählt ist: das Kästchen und die Auswahl des Designers.
        Private ReadOnly Property rbChooseBetterTarifGewaehltbarJA As System.Windows.Forms.CheckBox
            Get
                Return cbVorhandenenFilterVerwenden
            End Get
        End Property

        Private ReadOnly Property cobWechselrichterTarif As Galnelio.Controls.ComboBoxLanguage
            Get
                Return comboFilterWaehlen
            End Get
        End Property

        ''' <summary>Die Liste der Wechselrichter (lvListe des Designers).</summary>
        Private ReadOnly Property listWechselrichter As Galnelio.Controls.ListView
            Get
                Return lvListe
            End Get
        End Property

        ''' <summary>Die größte Abweichung vom MPP, die die Liste zeigt (Feld des Filters).</summary>
        Private ReadOnly Property AbweichungListviewMaxWert_MP As Decimal
            Get
                Return UserFilterWechselrichter_MaxAbweichungVomMPTextBox.Value
            End Get
        End Property

        ' Zustände, die die Teile setzen und lesen
        Private isInitFinished As Boolean
        Private m_cbCheckStateChange As Boolean
        Private AuslegungVerwendeSolarEdgeOptimizer As Boolean
        Private Doppelkonverterextension As Boolean

    End Class
End Namespace
