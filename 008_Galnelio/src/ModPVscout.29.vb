' Loads and saves the XML-stored user settings (PV module filter profiles, storage filters,
' customer and contact lists) through Galnelio.Helper.XML.Serialisation, and looks up articles in
' the product databases by article number or by cable specification. readListeFilterPVModule reads
' the user filter list first, then the shipped list from the database folder, and adds each
' shipped profile whose name the user list lacks. The lookup functions each fetch a whole database
' list from a getXDatabase call and scan it in order, returning the first match or Nothing. The
' cable route list is cached in Database_KabelStrecken and loaded only when that cache is Nothing
' or empty.
Imports PVscout.Artikel
Imports Galnelio.Helper.XML
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Kontakt
Imports System.Reflection
Imports Galnelio.Interface

Partial Module ModPVscout


#Region "Variable"

#Region "Database"

#End Region

#End Region

#Region "Read Write Database Files"

    ''' <summary>
    ''' liest die Konfiguration der Spalteneinstellungen
    ''' </summary>
    Private Function readListeFilterPVModule() As Galnelio.PVGenerator.FilterPVModulListe

        'Anwenderdaten
        Dim p_ListeAnwender As Galnelio.PVGenerator.FilterPVModulListe = Nothing
        ' The user list is read first. If it stays Nothing, the standard list is used in its place.
        Galnelio.Helper.XML.Serialisation(Of Galnelio.PVGenerator.FilterPVModulListe).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), p_ListeAnwender, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

        'LocalDirectories
        Dim p_Liste As Galnelio.PVGenerator.FilterPVModulListe = Nothing
        ' The shipped list comes from the database folder, not the user data folder, so the user
        ' list can lag behind it after new profiles are delivered.
        Galnelio.Helper.XML.Serialisation(Of Galnelio.PVGenerator.FilterPVModulListe).startDeSerialize(getStandardImportFilterPV(), p_Liste, Galnelio.Helper.XML.enumSerialisationType.NONE, False)
        ' If the user file gave nothing, both variables now point to the same list object. In the
        ' loop below every shipped name is then found in the user list, so no profile is added and
        ' the shipped list is returned as is.
        If p_ListeAnwender Is Nothing Then
            p_ListeAnwender = p_Liste
        End If

        'alle Namen durchgehen und prüfen, ob vorhanden
        If Not p_Liste Is Nothing AndAlso Not p_Liste.getNamen Is Nothing AndAlso p_Liste.getNamen.Count > 0 Then
            ' Example: shipped names {A, B, C} and user names {A, C} mean only B is copied into
            ' the user list; user profiles named A and C keep their own settings.
            For Each temp_name As String In p_Liste.getNamen
                Dim isVorhanden As Boolean
                isVorhanden = False
                ' The user names are compared only when the user list holds at least one name;
                ' otherwise every standard profile is added.
                If Not p_ListeAnwender Is Nothing AndAlso Not p_ListeAnwender.getNamen Is Nothing AndAlso p_ListeAnwender.getNamen.Count > 0 Then
                    ' Plain linear search through the user names; it stops at the first equal
                    ' name.
                    For Each temp_name_anwender As String In p_ListeAnwender.getNamen
                        If temp_name = temp_name_anwender Then
                            isVorhanden = True
                            Exit For
                        End If
                    Next
                End If

                ' A user list with zero names reaches this point for every shipped name, so all
                ' shipped profiles are copied into it.
                If isVorhanden = False Then
                    ' füge falls nicht vorhanden das Profil hinzu
                    ModPVscout.addProfil(p_ListeAnwender, temp_name, readProfil(p_Liste, temp_name))
                End If
            Next
        End If

        ' Returns the merged user list, or Nothing when neither file yielded a list.
        Return p_ListeAnwender


    End Function

    ''' <summary>
    ''' Der Ordner der mitgelieferten PV-Modul-Filter (der Datenbankordner, wie bei den Wechselrichterfiltern).
    ''' </summary>
    Private Function getStandardImportFilterPV() As String
        ' The shipped PV module filters are read from the same folder path as the article
        ' databases.
        Return getPfadDatabaseInklDirectorySeparatorChar()
    End Function

    ''' <summary>
    ''' Das Filterprofil p_Name der Liste; Nothing, wenn sie keines unter dem Namen hält.
    ''' </summary>
    Private Function readProfil(ByVal p_Liste As Galnelio.PVGenerator.FilterPVModulListe, ByVal p_Name As String) As Galnelio.PVGenerator.FilterPVModule
        ' Takes the shipped profile stored under the name; the caller copies it into the user list
        ' unchanged.
        Return p_Liste.getFilter(p_Name)
    End Function

    ''' <summary>
    ''' Legt das Filterprofil unter p_Name in die Liste.
    ''' </summary>
    Friend Sub addProfil(ByVal p_Liste As Galnelio.PVGenerator.FilterPVModulListe, ByVal p_Name As String, ByVal p_Profil As Galnelio.PVGenerator.FilterPVModule)
        ' Delegates to setFilter, so how an existing entry with the same name is handled is
        ' decided there.
        p_Liste.setFilter(p_Name, p_Profil)
    End Sub

    ''' <summary>
    ''' schreibt die Konfiguration der Spalteneinstellungen
    ''' </summary>
    Private Sub writeListeFiltePVModule(ByVal p_Liste As Object)

        ' A Nothing list leaves the file on disk untouched instead of overwriting it.
        If p_Liste Is Nothing Then
            Exit Sub
        End If

        ' Written to the same user data path, with the same True argument, that
        ' readListeFilterPVModule reads from, so a saved list is what the next read returns.
        Galnelio.Helper.XML.Serialisation(Of Object).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), p_Liste, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

    End Sub

    ''' <summary>
    ''' schreibt die Konfiguration der Spalteneinstellungen
    ''' </summary>
    Private Sub writeListeFilterWechselrichter(ByVal p_Liste As Object)

        ' As with the PV module filters, Nothing writes nothing.
        If p_Liste Is Nothing Then
            Exit Sub
        End If

        ' Uses the same path call with True as the PV module filter read and write above.
        Galnelio.Helper.XML.Serialisation(Of Object).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), p_Liste, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

    End Sub

    ''' <summary>
    ''' liest die Konfiguration der Spalteneinstellungen der PV-Speicher
    ''' </summary>
    Public Function readListeFilterPVspeicher() As Galnelio.PVGenerator.FilterPVSpeicherListe

        ' Unlike the PV module filters, there is no shipped fallback list here.
        Dim p_Liste As Galnelio.PVGenerator.FilterPVSpeicherListe = Nothing

        'Anwenderdaten
        Galnelio.Helper.XML.Serialisation(Of Galnelio.PVGenerator.FilterPVSpeicherListe).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), p_Liste, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

        ' Returns Nothing when the deserializer leaves the variable unset, so callers must handle
        ' a missing storage filter file.
        Return p_Liste
    End Function

    ''' <summary>
    ''' schreibt die Konfiguration der Spalteneinstellungen
    ''' </summary>
    Public Sub writeListeFilterPVSpeicher(ByVal p_Liste As Galnelio.PVGenerator.FilterPVSpeicherListe)

        ' Nothing is not written, which keeps an existing file intact.
        If p_Liste Is Nothing Then
            Exit Sub
        End If

        ' Serialized with its concrete list type, matching the type readListeFilterPVspeicher
        ' deserializes.
        Galnelio.Helper.XML.Serialisation(Of Galnelio.PVGenerator.FilterPVSpeicherListe).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), p_Liste, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

    End Sub


