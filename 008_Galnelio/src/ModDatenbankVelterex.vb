' Caches the Velterex hooks, rails, module clamps and other articles in module-level lists. Each
' list is filled on first use, or whenever it is empty, through SetzeLive_HerstellerID. When
' ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv is set, the list is then passed to
' SetzteVerfuegbarkeit and SetNeuePreiseAusDb. Every category has a list getter and an overload
' that scans that list for the first article whose Artikelnummer Equals the requested number. Hook
' lists can be filtered by roof-structure material using fixed number lists from the private
' properties, and getDatabaseVelterex merges all four caches into one dictionary keyed by article
' number.
Imports Galnelio.Artikel
Imports Galnelio.Datentypen
Imports Velterex.Typ

Module ModDatenbankVelterex

    'Globale Listen
    Private Database_HakenVelterex As List(Of Galnelio.Artikel.Haken)
    Private Database_SchienenVelterex As List(Of PVscout.Artikel.Schiene)
    Private Database_ModulklemmenVelterex As List(Of Galnelio.Artikel.Artikel)
    Private Database_SonstigesVelterex As List(Of Galnelio.Artikel.Artikel)

    ''' <summary>
    ''' Combined index of all four category caches, keyed by Artikelnummer; getDatabaseVelterex
    ''' fills it only while it is Nothing or empty.
    ''' </summary>
    Private Database_Velterex As Dictionary(Of String, Galnelio.Artikel.Artikel)

    ''' <summary>
    ''' Records the p_inclIgnoreArtikel value the hook cache was last built with; a call passing a
    ''' different value discards Database_HakenVelterex and rebuilds it. Only the hook cache reads
    ''' this flag.
    ''' </summary>
    Private m_inclIgnoreArtikel As Boolean = False

    'Sowie diese Artikelnummern der Haken habe eine DK-Bezug
    Private ReadOnly Property HakenArtikelnummernStandard() As List(Of String)
        Get
            ' A new list is built on every Get, as in all the number properties below, so a caller
            ' may change the result without affecting later reads.
            Dim HakenArtikelnummernStandardListe = New List(Of String)
            HakenArtikelnummernStandardListe.Add("1509x30") 'LH-U Mini
            HakenArtikelnummernStandardListe.Add("1509x31") 'LH-U Mini
            HakenArtikelnummernStandardListe.Add("1509x32") 'LH-U Mini
            HakenArtikelnummernStandardListe.Add("1509x33") 'LH-U Mini
            HakenArtikelnummernStandardListe.Add("1509x34") 'LH-U Mini
            Return HakenArtikelnummernStandardListe
        End Get
    End Property

    Private ReadOnly Property HakenArtikelnummernStockSchrauben() As List(Of String)
        Get
            Dim HakenArtikelnummernStockSchraubenListe = New List(Of String)
            HakenArtikelnummernStockSchraubenListe.Add("1508x30") 'LH-U11 Stockschraube
            HakenArtikelnummernStockSchraubenListe.Add("1508x31") 'LH-U11 Stockschraube
            HakenArtikelnummernStockSchraubenListe.Add("1508x32") 'LH-U11 Stockschraube
            HakenArtikelnummernStockSchraubenListe.Add("1508x33") 'LH-U11 Stockschraube
            HakenArtikelnummernStockSchraubenListe.Add("1508x34") 'LH-U11 Stockschraube
            HakenArtikelnummernStockSchraubenListe.Add("1508x35") 'LH-U11 Stockschraube
            Return HakenArtikelnummernStockSchraubenListe
        End Get
    End Property

    Private ReadOnly Property HakenArtikelnummernSolarbefestiger() As List(Of String)
        Get
            Dim HakenArtikelnummernSolarbefestigerListe = New List(Of String)

            HakenArtikelnummernSolarbefestigerListe.Add("1508x35") 'LH-U11 Stockschraube
            HakenArtikelnummernSolarbefestigerListe.Add("06.054.021") 'SBF 100 Solarbefestiger
            HakenArtikelnummernSolarbefestigerListe.Add("06.054.022") 'SBF 100 Solarbefestiger
            HakenArtikelnummernSolarbefestigerListe.Add("06.054.023") 'SBF 120 Solarbefestiger

            HakenArtikelnummernSolarbefestigerListe.Add("100.044.020") 'SBF 90 Solarbefestiger
            HakenArtikelnummernSolarbefestigerListe.Add("100.044.021") 'SBF 100 Solarbefestiger
            HakenArtikelnummernSolarbefestigerListe.Add("100.044.022") 'SBF 100 Solarbefestiger
            HakenArtikelnummernSolarbefestigerListe.Add("100.044.023") 'SBF 120 Solarbefestiger

            HakenArtikelnummernSolarbefestigerListe.Add("06.054.024") 'SBF 90 Solarbefestiger TW

            Return HakenArtikelnummernSolarbefestigerListe
        End Get
    End Property


    ''' <summary>
    ''' Select Case on an untyped parameter: HOLZ yields only the six screw numbers (no LH-U Mini),
    ''' STAHL yields the nine fastener numbers, and any other value yields an empty list.
    ''' </summary>
    Private ReadOnly Property HakenArtikelnummernTrapez(p_MaterialDK) As List(Of String)
        Get
            Dim HakenArtikelnummern As New List(Of String)

            Select Case (p_MaterialDK)
                Case MaterialDachkonstruktion.HOLZ
                    HakenArtikelnummern.AddRange(HakenArtikelnummernStockSchrauben)
                Case MaterialDachkonstruktion.STAHL
                    HakenArtikelnummern.AddRange(HakenArtikelnummernSolarbefestiger)
            End Select

            Return HakenArtikelnummern
        End Get
    End Property

    ''' <summary>
    ''' HOLZ combines the five standard numbers with the six screw numbers, 11 in total; STAHL gives
    ''' the nine fastener numbers; any other value returns an empty list, which makes bfa return no
    ''' hooks.
    ''' </summary>
    Private ReadOnly Property HakenArtikelnummern(p_MaterialDK) As List(Of String)
        Get
            Dim HakenArtikelnummernListe As New List(Of String)

            Select Case (p_MaterialDK)

                Case MaterialDachkonstruktion.HOLZ

                    HakenArtikelnummernListe.AddRange(ModDatenbankVelterex.HakenArtikelnummernStandard)
                    HakenArtikelnummernListe.AddRange(ModDatenbankVelterex.HakenArtikelnummernStockSchrauben)

                Case MaterialDachkonstruktion.STAHL
                    HakenArtikelnummernListe.AddRange(ModDatenbankVelterex.HakenArtikelnummernSolarbefestiger)
            End Select

            Return HakenArtikelnummernListe
        End Get
    End Property

    Private ReadOnly Property HakenIgnoreListe() As List(Of String)
        Get
            Dim HakenIgnore = New List(Of String)

            HakenIgnore.Add("1508x32") 'LH-U11 Stockschraube
            HakenIgnore.Add("1509x33") 'LH-U Mini
            HakenIgnore.Add("1509x33")
            HakenIgnore.Add("1509x35")

            Return HakenIgnore
        End Get
    End Property

    Private ReadOnly Property DichtungWellblecheListe() As List(Of String)
        Get
            Dim DichtungWellbleche = New List(Of String)

            DichtungWellbleche.Add("1110030")
            DichtungWellbleche.Add("1110031")
            DichtungWellbleche.Add("1110032")

            Return DichtungWellbleche
        End Get
    End Property

    Private ReadOnly Property DichtungTrapezblecheListe() As List(Of String)
        Get

            Dim DichtungTrapezbleche = New List(Of String)

            'Dachziegel und zugehörige Sparks
            DichtungTrapezbleche.Add("1044793")
            DichtungTrapezbleche.Add("1044794")

            'DK Bitumen/Foil lfd.
            DichtungTrapezbleche.Add("1043627")
            DichtungTrapezbleche.Add("1043628")
            DichtungTrapezbleche.Add("1043631")
            DichtungTrapezbleche.Add("1043632")
            DichtungTrapezbleche.Add("1043633")
            DichtungTrapezbleche.Add("1043634")
            DichtungTrapezbleche.Add("1043635")
            DichtungTrapezbleche.Add("1043636")
            DichtungTrapezbleche.Add("1043637")
            DichtungTrapezbleche.Add("1043638")
            DichtungTrapezbleche.Add("1043639")
            DichtungTrapezbleche.Add("1043640")
            DichtungTrapezbleche.Add("1043641")

            Return DichtungTrapezbleche
        End Get
    End Property

    Public Function getDatabaseHakenVelterex(p_inclIgnoreArtikel As Boolean) As List(Of Galnelio.Artikel.Haken)
        ' A flag change swaps in an empty list, which the Count = 0 test below treats like a first
        ' load, forcing a rebuild. Example: a first call with False finds the field Nothing and
        ' builds with the flag still False; a later call with True differs, empties the cache,
        ' rebuilds it and stores True.
        If p_inclIgnoreArtikel <> m_inclIgnoreArtikel Then
            Database_HakenVelterex = New List(Of Galnelio.Artikel.Haken)
        End If


        ' An empty cache cannot be told apart from an unloaded one, so if loading yields no hooks,
        ' every call repeats the load.
        If Database_HakenVelterex Is Nothing OrElse Database_HakenVelterex.Count = 0 Then
            Database_HakenVelterex = New List(Of Galnelio.Artikel.Haken)
            ' The flag is recorded only when the list is actually rebuilt, so it always matches
            ' the contents of Database_HakenVelterex.
            m_inclIgnoreArtikel = p_inclIgnoreArtikel

            ' The freshly created list object is handed over, so whatever this call and the two
            ' price calls put into it is what stays cached and is returned.
            SetzeLive_HerstellerID(Database_HakenVelterex)

            'nochmal Preise überschreiben
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                SetzteVerfuegbarkeit(Database_HakenVelterex, True)
                SetNeuePreiseAusDb(Database_HakenVelterex, True)
            End If

        End If

        Return Database_HakenVelterex
    End Function


    ''' <summary>
    ''' Linear scan of the cached hooks: the first article whose Artikelnummer Equals p_ArtNum wins,
    ''' and Nothing is returned when none matches. A flag different from the last one rebuilds the
    ''' cache before the scan.
    ''' </summary>
    Public Function getDatabaseHakenVelterex(p_ArtNum As Object, p_inclIgnoreArtikel As Boolean) As Galnelio.Artikel.Haken
        Dim returnArtikel As Galnelio.Artikel.Haken = Nothing

        For Each artikel In ModDatenbankVelterex.getDatabaseHakenVelterex(p_inclIgnoreArtikel)
            If artikel.Artikelnummer.Equals(p_ArtNum) Then
                returnArtikel = artikel

                Exit For
            End If
        Next

        Return returnArtikel
    End Function
    ''' <summary>
    ''' Returns the cached hooks whose number is in the material's list, keeping cache order.
    ''' </summary>
    Public Function bfa(p_MaterialDk As Object, p_inclIgnoreArtikel As Boolean) As List(Of Galnelio.Artikel.Haken)
        Dim returnListe = New List(Of Galnelio.Artikel.Haken)
        For Each haken In getDatabaseHakenVelterex(p_inclIgnoreArtikel)
            ' HakenArtikelnummern is evaluated again for every hook in the loop, and each
            ' evaluation builds new lists.
            If ModDatenbankVelterex.HakenArtikelnummern(p_MaterialDk).Contains(haken.Artikelnummer) Then
                returnListe.Add(haken)
            End If
        Next

        Return returnListe
    End Function

    ''' <summary>
    ''' Same filter as bfa but against HakenArtikelnummernTrapez, so for HOLZ the LH-U Mini hooks
    ''' are left out.
    ''' </summary>
    Public Function getDatabaseHakenVelterexTrapez(p_MaterialDk As Object, p_inclIgnoreArtikel As Boolean) As List(Of Galnelio.Artikel.Haken)
        Dim returnListe = New List(Of Galnelio.Artikel.Haken)
        For Each haken In getDatabaseHakenVelterex(p_inclIgnoreArtikel)
            If ModDatenbankVelterex.HakenArtikelnummernTrapez(p_MaterialDk).Contains(haken.Artikelnummer) Then
                returnListe.Add(haken)
            End If
        Next

        Return returnListe
    End Function

    ''' <summary>
    ''' The screw list is checked first; the fastener list is checked only for non-empty text, CStr
    ''' turning Nothing into an empty string. Example: 1508x30 gives True through the first list,
    ''' 06.054.021 through the second, and an empty value gives False.
    ''' </summary>
    Public Function istStockschraubeOderSonderbefestiger(p_Artikelnummer) As Boolean

        If ModDatenbankVelterex.HakenArtikelnummernStockSchrauben.Contains(p_Artikelnummer) Then
            Return True
        Else
            If CStr(p_Artikelnummer) <> "" Then
                If ModDatenbankVelterex.HakenArtikelnummernSolarbefestiger.Contains(p_Artikelnummer) Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' True only for a non-empty number in HakenArtikelnummernSolarbefestiger; because 1508x35 also
    ''' sits in that list, that screw counts as a fastener here too.
    ''' </summary>
    Public Function istSonderbefestiger(p_Artikelnummer) As Boolean
        If CStr(p_Artikelnummer) <> "" Then
            If ModDatenbankVelterex.HakenArtikelnummernSolarbefestiger.Contains(p_Artikelnummer) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same lazy fill as the hook cache but without an include flag, so it is built once and reused
    ''' until it is found empty.
    ''' </summary>
    Public Function getDatabaseSchienenVelterex() As List(Of PVscout.Artikel.Schiene)
        If Database_SchienenVelterex Is Nothing OrElse Database_SchienenVelterex.Count = 0 Then
            Database_SchienenVelterex = New List(Of PVscout.Artikel.Schiene)

            SetzeLive_HerstellerID(Database_SchienenVelterex)

            'nochmal Preise überschreiben
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                SetzteVerfuegbarkeit(Database_SchienenVelterex, True)
                SetNeuePreiseAusDb(Database_SchienenVelterex, True)
            End If


        End If

        Return Database_SchienenVelterex
    End Function

    ''' <summary>
    ''' First rail whose Artikelnummer Equals p_ArtNum, or Nothing; loads the rail cache if needed.
    ''' </summary>
    Public Function getDatabaseSchienenVelterex(p_ArtNum) As PVscout.Artikel.Schiene
        Dim returnArtikel As PVscout.Artikel.Schiene = Nothing

        For Each Artikel In ModDatenbankVelterex.getDatabaseSchienenVelterex()
            If Artikel.Artikelnummer.Equals(p_ArtNum) Then
                returnArtikel = Artikel
                Exit For
            End If
        Next

        Return returnArtikel
    End Function

    'wie es aussieht unmöglich, dass ein Schienenanbieter keine Standardschiene anbietet
    Private Function getFehlendeSchienenFuerManuelleStueckliste(p_ArtikelVorlage, p_OrginalArtNr) As PVscout.Artikel.Schiene
        Dim Schiene = New PVscout.Artikel.Schiene

        Schiene.Verpackungseinheit = p_ArtikelVorlage.Verpackungseinheit

        If CStr(p_OrginalArtNr) = "NVT" Then
            Schiene.Hersteller = "Velterex"

            Schiene.Artikelnummer = "108362000"
        Else
            Schiene.Hersteller = "Velterex"

            Schiene.Artikelnummer = "108362000"
        End If

        Schiene.Einheit = p_ArtikelVorlage.Einheit

        ' Every occurrence of 200 is removed from each language text, e.g. Profil 200 becomes
        ' Profil with a trailing space and 2000 becomes 0; the English text is passed again as the
        ' sixth argument.
        Schiene.Beschreibung1 = New ArtikelText(p_ArtikelVorlage.Beschreibung1.Beschreibung_de_DE.Replace("200", ""), p_ArtikelVorlage.Beschreibung1.Beschreibung_en_GB.Replace("200", ""), p_ArtikelVorlage.Beschreibung1.Beschreibung_es_ES.Replace("200", ""), p_ArtikelVorlage.Beschreibung1.Beschreibung_fr_FR.Replace("200", ""), p_ArtikelVorlage.Beschreibung1.Beschreibung_it_IT.Replace("200", ""), p_ArtikelVorlage.Beschreibung1.Beschreibung_en_GB.Replace("200", ""))


        Return Schiene
    End Function

    ''' <summary>
    ''' Lazily filled module clamp cache, reloaded only while Nothing or empty, with prices and
    ''' availability applied in the same order as for hooks and rails.
    ''' </summary>
    Public Function getDatabaseModulklemmenVelterex() As List(Of Galnelio.Artikel.Artikel)


        If Database_ModulklemmenVelterex Is Nothing OrElse Database_ModulklemmenVelterex.Count = 0 Then
            Database_ModulklemmenVelterex = New List(Of Galnelio.Artikel.Artikel)

            SetzeLive_HerstellerID(Database_ModulklemmenVelterex)

            'nochmal Preise überschreiben
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                SetzteVerfuegbarkeit(Database_ModulklemmenVelterex, True)
                SetNeuePreiseAusDb(Database_ModulklemmenVelterex, True)
            End If

        End If

        Return Database_ModulklemmenVelterex
    End Function

    ''' <summary>
    ''' First clamp whose Artikelnummer Equals p_ArtNum, or Nothing.
    ''' </summary>
    Public Function getDatabaseModulklemmenVelterex(p_ArtNum) As Galnelio.Artikel.Artikel
        Dim returnArtikel As Galnelio.Artikel.Artikel = Nothing

        For Each Artikel In ModDatenbankVelterex.getDatabaseModulklemmenVelterex()
            If Artikel.Artikelnummer.Equals(p_ArtNum) Then
                returnArtikel = Artikel
                Exit For
            End If

        Next
        Return returnArtikel
    End Function

    Public Function getDatabaseDichtungVelterex(p_Dacheindeckung) As List(Of Galnelio.Artikel.Artikel)
        Dim returnListe = New List(Of Galnelio.Artikel.Artikel)
        Return returnListe
    End Function

    ''' <summary>
    ''' Cache for all remaining articles, filled the same way as the other categories.
    ''' </summary>
    Public Function getDatabaseSonstigesVelterex() As List(Of Galnelio.Artikel.Artikel)


        If Database_SonstigesVelterex Is Nothing OrElse Database_SonstigesVelterex.Count = 0 Then
            Database_SonstigesVelterex = New List(Of Galnelio.Artikel.Artikel)

            SetzeLive_HerstellerID(Database_SonstigesVelterex)

            'nochmal Preise überschreiben
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                SetzteVerfuegbarkeit(Database_SonstigesVelterex, True)
                SetNeuePreiseAusDb(Database_SonstigesVelterex, True)
            End If

        End If

        Return Database_SonstigesVelterex
    End Function

    ''' <summary>
    ''' First article in the remaining-articles cache whose Artikelnummer Equals p_ArtNum, or
    ''' Nothing.
    ''' </summary>
    Public Function getDatabaseSonstigesVelterex(p_ArtNum) As Galnelio.Artikel.Artikel
        Dim returnArtikel As Galnelio.Artikel.Artikel = Nothing

        For Each Artikel In ModDatenbankVelterex.getDatabaseSonstigesVelterex
            If Artikel.Artikelnummer.Equals(p_ArtNum) Then
                returnArtikel = Artikel

                Exit For
            End If
        Next
        Return returnArtikel
    End Function

    ''' <summary>
    ''' Builds the dictionary from the four category getters on first use, loading any category not
    ''' cached yet. Article numbers must be unique across all four categories, because
    ''' Dictionary.Add throws ArgumentException on a repeated key. p_inclIgnoreArtikel only takes
    ''' effect while the dictionary is being built.
    ''' </summary>
    Public Function getDatabaseVelterex(p_inclIgnoreArtikel As Boolean) As List(Of Galnelio.Artikel.Artikel)
        If Database_Velterex Is Nothing OrElse Database_Velterex.Count = 0 Then

            Database_Velterex = New Dictionary(Of String, Galnelio.Artikel.Artikel)

            For Each Artikel In getDatabaseHakenVelterex(p_inclIgnoreArtikel)
                Database_Velterex.Add(Artikel.Artikelnummer, Artikel)
            Next

            For Each Artikel In getDatabaseSchienenVelterex()
                Database_Velterex.Add(Artikel.Artikelnummer, Artikel)
            Next

            For Each Artikel In getDatabaseModulklemmenVelterex()
                Database_Velterex.Add(Artikel.Artikelnummer, Artikel)
            Next

            For Each Artikel In getDatabaseSonstigesVelterex()
                Database_Velterex.Add(Artikel.Artikelnummer, Artikel)
            Next

        End If
        ' A new list over the values is returned, so callers can add or remove entries without
        ' touching the dictionary; the article objects themselves are the ones held in the caches.
        Return New List(Of Galnelio.Artikel.Artikel)(Database_Velterex.Values)

    End Function


    ''' <summary>
    ''' Scans the merged list with Equals on Artikelnummer rather than indexing the dictionary;
    ''' returns the first match or Nothing.
    ''' </summary>
    Public Function getDatabaseVelterex(p_ArtNum As Object, p_inclIgnoreArtikel As Boolean) As Galnelio.Artikel.Artikel

        Dim returnArtikel As Galnelio.Artikel.Artikel = Nothing


        Dim datenbank As List(Of Galnelio.Artikel.Artikel) = Nothing
        datenbank = getDatabaseVelterex(p_inclIgnoreArtikel)

        For Each Artikel In datenbank
            If Artikel.Artikelnummer.Equals(p_ArtNum) Then
                returnArtikel = Artikel
                Exit For
            End If
        Next

        Return returnArtikel

    End Function

End Module
