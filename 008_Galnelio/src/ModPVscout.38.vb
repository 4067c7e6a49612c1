' Handles the inverter filter and design events that the main dialog g_dlgMain raises. Loading the
' filter seeds the project's filter from a default when needed and works out AC/DC power ranges
' over the inverter database. Saving writes the filter list back and stores the chosen article
' numbers on g_projekt. Starting a design first checks that the roofs hold modules, then collects
' the checked inverters and runs the combination calculation on the shared
' m_auslegungsBackgroundWorker; cancelling detaches that worker so the next start creates a new
' one.
#Region " Imports "



Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Datenbank
Imports Galnelio.Projektdatenmodell
Imports Galnelio.Einheit
Imports Galnelio.Artikel
Imports Galnelio.Lizenz
Imports Galnelio.Sprache
Imports Galnelio.DBTransfer
Imports Galnelio.Web.Kundendatenbank

Imports Calnovia.Montagesysteme

Imports Galnelio.CAD
Imports PVscout
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Forms

Imports Obrotor.Ballastberechnung
Imports Galnelio.Lastberechnung.Wind

#End Region

Partial Public Module ModPVscout

#Region " Eigenschaften "


    'Gewählte Analge


#End Region

#Region " Funktionen "


#Region " Wechselrichter caused "

    ''' <summary>
    ''' Every range value is ByRef and is only ever widened: a max is raised and a min is lowered by
    ''' each inverter. The values the caller passes in are therefore the starting bounds.
    ''' </summary>
    Private Sub g_dlgMain_eventUserFilterWechselrichterWerteLaden(ByVal p_sender As Object, ByRef r_lstFiler As PVGenerator.FilterWechselrichterListe, ByRef r_filter As PVGenerator.FilterWechselrichter, ByRef r_lstArtikelnummern As System.Collections.Generic.List(Of String), ByRef r_minValueACNennleistung As Decimal, ByRef r_maxValueACNennleistung As Decimal, ByRef r_minValueDCNennleistung As Decimal, ByRef r_maxValueDCNennleistung As Decimal, ByRef r_minValueACNennleistung_Total As Decimal, ByRef r_maxValueACNennleistung_Total As Decimal) Handles g_dlgMain.eventUserFilterWechselrichterWerteLaden
        Dim lstWRListe As List(Of PVscout.Artikel.Wechselrichter)

        'Filterliste laden
        r_lstFiler = CType(readListeFilterWechselrichter(), PVGenerator.FilterWechselrichterListe)

        ' Without a project, r_filter is left exactly as the caller passed it.
        If g_projekt IsNot Nothing Then
            ' Filter anpassen
            If g_projekt.FilterWechselrichter Is Nothing AndAlso r_lstFiler IsNot Nothing AndAlso g_SettingsApplication IsNot Nothing AndAlso g_SettingsApplication.DefaultWRFilterVerwenden Then
                g_projekt.FilterWechselrichter = r_lstFiler.getFilter(g_SettingsApplication.DefaultWRFilterName)
            End If
            r_filter = g_projekt.FilterWechselrichter
        End If

        'Lade Listen
        lstWRListe = getWechselrichterDatabase()

        ' When the database returns Nothing, the caller's range values stay untouched.
        If lstWRListe IsNot Nothing Then

            ' Example: if the caller starts with max 0 and min 0 and the inverters have DC
            ' maximums 5 and 8, max ends at 8. Min stays 0, because no positive value is below it.
            For Each wrArtikel As PVscout.Artikel.Wechselrichter In lstWRListe
                If wrArtikel.DCNennleistungMax > r_maxValueDCNennleistung Then
                    r_maxValueDCNennleistung = wrArtikel.DCNennleistungMax
                End If
                If wrArtikel.DCNennleistungMax < r_minValueDCNennleistung Then
                    r_minValueDCNennleistung = wrArtikel.DCNennleistungMax
                End If

                ' Both AC bounds come from the upper end of each inverter's AC range
                ' (ACNennleistungsbereichMax), not from its lower end.
                If wrArtikel.ACNennleistungsbereichMax > r_maxValueACNennleistung Then
                    r_maxValueACNennleistung = wrArtikel.ACNennleistungsbereichMax
                End If
                If wrArtikel.ACNennleistungsbereichMax < r_minValueACNennleistung Then
                    r_minValueACNennleistung = wrArtikel.ACNennleistungsbereichMax
                End If
            Next
        End If

        ' The total AC range is fixed, whatever is in the database.
        r_minValueACNennleistung_Total = Decimal.Zero
        r_maxValueACNennleistung_Total = 10000000

    End Sub

    ''' <summary>
    ''' p_filter is cast to the project filter type and stored as the project's filter, replacing
    ''' any earlier one. The article number list is stored as the same list reference that was
    ''' passed in.
    ''' </summary>
    Private Sub g_dlgMain_eventUserFilterWechselrichterWerteSpeicheren(ByVal p_sender As Object, ByVal p_lstFiler As Object, ByVal p_filter As Object, ByVal p_lstArtikelnummern As System.Collections.Generic.List(Of String), ByVal p_WRSicherungZeichnen As Boolean) Handles g_dlgMain.eventUserFilterWechselrichterWerteSpeichern
        ' Filterliste
        writeListeFilterWechselrichter(p_lstFiler)    'Formaldaten speichern..!!


        If g_projekt IsNot Nothing Then

            '---------------------------------------------------
            'Auf neue PV Generator Version mit WrMitAkku umbauen!!
            '---------------------------------------------------
            g_projekt.FilterWechselrichter = CType(p_filter, PVGenerator.FilterWechselrichter)
            ' Without a current load profile, the battery option of the filter is forced to NEIN,
            ' so the check below is skipped.
            If getAktuellenLastgang(True) Is Nothing Then
                g_projekt.FilterWechselrichter.WrMitAkku = Galnelio.Typ.EntscheidungErweitert.NEIN
            End If

            ' The loop runs only when the battery option is JA and new combinations exist. It
            ' stops at the first combination for which CheckKombiWrMitSpeicher returns True.
            If g_projekt.FilterWechselrichter.WrMitAkku IsNot Nothing AndAlso g_projekt.FilterWechselrichter.WrMitAkku = Galnelio.Typ.EntscheidungErweitert.JA _
                AndAlso m_neueKombis IsNot Nothing Then
                Dim bWrMitSpeicher As Boolean = False
                For Each komi As Galnelio.Auslegung.Kombination.Data In m_neueKombis.getKombinationen

                    bWrMitSpeicher = CheckKombiWrMitSpeicher(komi)

                    If bWrMitSpeicher = True Then
                        Exit For
                    End If
                Next
            End If

            ' Gewählte Wechselrichter
            g_projekt.GewaehlteWechselrichterArtikelnummern = p_lstArtikelnummern
            g_projekt.WechselrichterSicherungenImAusdruck = p_WRSicherungZeichnen
        End If

    End Sub

    ''' <summary>
    ''' Sets the power factor to zero on the project, and on its filter if there is one. g_projekt
    ''' must not be Nothing when this is called.
    ''' </summary>
    Public Sub resetLeistungsfaktorCosPhi()
        'keine verschiedenen LeistunsFaktoren während einer Auslegung!!!!
        g_projekt.LeistungsfaktorCosPhi = Decimal.Zero
        If g_projekt.FilterWechselrichter Is Nothing Then
            Exit Sub
        End If
        g_projekt.FilterWechselrichter.Leistungsfaktor_CosPhi = Decimal.Zero
    End Sub

    ''' <summary>
    ''' Reads straight from g_projekt, so a project must be loaded.
    ''' </summary>
    Public ReadOnly Property LeistungsfaktorCosPhi() As Decimal
        Get
            Return g_projekt.LeistungsfaktorCosPhi
        End Get
    End Property

    ''' <summary>
    ''' The result ends True only when a design is possible and the project has no combination list
    ''' yet. An existing list turns it to False.
    ''' </summary>
    Private Sub eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_Vorhanden(ByVal p_sender As Object, ByRef r_auslegungMoeglich_und_nochkeineVorhanden As Boolean)

        'noch keine Auslegung vorhanden, ehe auslegung gestartet wird
        g_dlgMain_eventUserFilterWechselrichterAuslegungMoeglich(p_sender, r_auslegungMoeglich_und_nochkeineVorhanden)

        If r_auslegungMoeglich_und_nochkeineVorhanden Then

            If g_projekt.ListeKombis Is Nothing OrElse g_projekt.ListeKombis.getKombinationen Is Nothing Then
                'Dem Projekt wurde noch keine Wechselrichterauswahl beigeordnet, damit kann auch noch keine (Wechselrichter-)Auslegung vorhanden sein!!
                Return
            End If

            r_auslegungMoeglich_und_nochkeineVorhanden = False
        End If

    End Sub

    ''' <summary>
    ''' The result is set True first and is cleared only by the zero-module case. The earlier
    ''' too-few-modules message is removed before recounting, so a stale warning does not remain
    ''' after modules have been added.
    ''' </summary>
    Private Sub g_dlgMain_eventUserFilterWechselrichterAuslegungMoeglich(ByVal p_sender As Object, ByRef r_auslegungMoeglich As Boolean) Handles g_dlgMain.eventUserFilterWechselrichterTesterAuslegungMoeglich

        'Ist Auslegung noch möglich? Prüfung
        Dim gesamtModulAnzahl As Integer = 0

        r_auslegungMoeglich = True
        g_dlgMain.removeMessage(getStatusMessage(1))

        gesamtModulAnzahl = 0


        ' The module counts of all roofs are summed, so one roof with modules is enough to allow a
        ' design.
        For Each singleDach In getDaecher()
            gesamtModulAnzahl += singleDach.getAnzahlModule
        Next

        If gesamtModulAnzahl = 0 Then
            Dim msg As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.AUSLEGUNG_PVANZAHL_ZU_GERING, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            g_dlgMain.addMessage(msg)
            r_auslegungMoeglich = False
        End If

    End Sub

    ''' <summary>
    ''' Runs the same possibility check as the dialog, then starts the calculation with the
    ''' inverters checked in the project filter.
    ''' </summary>
    Public Sub StarteAuslegungExtern()
        Dim bauslegungMoeglich As Boolean = True

        Dim lstWRListe As List(Of PVscout.Artikel.Wechselrichter)
        Dim nListAnzahlMoeglicheWR As Integer
        Dim WrArtikelnummer As String

        g_dlgMain_eventUserFilterWechselrichterAuslegungMoeglich(Nothing, bauslegungMoeglich)
        If Not bauslegungMoeglich Then
            Exit Sub
        End If

        lstWRListe = New List(Of PVscout.Artikel.Wechselrichter)


        ' Only the article numbers checked in the project filter are used. With no filter or an
        ' empty selection, the list stays empty and the check further down ends the method.
        If g_projekt.FilterWechselrichter IsNot Nothing AndAlso g_projekt.FilterWechselrichter.CheckedArtikelnummerListe IsNot Nothing AndAlso g_projekt.FilterWechselrichter.CheckedArtikelnummerListe.Count > 0 Then

            For Each WrArtikelnummer In g_projekt.FilterWechselrichter.CheckedArtikelnummerListe
                ' Each inverter is looked up in the database by article number. The start handler
                ' skips any Nothing entries when it records the article numbers.
                lstWRListe.Add(CType(getWechselrichterAusDB(WrArtikelnummer), PVscout.Artikel.Wechselrichter))
            Next
        End If

        ' The number of inverters above which the user is asked whether to continue.
        nListAnzahlMoeglicheWR = 25

        'Prüfe ob mehr Wechselrichter selektiert sind als ausgelegt werden können
        If lstWRListe.Count > nListAnzahlMoeglicheWR AndAlso ModMsgBox.MsgBox(stringReplace(getText("ERR_WR_Anzahl_Auslegung_Frage"), nListAnzahlMoeglicheWR), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "", 0UI, 0US, 0) = MsgBoxResult.No Then
            ' Because of AndAlso, the question appears only when more than 25 are checked. For
            ' example, 30 checked inverters trigger the question, and answering No stops here;
            ' answering Yes continues with all 30.
            Exit Sub
        End If

        If lstWRListe.Count <= 0 Then
            ModMsgBox.MsgBox(getText(""), MsgBoxStyle.Information, "", 0UI, 0US, 0)
            Exit Sub
        End If

        ' The dialog is marked as designing before the worker starts.
        g_dlgMain.setAuslegungAktiv(True)

        Call g_dlgMain_eventUserFilterWechselrichterStartBerechnungDerKominationen(Nothing, lstWRListe)
    End Sub

    ''' <summary>
    ''' The result is only ever set to True. In both early returns it keeps whatever value the
    ''' caller passed in.
    ''' </summary>
    Private Sub g_dlgMain_eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhanden(ByVal p_sender As Object, ByRef r_SindBenutzerWechselrichterVorhanden As Boolean) Handles g_dlgMain.eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhanden

        'Gibt es benutzer -> WR?

        If getBenuterWRDatabase() Is Nothing Then
            Return
        End If
        If getBenuterWRDatabase().Count <= 0 Then

            Return
        End If

        r_SindBenutzerWechselrichterVorhanden = True

    End Sub

    'Berechnung der Auslegung starten /abbrechen
    Private Sub g_dlgMain_eventUserFilterWechselrichterStartBerechnungDerKominationen(ByVal sender As Object, ByVal p_ListeWechselrichter As List(Of PVscout.Artikel.Wechselrichter)) Handles g_dlgMain.eventUserFilterWechselrichterStartBerechnungDerKominationen
        Try
            ' While a calculation is running, a new start request is ignored. A worker is created
            ' only when none exists.
            If Not m_auslegungsBackgroundWorker Is Nothing Then
                If (m_auslegungsBackgroundWorker.IsBusy) Then
                    Exit Sub
                End If
            Else
                m_auslegungsBackgroundWorker = New System.ComponentModel.BackgroundWorker()
            End If

            'Startet Berechnung von Kombinationen
            m_auslegungsBackgroundWorker.WorkerSupportsCancellation = True

            ' The handlers are attached on each start. stopAuslegungBerechnen detaches them again
            ' and drops the worker.
            AddHandler m_auslegungsBackgroundWorker.DoWork, AddressOf auslegungsBackgroundWorker_DoWork
            AddHandler m_auslegungsBackgroundWorker.RunWorkerCompleted, AddressOf auslegungsBackgroundWorker_RunWorkerCompleted
            g_dlgMain.setWaiting()

            'Alle gewählten Wechselrichterartikelnummern speichern
            If g_projekt IsNot Nothing Then
                ' The stored article number list is reused and cleared if present, then refilled
                ' from the passed inverters, skipping Nothing entries.
                If g_projekt.GewaehlteWechselrichterArtikelnummern Is Nothing Then
                    g_projekt.GewaehlteWechselrichterArtikelnummern = New List(Of String)
                Else
                    g_projekt.GewaehlteWechselrichterArtikelnummern.Clear()
                End If
                For Each Wechselrichter In p_ListeWechselrichter
                    If Wechselrichter Is Nothing Then
                        Continue For
                    End If
                    g_projekt.GewaehlteWechselrichterArtikelnummern.Add(CType(Wechselrichter, PVscout.Artikel.Wechselrichter).Artikelnummer)
                Next
            End If
            ' The inverter list becomes the worker's argument for DoWork.
            m_auslegungsBackgroundWorker.RunWorkerAsync(p_ListeWechselrichter)

        Catch ex As Exception

        End Try

    End Sub


    Private Sub g_dlgMain_eventUserFilterWechselrichterBerechnungDerKominationenAbbrechen(ByVal sender As Object) Handles g_dlgMain.eventUserFilterWechselrichterBerechnungDerKominationenAbbrechen
        'keine übergebenen Parameter notwendig
        Call stopAuslegungBerechnen()
    End Sub

    ''' <summary>
    ''' CancelAsync only requests cancellation. Setting the field to Nothing makes the next start
    ''' build a fresh worker. The dialog is told the design is done even when no worker existed.
    ''' </summary>
    Private Sub stopAuslegungBerechnen()
        If m_auslegungsBackgroundWorker IsNot Nothing Then
            m_auslegungsBackgroundWorker.CancelAsync()
            RemoveHandler m_auslegungsBackgroundWorker.DoWork, AddressOf auslegungsBackgroundWorker_DoWork
            RemoveHandler m_auslegungsBackgroundWorker.RunWorkerCompleted, AddressOf auslegungsBackgroundWorker_RunWorkerCompleted
            m_auslegungsBackgroundWorker = Nothing
        End If

        Call g_dlgMain.doneAuslegung()
    End Sub
#End Region

    ''' <summary>
    ''' Gibt einen Hashtable zurück, in der alle Werte nach der Herstellerid oder dem StringHersteller sortiert sind.
    ''' </summary>
    Private Function getWechselrichterList_Hersteller(ByVal p_wr_list As List(Of PVscout.Artikel.Wechselrichter)) As Hashtable
        ' Groups inverters under a text key of manufacturer plus MPP tracker count. Catalogue
        ' articles use HerstellerID; the user's own articles use the manufacturer name. For
        ' example, ID "12" with 2 trackers gives the key "122".
        Dim wrs As New Hashtable()
        For Each wr As PVscout.Artikel.Wechselrichter In p_wr_list
            If Not wr.IstEigenerArtikel Then
                'Artikel ist weder ein benutzer Artikel noch ein neuer Artikel 

                If Not wrs.ContainsKey(wr.HerstellerID & wr.AnzahlMppTracker) Then
                    wrs.Add(wr.HerstellerID & wr.AnzahlMppTracker, New List(Of PVscout.Artikel.Wechselrichter))
                End If
                CType(wrs(wr.HerstellerID & wr.AnzahlMppTracker), List(Of PVscout.Artikel.Wechselrichter)).Add(wr)
            Else
                If Not wrs.ContainsKey(wr.Hersteller & wr.AnzahlMppTracker) Then
                    wrs.Add(wr.Hersteller & wr.AnzahlMppTracker, New List(Of PVscout.Artikel.Wechselrichter))
                End If
                CType(wrs(wr.Hersteller & wr.AnzahlMppTracker), List(Of PVscout.Artikel.Wechselrichter)).Add(wr)
            End If
        Next
        Return wrs
    End Function


    ''' <summary> 
    ''' Liest Dachinfoliste aus
    ''' </summary>
    Public Function getDachInfoListeMitVarianz(ByVal p_ModulvarianzAktiv As Boolean) As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        ' The entries of this list are changed in place when variation is active.
        Dim dachinfoliste As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo) = g_projekt.Daecherliste.getDachInfoListe

        If p_ModulvarianzAktiv Then
            For i As Integer = 0 To dachinfoliste.Count - 1
                ' Each roof is matched by DachID to its entry in the maximum-module list.
                For Each maxdachinfo In g_projekt.Daecherliste.getDachInfoListeMaxAnzahlModule
                    If dachinfoliste(i).DachID = maxdachinfo.DachID Then
                        dachinfoliste(i).ModulAnzahlVariationSchrittweite = 1
                        ' The variation always spans from 0 modules up to the roof's maximum.
                        ' Example with a maximum of 40: at 0 modules, negative 0 and positive 40;
                        ' at 40, negative 40 and positive 0; at 25, negative 25 and positive 15.
                        If dachinfoliste(i).AnzahlModule = 0 Then
                            dachinfoliste(i).ModulAnzahlVariationNegativ = 0
                            dachinfoliste(i).ModulAnzahlVariationPositiv = maxdachinfo.AnzahlModule
                        Else
                            If dachinfoliste(i).AnzahlModule = maxdachinfo.AnzahlModule Then
                                dachinfoliste(i).ModulAnzahlVariationNegativ = maxdachinfo.AnzahlModule
                                dachinfoliste(i).ModulAnzahlVariationPositiv = 0
                            Else
                                dachinfoliste(i).ModulAnzahlVariationNegativ = dachinfoliste(i).AnzahlModule
                                dachinfoliste(i).ModulAnzahlVariationPositiv = maxdachinfo.AnzahlModule - dachinfoliste(i).AnzahlModule
                            End If
                        End If

                    End If
                Next
            Next
        End If

        Return dachinfoliste
    End Function


    ''' <summary> 
    ''' Liest Dachinfoliste aus
    ''' </summary>
    Public Function getDachInfoListe() As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        ' Returns the roof info without any module variation values.
        Dim dachinfoliste As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo) = g_projekt.Daecherliste.getDachInfoListe
        Return dachinfoliste
    End Function

    Public Function IstFroniusWechselrichter(p_Wechselrichter As PVscout.Artikel.Wechselrichter) As Boolean
        Dim nPosition As Integer
        ' A case-sensitive search for the manufacturer name anywhere in the trimmed text.
        ' Hersteller must not be Nothing.
        nPosition = p_Wechselrichter.Hersteller.Trim.IndexOf("Fronius")
        If nPosition <> -1 Then
            Return True
        End If
        Return False

    End Function

#End Region


    ' The status message of the design check by its number (1: too few
    ' modules for a design), as the check adds it.
    Private Function getStatusMessage(ByVal p_Nummer As Integer) As Galnelio.Controls.StatusMonitor.Objekt
        ' Only number 1 is known; any other number gives Nothing.
        If p_Nummer = 1 Then
            Return New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.AUSLEGUNG_PVANZAHL_ZU_GERING, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
        End If
        Return Nothing
    End Function

End Module