#Region "Benutzer"

    ''' <summary>
    ''' gibt die Datenbank für die Kundendaten zurück
    ''' </summary>
    Public Function getBenuterKundendatenDatabase() As List(Of Kundendaten)

        ' The list is created before the call; what is returned is whatever the deserializer
        ' leaves in the variable.
        Dim p_listeKundendaten As List(Of Kundendaten) = New List(Of Kundendaten)

        ' Uses the False path argument, unlike the filter lists, which pass True.
        Galnelio.Helper.XML.Serialisation(Of List(Of Kundendaten)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), p_listeKundendaten, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

        Return p_listeKundendaten

    End Function

    ''' <summary>
    ''' gibt die Datenbank für die Ansprechpartner zurück
    ''' </summary>
    Public Function getBenuterAnsprechpartnerDatabase() As List(Of Ansprechpartner)

        Dim p_listeAnsprechpartner As List(Of Ansprechpartner) = New List(Of Ansprechpartner)

        ' Same pattern as the customer data: a new list is prepared, the user data path with False
        ' is read, and the result is returned as left by the deserializer.
        Galnelio.Helper.XML.Serialisation(Of List(Of Ansprechpartner)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), p_listeAnsprechpartner, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

        Return p_listeAnsprechpartner

    End Function

#End Region
#End Region

#Region "get"

    ''' <summary>
    ''' gibt die PV-Module zu einer bestimmten Montageart zurück
    ''' </summary>
    ''' <param name="p_montageart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getPVModulDatabaseNachMontageart(ByVal p_montageart As Galnelio.Dachzeichnung.Typ.GeneratorMontage) As List(Of Galnelio.Artikel.PVModul)
        ' Result list built fresh on each call, so callers may change it without touching the
        ' cached module database.
        Dim p_listeReturn As List(Of Galnelio.Artikel.PVModul) = New List(Of Galnelio.Artikel.PVModul)
        Dim p_listeAlle As List(Of Galnelio.Artikel.PVModul) = getPVModulDatabase()

        For Each p_modul As Galnelio.Artikel.PVModul In p_listeAlle

            ' The empty branch skips unavailable modules; of the available ones, only modules
            ' whose frame type equals RAHMEN are kept.
            If p_modul.ArtikelIstVerfuegbar = False Then
            ElseIf Galnelio.Typ.PVModulrahmen.Equals(p_modul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) Then
                p_listeReturn.Add(p_modul)
            End If

        Next

        Return p_listeReturn

    End Function

    ''' <summary>
    ''' gibt die Wechselrichter unter Berücksichtigung der Filter zurück
    ''' </summary>
    ''' <param name="p_WRFilter" >gibt die Filter zurück </param>
    ''' <returns> </returns>
    ''' <remarks></remarks>
    Public Function getWechselrichterDatabase(ByVal p_WRFilter As Galnelio.PVGenerator.FilterWechselrichter) As List(Of Wechselrichter)
        ' Starts from the full inverter database each call.
        Dim p_listeWR As List(Of Wechselrichter) = getWechselrichterDatabase()

        ' Without a filter the whole database list is returned unchanged.
        If p_WRFilter Is Nothing Then
            Return p_listeWR
        End If

        ' The filter presorts the list, passing an empty string as the second argument.
        Return p_WRFilter.WechselrichterVorsortieren(p_listeWR, String.Empty)

    End Function

#Region "Verkabelung"

    ''' <summary>
    ''' gibt die Datenbank der Kabelstrecken zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getKabelStreckenDatabase() As List(Of KabelStrecke)

        ' Lazy load: an empty cached list counts as not loaded, so an empty database file is read
        ' again on every call.
        If Database_KabelStrecken Is Nothing OrElse Database_KabelStrecken.Count = 0 Then

            Galnelio.Helper.XML.Serialisation(Of List(Of KabelStrecke)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_KabelStrecken, Galnelio.Helper.XML.enumSerialisationType.NONE, False)

            ' Availability is set before prices, and both only while prices and availability are
            ' switched on in the style settings.
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                SetzteVerfuegbarkeit(Of KabelStrecke)(Database_KabelStrecken, True)
                SetNeuePreiseAusDb(Of KabelStrecke)(Database_KabelStrecken, True)
            End If
            ' The rebate group is assigned on every load, whatever the price setting.
            setzeArtikelRabattgruppe(Database_KabelStrecken)
        End If

        Return Database_KabelStrecken

    End Function

#End Region


#Region "ArtikelDatenbank"

#Region "Elektrik"

    ''' <summary>
    '''     gibt den DC-Freischalter mit der übergeordneten Artikelnummer zurück
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDCFreischalterAusDB(ByVal p_Artikelnummer As String) As Freischalter
        Dim p_listeFreischalter As List(Of Freischalter)
        ' The whole switch database is loaded; a Nothing result ends the lookup with Nothing.
        p_listeFreischalter = getFreischalterDatabase()

        If p_listeFreischalter Is Nothing Then
            Return Nothing
        End If

        ' VB Like treats the argument as a pattern, so wildcards in it match, e.g. "AB*" matches
        ' parent numbers "AB1" and "AB22". Only DC switch subcategory items are searched, and
        ' FirstOrDefault gives Nothing when none fits.
        Return (From q As Galnelio.Artikel.Freischalter In p_listeFreischalter Select q Where q.ArtikelUnterkategorieGleich(Galnelio.Typ.Artikelunterkategorieart.DC_FREISCHALTER) 
                                                                                                  Where q.ArtikelnummerUebergeordnet Like p_Artikelnummer).FirstOrDefault

    End Function

    ''' <summary>
    ''' gibt ein Kabelstrecke-Artikel aus der DB zurück
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getKabelSteckeAusDBdurchArtikelnummer(ByVal p_Artikelnummer As String) As KabelStrecke
        ' Shares the cached cable route database with getKabelstreckenArrAusDB.
        Dim p_Database As List(Of KabelStrecke) = getKabelStreckenDatabase()

        If p_Database Is Nothing Then
            Return Nothing
        End If

        For Each p_artikel As KabelStrecke In p_Database

            ' Unavailable articles are skipped, so a number that exists only on unavailable
            ' articles gives Nothing.
            If Not p_artikel.ArtikelIstVerfuegbar Then
                Continue For
            End If

            If p_artikel Is Nothing Then
                Continue For
            End If

            ' Exact string comparison; the first available match wins when numbers repeat.
            If p_artikel.Artikelnummer = p_Artikelnummer Then
                Return p_artikel
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' gibt Verkabelungsstrecken-Liste mit der richtigen Spezifikation zurück
    ''' </summary>
    ''' <param name="p_defaultEinfachekabellaenge"></param>
    ''' <param name="p_kabelstreckentyp"></param>
    ''' <param name="p_Steckeranschlusstyp"></param>
    ''' <param name="p_steckertyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getKabelstreckenArrAusDB(ByVal p_minQuerschnitt_qmm As Decimal, ByVal p_maxQuerschnitt_qmm As Decimal, ByVal p_defaultEinfachekabellaenge As Decimal, ByVal p_kabelstreckentyp As Galnelio.Typ.Strecke, ByVal p_Steckeranschlusstyp As Galnelio.Typ.Anschluss, ByVal p_steckertyp As Galnelio.Typ.Stecker) As List(Of Strecke)

        ' Each call scans the whole cached cable route database.
        Dim p_Database As List(Of KabelStrecke) = getKabelStreckenDatabase()

        If p_Database Is Nothing Then
            Return Nothing
        End If

        'Hole alle fraglichen Kabelstrecken aus der Datenbank
        Dim p_ArrKabelstrecken As List(Of KabelStrecke) = Nothing
        ' Stays Nothing unless at least one route matches, so callers get Nothing, never an empty
        ' list.
        Dim iArrKabelstrecken As List(Of Strecke) = Nothing

        For Each p_artikel As KabelStrecke In p_Database

            If Not p_artikel.ArtikelIstVerfuegbar Then
                Continue For
            End If

            If p_artikel Is Nothing Then
                Continue For
            End If

            ' Connection cables ignore the requested plug type and accept any plug except
            ' UNBEKANNT; all other route types need the exact plug type.
            If p_kabelstreckentyp.Equals(Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG) Then

                'alle anderen Parameter
                If p_artikel.Nennquerschnitt_mm2 >= p_minQuerschnitt_qmm AndAlso p_artikel.Nennquerschnitt_mm2 <= p_maxQuerschnitt_qmm Then
                    If p_artikel.StreckenTyp.Equals(p_kabelstreckentyp) Then
                        If p_artikel.Anschluss.Equals(p_Steckeranschlusstyp) Then
                            If Not p_artikel.Stecker.Equals(Galnelio.Typ.Stecker.UNBEKANNT) Then

                                ' A length of -1 means any length; any other value needs an exact
                                ' match, so 10 selects only 10 m routes, not 9.5 m.
                                If p_defaultEinfachekabellaenge <> -1 Then
                                    If p_artikel.EinfacheLaenge_m = p_defaultEinfachekabellaenge Then
                                        addKabelStreckeArr(p_ArrKabelstrecken, p_artikel)
                                    End If
                                Else
                                    addKabelStreckeArr(p_ArrKabelstrecken, p_artikel)
                                End If

                            End If
                        End If
                    End If
                End If

            Else

                ' Same cross-section, route type and connection checks as for connection cables.
                If p_artikel.Nennquerschnitt_mm2 >= p_minQuerschnitt_qmm AndAlso p_artikel.Nennquerschnitt_mm2 <= p_maxQuerschnitt_qmm Then
                    If p_artikel.StreckenTyp.Equals(p_kabelstreckentyp) Then
                        If p_artikel.Anschluss.Equals(p_Steckeranschlusstyp) Then
                            ' Exact plug match applies only to non-connection route types.
                            If p_artikel.Stecker.Equals(p_steckertyp) Then
                                If p_defaultEinfachekabellaenge <> -1 Then
                                    If p_artikel.EinfacheLaenge_m = p_defaultEinfachekabellaenge Then
                                        addKabelStreckeArr(p_ArrKabelstrecken, p_artikel)
                                    End If
                                Else
                                    addKabelStreckeArr(p_ArrKabelstrecken, p_artikel)
                                End If
                            End If
                        End If
                    End If
                End If

            End If

        Next

        'übergebe die Arrays an Kabelstrecken-Objekt
        iArrKabelstrecken = Nothing
        ' Matches are converted to Strecke objects only when there is at least one; otherwise the
        ' Nothing set above is returned.
        If Not p_ArrKabelstrecken Is Nothing AndAlso p_ArrKabelstrecken.Count > 0 Then

            iArrKabelstrecken = New List(Of Strecke)

            For Each temp_p_ArrKabelstrecken As KabelStrecke In p_ArrKabelstrecken
                ' Each match is converted via KonvertiereZuIStrecke, keeping the database order.
                iArrKabelstrecken.Add(temp_p_ArrKabelstrecken.KonvertiereZuIStrecke())
            Next

        End If

        Return iArrKabelstrecken

    End Function

    ''' <summary>
    ''' ByRef lets the first add create the caller's list, which is why the caller can start from
    ''' Nothing. The Object argument is converted to KabelStrecke when added to the typed list.
    ''' </summary>
    Private Sub addKabelStreckeArr(ByRef p_kabelStrecken As List(Of KabelStrecke), ByVal p_Kabelstrecke As Object)

        If p_kabelStrecken Is Nothing Then
            p_kabelStrecken = New List(Of KabelStrecke)
        End If

        p_kabelStrecken.Add(p_Kabelstrecke)
    End Sub

#End Region
#Region "Strukturen"

    ''' <summary>
    ''' gibt die Struktur-Komponente zurück nach einer bestimmten Art
    ''' </summary>
    ''' <param name="p_Artikelnummer" ></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getCalnoviaArtikelAusDB(ByVal p_Artikelnummer As String) As Calnovia.Artikel.Artikel

        ' The Calnovia database is fetched before the argument is checked.
        Dim p_Datenbank As List(Of Calnovia.Artikel.Artikel) = ModDatenbankCalnovia.getDatabaseArtikelCalnovia()

        ' The text "nothing" in any letter case marks no article; LCase also makes a Nothing
        ' argument compare as an empty string.
        If LCase(p_Artikelnummer) = "nothing" Then
            Return Nothing
        End If

        If p_Datenbank Is Nothing Then
            Return Nothing
        End If

        ' Exact, first-match search with no availability check, unlike the cable route lookup.
        For Each p_artikel As Calnovia.Artikel.Artikel In p_Datenbank
            If p_artikel.Artikelnummer = p_Artikelnummer Then
                Return p_artikel
            End If
        Next

        Return Nothing
    End Function

#End Region

#Region "Montagesysteme"

    ''' <summary>
    ''' gibt die Stütze aus der Datenbank zurück
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getStuetzenAusDB(ByVal p_Artikelnummer As String) As Stuetzen
        ' Searches the support database by exact article number; availability is not checked.
        Dim p_Datenbank As List(Of Stuetzen) = getStuetzenDatabase()

        If p_Datenbank Is Nothing Then
            Return Nothing
        End If

        For Each p_artikel As Stuetzen In p_Datenbank
            If p_artikel.Artikelnummer = p_Artikelnummer Then
                Return p_artikel
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' gibt den Haken aus der Montagesystem-Datenbank zurück
    ''' </summary>
    ''' <param name="p_Artikelnummer" ></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getHakenAusDB(ByVal p_Artikelnummer As String) As PVscout.Interfaces.IBefestigungsmittel

        ' The hook is returned through the fastener interface, so callers see only
        ' IBefestigungsmittel members.
        Dim p_Database As List(Of Haken) = getHakenDatabase()

        If p_Database Is Nothing Then
            Return Nothing
        End If

        For Each p_artikel As Haken In p_Database

            ' First hook with an equal article number wins; Nothing when none matches.
            If p_artikel.Artikelnummer = p_Artikelnummer Then
                Return p_artikel
            End If
        Next

        Return Nothing
    End Function

    Public Function getUnterkonstruktionAusDB(ByVal p_Artikelnummer As String) As Unterkonstruktion

        ' Same exact-number, first-match search over the substructure database, with no
        ' availability check.
        Dim p_Database As List(Of Unterkonstruktion) = getUnterkonstruktionDatabase()

        If p_Database Is Nothing Then
            Return Nothing
        End If

        For Each p_artikel As Unterkonstruktion In p_Database
            If p_artikel.Artikelnummer = p_Artikelnummer Then
                Return p_artikel
            End If
        Next

        Return Nothing
    End Function

#End Region

#End Region

#End Region

End Module
