''' <summary>
''' Holds the MiveTro article catalogues (screws, rails, rail types, hooks, substructure parts and
''' clamps) in module-level lists and offers lookups over them. Each getDatabase getter loads its
''' list lazily by binary deserialisation from the database folder and caches it. For article lists
''' the getter then applies availability and prices when that feature is switched on, and always
''' sets manufacturer IDs. Lookup overloads scan the cached lists by article number, and helpers
''' pick clamps by module thickness or rails by type. Separately, the erzeuge functions parse
''' semicolon-separated embedded resource text through getAlleZeileEinerResourceDatei into fresh
''' lists, and reloadMiveTroDatenbanken clears and reloads every cache.
''' </summary>
Module ModDatenbankMiveTro
    ''' <summary>
    ''' Screw cache: Nothing until getDatabaseSchraubenMiveTro first runs, and reset to Nothing by
    ''' reloadMiveTroDatenbanken.
    ''' </summary>
    Dim Database_MiveTroSchrauben As List(Of MiveTro.Artikel.Schraube)

    ''' <summary>
    ''' Builds screw articles from the embedded screw resource, one per data row, without touching
    ''' the cache. Columns: 0 article number, 1 availability, 2–6 and 7–11 the two description
    ''' texts, 13 manufacturer, 14 packaging unit, 15 update date, 16 screw type. Column 12 is not
    ''' read, and the unit is fixed to piece.
    ''' </summary>
    Public Function erzeugeSchraube() As List(Of MiveTro.Artikel.Schraube)
        Dim database As New List(Of MiveTro.Artikel.Schraube)
        Dim alleZeilen As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.MiveTro_Schrauben)
        Dim schraube As MiveTro.Artikel.Schraube
        For Each line As String In alleZeilen
            ' The split is a plain split on ";" with no quoting, so a semicolon inside a
            ' description shifts every later column.
            Dim subs() As String = line.Split(";")
            ' Rows with fewer than 17 cells (indexes 0–16) are skipped silently; extra trailing
            ' cells are ignored.
            If subs.GetLength(0) < 17 Then
                Continue For
            End If

            schraube = New MiveTro.Artikel.Schraube

            ' Only the article number is trimmed; other cells keep surrounding spaces, which
            ' matters for the exact string matches below.
            schraube.Artikelnummer = subs(0).Trim()
            ' Only the exact text "True" gives True; "true", "1" or "True " all give False.
            If subs(1) = "True" Then
                schraube.ArtikelIstVerfuegbar = True
            Else
                schraube.ArtikelIstVerfuegbar = False
            End If
            ' Each ArtikelText is built from five consecutive cells, passed in column order.
            schraube.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(subs(2), subs(3), subs(4), subs(5), subs(6))
            schraube.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(subs(7), subs(8), subs(9), subs(10), subs(11))
            ' For parsed articles the order number is always the article number.
            schraube.BestellNummer = schraube.Artikelnummer
            schraube.Einheit = Galnelio.Typ.Unit.STUECK
            schraube.Hersteller = subs(13)
            schraube.IstEigenerArtikel = False
            schraube.Verpackungseinheit = subs(14)
            schraube.UpdateDatum = subs(15)

            ' Type text that matches no Case, including spelling variants, falls back to Unbekannt
            ' rather than failing; the text "Senkkopf" maps to SenkKopf.
            Select Case subs(16)
                Case "HolzSchraube"
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.HolzSchraube
                Case "InbusSchraube"
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.InbusSchraube
                Case "Mutter"
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.Mutter
                Case "SechskantSchraube"
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.SechskantSchraube
                Case "SpezialSchraube"
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.SpezialSchraube
                Case "Senkkopf"
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.SenkKopf
                Case "Zylinderkopfschraube"
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
                Case Else
                    schraube.Schraubentyp = MiveTro.Artikel.Schraube.enumSchraubenTyp.Unbekannt
            End Select

            database.Add(schraube)
        Next

        Return database

    End Function

    ''' <summary>
    ''' Lazy loader: an unset or empty cache triggers a load, otherwise the cached list itself is
    ''' returned, so all callers share one list instance. Because an empty list counts as not
    ''' loaded, a file that yields no screws is read again on every call.
    ''' </summary>
    Public Function getDatabaseSchraubenMiveTro() As List(Of MiveTro.Artikel.Schraube)

        If Database_MiveTroSchrauben Is Nothing OrElse
            Database_MiveTroSchrauben.Count = 0 Then

            ' The freshly created list is handed to the deserialiser together with the database
            ' folder path; whatever it loads is what gets cached.
            Database_MiveTroSchrauben = New List(Of MiveTro.Artikel.Schraube)
            Galnelio.Helper.XML.Serialisation(Of List(Of MiveTro.Artikel.Schraube)).startDeSerialize(
                 getPfadDatabaseInklDirectorySeparatorChar(), Database_MiveTroSchrauben,
                 Galnelio.Helper.XML.enumSerialisationType.BINARY, True)

            ' Availability is applied before prices, and both steps are skipped while
            ' PreiseUndVerfügbarkeitAktiv returns False.
            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_MiveTroSchrauben, True)
                ModPVscout.SetNeuePreiseAusDb(Database_MiveTroSchrauben, True)
            End If

            ' Manufacturer IDs are set on every load, independent of the price and availability
            ' switch.
            ModPVscout.SetzeLive_HerstellerID(Of MiveTro.Artikel.Schraube)(Database_MiveTroSchrauben)

        End If

        Return Database_MiveTroSchrauben
    End Function

    ''' <summary>
    ''' Linear scan that returns the first screw whose article number equals p_ArtNum, or Nothing;
    ''' the result is the object held in the cache.
    ''' </summary>
    Public Function getDatabaseSchraubenMiveTro(p_ArtNum) As MiveTro.Artikel.Schraube
        Dim schraube As MiveTro.Artikel.Schraube = Nothing
        For Each s As MiveTro.Artikel.Schraube In getDatabaseSchraubenMiveTro()
            If s.Artikelnummer = p_ArtNum Then
                schraube = s
                Exit For
            End If
        Next
        Return schraube

    End Function

    ''' <summary>
    ''' Rail cache, filled by getDatabaseSchieneMiveTro and reset by reloadMiveTroDatenbanken.
    ''' </summary>
    Dim Database_MiveTroSchienen As List(Of MiveTro.Artikel.Schiene)

    ''' <summary>
    ''' Parses rail rows like erzeugeSchraube, but needs 18 cells: column 12 is the unit, 16 the
    ''' rail length and 17 whether the item is a bar (IstStange).
    ''' </summary>
    Public Function erzeugeSchienen() As List(Of MiveTro.Artikel.Schiene)
        Dim database As New List(Of MiveTro.Artikel.Schiene)
        Dim alleZeilen As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.MiveTro_Schienen)
        Dim schiene As MiveTro.Artikel.Schiene
        For Each line As String In alleZeilen
            Dim subs() As String = line.Split(";")
            If subs.GetLength(0) < 18 Then
                Continue For
            End If

            schiene = New MiveTro.Artikel.Schiene

            schiene.Artikelnummer = subs(0).Trim()
            If subs(1) = "True" Then
                schiene.ArtikelIstVerfuegbar = True
            Else
                schiene.ArtikelIstVerfuegbar = False
            End If
            schiene.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(subs(2), subs(3), subs(4), subs(5), subs(6))
            schiene.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(subs(7), subs(8), subs(9), subs(10), subs(11))
            schiene.BestellNummer = schiene.Artikelnummer
            ' Only "STUECK" and "M3K" set a unit; any other text leaves Einheit at the new
            ' object's initial value.
            Select Case subs(12)
                Case "STUECK"
                    schiene.Einheit = Galnelio.Typ.Unit.STUECK
                Case "M3K"
                    schiene.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
            End Select
            schiene.Hersteller = subs(13)
            schiene.IstEigenerArtikel = False
            schiene.Verpackungseinheit = subs(14)
            schiene.UpdateDatum = subs(15)
            ' The rail type is not taken from the row; it is explicitly left as Nothing here.
            schiene.Schienentyp = Nothing
            schiene.SchienenLaenge_mm = subs(16)
            If subs(17) = "True" Then
                schiene.IstStange = True
            Else
                schiene.IstStange = False
            End If


            database.Add(schiene)
        Next

        Return database

    End Function

    ''' <summary>
    ''' Same load-and-enrich sequence as the screw getter: an unset or empty cache is deserialised,
    ''' then availability and prices (if active) and manufacturer IDs are applied.
    ''' </summary>
    Public Function getDatabaseSchieneMiveTro() As List(Of MiveTro.Artikel.Schiene)
        If Database_MiveTroSchienen Is Nothing OrElse
            Database_MiveTroSchienen.Count = 0 Then

            Database_MiveTroSchienen = New List(Of MiveTro.Artikel.Schiene)
            Galnelio.Helper.XML.Serialisation(Of List(Of MiveTro.Artikel.Schiene)).startDeSerialize(
                 getPfadDatabaseInklDirectorySeparatorChar(), Database_MiveTroSchienen,
                 Galnelio.Helper.XML.enumSerialisationType.BINARY, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_MiveTroSchienen, True)
                ModPVscout.SetNeuePreiseAusDb(Database_MiveTroSchienen, True)
            End If

            ModPVscout.SetzeLive_HerstellerID(Of MiveTro.Artikel.Schiene)(Database_MiveTroSchienen)

        End If

        Return Database_MiveTroSchienen
    End Function

    ''' <summary>
    ''' This loop has no Exit For, so with duplicate article numbers the last matching rail is
    ''' returned; with no match the result is Nothing.
    ''' </summary>
    Public Function getDatabaseSchieneMiveTro(p_artNum) As MiveTro.Artikel.Schiene
        Dim Schiene As MiveTro.Artikel.Schiene = Nothing
        For Each _schiene As MiveTro.Artikel.Schiene In getDatabaseSchieneMiveTro()
            If _schiene.Artikelnummer = p_artNum Then
                Schiene = _schiene
            End If
        Next
        Return Schiene
    End Function

    ''' <summary>
    ''' Returns the rail found by article number through the ITraegerprofil interface; an unknown
    ''' number yields Nothing.
    ''' </summary>
    Public Function getSchieneMiveTroAusDB(p_Artikelnummer) As PVscout.Interfaces.ITraegerprofil
        Return getDatabaseSchieneMiveTro(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Collects all cached rails whose Schienentyp equals p_Schienentyp and returns them longest
    ''' first. Example: lengths 2100, 4200, 3100; pass i=0 swaps 2100 and 4200, giving 4200, 2100,
    ''' 3100; pass i=1 swaps 2100 and 3100, giving 4200, 3100, 2100.
    ''' </summary>
    Public Function bes(p_Schienentyp) As List(Of MiveTro.Artikel.Schiene)
        Dim result As New List(Of MiveTro.Artikel.Schiene)
        For Each schiene As MiveTro.Artikel.Schiene In getDatabaseSchieneMiveTro()
            If schiene.Schienentyp = p_Schienentyp Then
                result.Add(schiene)
            End If
        Next

        ' Zero or one match needs no sorting and is returned as filtered.
        If result.Count > 1 Then
            ' The sort works on a separate list of the matches, so the cached rail list is never
            ' reordered.
            Dim resistr As New List(Of MiveTro.Artikel.Schiene)
            resistr.AddRange(result)
            ' Exchange sort: pass i moves the longest remaining rail to position i by swapping
            ' whenever a later rail is longer; rails of equal length are not swapped.
            For i As Integer = 0 To resistr.Count - 2
                For j As Integer = i + 1 To resistr.Count - 1
                    If resistr(i).SchienenLaenge_mm < resistr(j).SchienenLaenge_mm Then
                        Dim tmp = resistr(i)
                        resistr(i) = resistr(j)
                        resistr(j) = tmp
                    End If
                Next
            Next

            result = resistr

        End If

        Return result

    End Function

    ''' <summary>
    ''' Rail type cache, loaded by getDatabase_MiveTroSchienentyp.
    ''' </summary>
    Dim Database_MiveTroSchienentyp As List(Of MiveTro.Typ.Schienentyp)

    ''' <summary>
    ''' Lazy load like the article getters, but the availability, price and manufacturer ID steps
    ''' are not applied to rail types.
    ''' </summary>
    Public Function getDatabase_MiveTroSchienentyp() As List(Of MiveTro.Typ.Schienentyp)

        If Database_MiveTroSchienentyp Is Nothing OrElse
           Database_MiveTroSchienentyp.Count = 0 Then

            Database_MiveTroSchienentyp = New List(Of MiveTro.Typ.Schienentyp)
            Galnelio.Helper.XML.Serialisation(Of List(Of MiveTro.Typ.Schienentyp)).startDeSerialize(
                 getPfadDatabaseInklDirectorySeparatorChar(), Database_MiveTroSchienentyp,
                 Galnelio.Helper.XML.enumSerialisationType.BINARY, True)

        End If

        Return Database_MiveTroSchienentyp
    End Function

    ''' <summary>
    ''' Returns the first rail type whose Bezeichnung equals p_Bezeichnung, or Nothing.
    ''' </summary>
    Public Function getDatabase_MiveTroSchienentyp(p_Bezeichnung) As MiveTro.Typ.Schienentyp

        Dim schiene As MiveTro.Typ.Schienentyp = Nothing
        For Each _schiene As MiveTro.Typ.Schienentyp In getDatabase_MiveTroSchienentyp()
            If _schiene.Bezeichnung = p_Bezeichnung Then
                schiene = _schiene
                Exit For
            End If
        Next

        Return schiene

    End Function

    ''' <summary>
    ''' Builds a fixed one-entry list, a rail type named "Typ 1" for both the module carrier profile
    ''' and the base profile kinds; no resource is read.
    ''' </summary>
    Public Function erzeugeSchienenTypen() As List(Of MiveTro.Typ.Schienentyp)
        Dim result As New List(Of MiveTro.Typ.Schienentyp)
        Dim schienentyp As MiveTro.Typ.Schienentyp

        schienentyp = New MiveTro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}),
                                             New Galnelio.Datentypen.ArtikelText("Typ 1"), False, "Typ 1", "Typ 1")
        result.Add(schienentyp)

        Return result
    End Function

    ''' <summary>
    ''' Hook cache, filled by getDatabaseHakenMiveTro.
    ''' </summary>
    Dim Database_MiveTroHaken As List(Of MiveTro.Artikel.Haken)

    ''' <summary>
    ''' Parses hook rows that have at least 18 cells. Column 16 lists suitable roof coverings
    ''' separated by "@", and column 17 says whether the item is a set.
    ''' </summary>
    Public Function erzeugeBefestigungsmittel() As List(Of MiveTro.Artikel.Haken)
        Dim database As New List(Of MiveTro.Artikel.Haken)
        Dim alleZeilen As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.MiveTro_Befestigungsmittel)
        Dim Haken As MiveTro.Artikel.Haken
        For Each line As String In alleZeilen
            Dim subs() As String = line.Split(";")
            If subs.GetLength(0) < 18 Then
                Continue For
            End If

            Haken = New MiveTro.Artikel.Haken

            Haken.Artikelnummer = subs(0).Trim()
            If subs(1) = "True" Then
                Haken.ArtikelIstVerfuegbar = True
            Else
                Haken.ArtikelIstVerfuegbar = False
            End If
            Haken.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(subs(2), subs(3), subs(4), subs(5), subs(6))
            Haken.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(subs(7), subs(8), subs(9), subs(10), subs(11))
            Haken.BestellNummer = Haken.Artikelnummer
            Haken.Einheit = Galnelio.Typ.Unit.STUECK
            Haken.Hersteller = subs(13)
            Haken.IstEigenerArtikel = False
            Haken.Verpackungseinheit = subs(14)
            Haken.UpdateDatum = subs(15)

            Haken.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)
            ' Example: "Biberschwanz @ Schiefer@Foo" is trimmed to Biberschwanz, Schiefer and Foo,
            ' giving BIBERSCHWANZ and SCHIEFER, while Foo has no Case and is dropped. A repeated
            ' name is added twice, and an empty cell leaves the list empty.
            Dim dacheindeckungsstrings() As String = subs(16).Split("@")
            For i As Integer = 0 To dacheindeckungsstrings.GetLength(0) - 1
                Select Case Trim(dacheindeckungsstrings(i))
                    Case "Mönch und Nonne"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.MOENCH_NONNE)
                    Case "Biberschwanz"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ)
                    Case "Trapezblech"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
                    Case "Blechfalz"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BLECHFALZ)
                    ' Concrete roof tiles map to the general ZIEGEL_DACHPFANNE value.
                    Case "Betondachstein"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
                    Case "Kalzip"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.KALZIPDACH)
                    Case "Wellfaserzement"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.WELLETERNIT)
                    Case "Schiefer"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.SCHIEFER)
                    Case "Tegalit"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.TEGALIT)
                    Case "Bitumen"
                        Haken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BITUMEN)
                End Select
            Next

            If subs(17) = "True" Then
                Haken.istEinSet = True
            Else
                Haken.istEinSet = False
            End If

            database.Add(Haken)
        Next

        Return database

    End Function

    ''' <summary>
    ''' Same lazy load, enrichment and caching as the other article getters, for hooks.
    ''' </summary>
    Public Function getDatabaseHakenMiveTro() As List(Of MiveTro.Artikel.Haken)

        If Database_MiveTroHaken Is Nothing OrElse
          Database_MiveTroHaken.Count = 0 Then

            Database_MiveTroHaken = New List(Of MiveTro.Artikel.Haken)
            Galnelio.Helper.XML.Serialisation(Of List(Of MiveTro.Artikel.Haken)).startDeSerialize(
                 getPfadDatabaseInklDirectorySeparatorChar(), Database_MiveTroHaken,
                 Galnelio.Helper.XML.enumSerialisationType.BINARY, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_MiveTroHaken, True)
                ModPVscout.SetNeuePreiseAusDb(Database_MiveTroHaken, True)
            End If

            ModPVscout.SetzeLive_HerstellerID(Of MiveTro.Artikel.Haken)(Database_MiveTroHaken)

        End If

        Return Database_MiveTroHaken
    End Function

    ''' <summary>
    ''' Returns the first hook with a matching article number, or Nothing; the cached instance is
    ''' returned.
    ''' </summary>
    Public Function getDatabaseHakenMiveTro(p_Artikelnummer) As MiveTro.Artikel.Haken
        Dim haken As MiveTro.Artikel.Haken = Nothing
        For Each s As MiveTro.Artikel.Haken In getDatabaseHakenMiveTro()
            If s.Artikelnummer = p_Artikelnummer Then
                haken = s
                Exit For
            End If
        Next
        Return haken
    End Function

    ''' <summary>
    ''' Substructure article cache.
    ''' </summary>
    Dim Database_MiveTroUnterkonstruktion As List(Of MiveTro.Artikel.Unterkonstruktion)

    ''' <summary>
    ''' Parses substructure rows; only 16 cells are required because nothing past column 15 is read,
    ''' and the unit is fixed to piece.
    ''' </summary>
    Public Function erzeugeUkArtikel() As List(Of MiveTro.Artikel.Unterkonstruktion)
        Dim database As New List(Of MiveTro.Artikel.Unterkonstruktion)
        Dim alleZeilen As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.MiveTro_Unterkonstruktion)
        Dim schiene As MiveTro.Artikel.Unterkonstruktion
        For Each line As String In alleZeilen
            Dim subs() As String = line.Split(";")
            If subs.GetLength(0) < 16 Then
                Continue For
            End If

            schiene = New MiveTro.Artikel.Unterkonstruktion

            schiene.Artikelnummer = subs(0).Trim()
            If subs(1) = "True" Then
                schiene.ArtikelIstVerfuegbar = True
            Else
                schiene.ArtikelIstVerfuegbar = False
            End If
            schiene.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(subs(2), subs(3), subs(4), subs(5), subs(6))
            schiene.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(subs(7), subs(8), subs(9), subs(10), subs(11))
            schiene.BestellNummer = schiene.Artikelnummer
            schiene.Einheit = Galnelio.Typ.Unit.STUECK
            schiene.Hersteller = subs(13)
            schiene.IstEigenerArtikel = False
            schiene.Verpackungseinheit = subs(14)
            schiene.UpdateDatum = subs(15)

            database.Add(schiene)
        Next

        Return database

    End Function

    ''' <summary>
    ''' Same lazy load, enrichment and caching as the other article getters, for substructure parts.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionMiveTro() As List(Of MiveTro.Artikel.Unterkonstruktion)

        If Database_MiveTroUnterkonstruktion Is Nothing OrElse
           Database_MiveTroUnterkonstruktion.Count = 0 Then

            Database_MiveTroUnterkonstruktion = New List(Of MiveTro.Artikel.Unterkonstruktion)
            Galnelio.Helper.XML.Serialisation(Of List(Of MiveTro.Artikel.Unterkonstruktion)).startDeSerialize(
                 getPfadDatabaseInklDirectorySeparatorChar(), Database_MiveTroUnterkonstruktion,
                 Galnelio.Helper.XML.enumSerialisationType.BINARY, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_MiveTroUnterkonstruktion, True)
                ModPVscout.SetNeuePreiseAusDb(Database_MiveTroUnterkonstruktion, True)
            End If

            ModPVscout.SetzeLive_HerstellerID(Of MiveTro.Artikel.Unterkonstruktion)(Database_MiveTroUnterkonstruktion)

        End If

        Return Database_MiveTroUnterkonstruktion
    End Function

    ''' <summary>
    ''' Returns the first substructure article with a matching number, or Nothing.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionMiveTro(p_ArtikelNummer) As MiveTro.Artikel.Unterkonstruktion
        Dim uk As MiveTro.Artikel.Unterkonstruktion = Nothing
        For Each _uk As MiveTro.Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionMiveTro()
            If _uk.Artikelnummer = p_ArtikelNummer Then
                uk = _uk
                Exit For
            End If
        Next
        Return uk
    End Function

    ''' <summary>
    ''' Clamp cache, shared by both clamp lookups below.
    ''' </summary>
    Dim Database_MiveTroKlemmen As List(Of MiveTro.Artikel.Klemme)

    ''' <summary>
    ''' Liefert eine Liste aller MiveTroKlemmen aus der MiveTro Datenbank 
    ''' </summary>
    ''' <returns>List(Of MiveTro.Artikel.Klemme)</returns>
    Public Function getDatabaseKlemmenMiveTro() As List(Of MiveTro.Artikel.Klemme)

        ' Loads on first use or while the list is empty, then applies availability, prices and
        ' manufacturer IDs as for the other article lists.
        If Database_MiveTroKlemmen Is Nothing OrElse
           Database_MiveTroKlemmen.Count = 0 Then

            Database_MiveTroKlemmen = New List(Of MiveTro.Artikel.Klemme)
            Galnelio.Helper.XML.Serialisation(Of List(Of MiveTro.Artikel.Klemme)).startDeSerialize(
                 getPfadDatabaseInklDirectorySeparatorChar(), Database_MiveTroKlemmen,
                 Galnelio.Helper.XML.enumSerialisationType.BINARY, True)

            If PreiseUndVerfügbarkeitAktiv() Then
                ModPVscout.SetzteVerfuegbarkeit(Database_MiveTroKlemmen, True)
                ModPVscout.SetNeuePreiseAusDb(Database_MiveTroKlemmen, True)
            End If

            ModPVscout.SetzeLive_HerstellerID(Of MiveTro.Artikel.Klemme)(Database_MiveTroKlemmen)

        End If

        Return Database_MiveTroKlemmen
    End Function

    ''' <summary>
    ''' Article number lookup that returns the result of the clamp's Copy method instead of the
    ''' cached object; the first match wins, and no match gives Nothing.
    ''' </summary>
    Public Function getDatabaseKlemmenMiveTro(ByVal p_ArtikelNummer) As MiveTro.Artikel.Klemme

        Dim database As List(Of MiveTro.Artikel.Klemme)
        database = getDatabaseKlemmenMiveTro()
        If database Is Nothing Then Return Nothing

        For Each klemme As MiveTro.Artikel.Klemme In database
            If klemme.Artikelnummer = p_ArtikelNummer Then
                Return klemme.Copy
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a Copy of the first clamp whose inclusive thickness range holds the module thickness
    ''' and whose KlemmenArt matches. Example: a 35 mm module fits a clamp with Min 30 and Max 40,
    ''' while a clamp with Min 40 is skipped. With no match the result is Nothing.
    ''' </summary>
    Public Function getDatabaseKlemmeMiveTro(ByVal p_PVModulrahmen As Object, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Object) As MiveTro.Artikel.Klemme
        Dim database As List(Of MiveTro.Artikel.Klemme)
        database = getDatabaseKlemmenMiveTro()
        If database Is Nothing Then Return Nothing
        Dim klemme As MiveTro.Artikel.Klemme
        For Each It As MiveTro.Artikel.Klemme In database

            If It.MinModulDicke_mm > p_PVModulDicke_mm Then
                Continue For
            End If
            If It.MaxModulDicke_mm < p_PVModulDicke_mm Then
                Continue For
            End If

            'wir haben hier nur 2 Klemmentypen
            If It.KlemmenArt <> p_KlemmenArt Then
                Continue For
            End If

            klemme = It.Copy
            Return klemme
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Clamp rows need 22 cells: 16 module spacing, 17 anodised flag, 18 clamp kind, 19 maximum and
    ''' 20 minimum module thickness, 21 earthing.
    ''' </summary>
    Public Function erzeugeKlemmen() As List(Of MiveTro.Artikel.Klemme)
        Dim database As New List(Of MiveTro.Artikel.Klemme)
        Dim alleZeilen As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.MiveTro_Klemmen)
        Dim klemme As MiveTro.Artikel.Klemme
        For Each line As String In alleZeilen
            Dim subs() As String = line.Split(";")
            If subs.GetLength(0) < 22 Then
                Continue For
            End If

            klemme = New MiveTro.Artikel.Klemme

            klemme.Artikelnummer = subs(0).Trim()
            If subs(1) = "True" Then
                klemme.ArtikelIstVerfuegbar = True
            Else
                klemme.ArtikelIstVerfuegbar = False
            End If
            klemme.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(subs(2), subs(3), subs(4), subs(5), subs(6))
            klemme.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(subs(7), subs(8), subs(9), subs(10), subs(11))
            klemme.BestellNummer = klemme.Artikelnummer
            klemme.Einheit = Galnelio.Typ.Unit.STUECK
            klemme.Hersteller = subs(13)
            klemme.IstEigenerArtikel = False
            klemme.Verpackungseinheit = subs(14)
            klemme.UpdateDatum = subs(15)
            klemme.AbstandPVModule_mm = subs(16)
            If subs(17) = "True" Then
                klemme.Eloxiert = True
            Else
                klemme.Eloxiert = False
            End If
            ' Only "Endklemme" and "Mittelklemme" are recognised; anything else becomes UNBEKANNT,
            ' which the thickness lookup matches only when asked for UNBEKANNT.
            Select Case subs(18)
                Case "Endklemme"
                    klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
                Case "Mittelklemme"
                    klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME
                Case Else
                    klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.UNBEKANNT
            End Select
            ' Column 19 is the maximum and column 20 the minimum; if a row has them swapped and
            ' they differ, the range is empty and the thickness lookup rejects that clamp for
            ' every module.
            klemme.MaxModulDicke_mm = subs(19)
            klemme.MinModulDicke_mm = subs(20)

            ' The earthing flag takes the cell text directly instead of going through the "True"
            ' comparison used for the other flags.
            klemme.MitErdung = subs(21)

            database.Add(klemme)

        Next

        Return database
    End Function

    ''' <summary>
    ''' Loads the hooks, which triggers the lazy load, then reads each German description and
    ''' discards it; nothing is output.
    ''' </summary>
    Public Sub hakenTest()
        Dim hakenDB As List(Of MiveTro.Artikel.Haken) = getDatabaseHakenMiveTro()
        For Each haken As MiveTro.Artikel.Haken In hakenDB
            If haken.Beschreibung1 Is Nothing = False Then
                Dim dummy As String = haken.Beschreibung1.Beschreibung_de_DE
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints the number of values in each rail type's StatikWerteTabelle, where one is present,
    ''' then blocks until a line is read from the console.
    ''' </summary>
    Public Sub schienenTest()
        For Each _schienentyp As MiveTro.Typ.Schienentyp In getDatabase_MiveTroSchienentyp()
            If _schienentyp.StatikWerteTabelle Is Nothing = False Then
                Console.WriteLine(_schienentyp.StatikWerteTabelle.Werte.Count)
            End If
        Next
        Console.ReadLine()
    End Sub

#Region "reload"

    ''' <summary>
    ''' Forces a fresh load of all six caches: each field is cleared first so its getter's Nothing
    ''' check passes. Lists handed out earlier keep referring to the old instances.
    ''' </summary>
    Public Sub reloadMiveTroDatenbanken()
        Database_MiveTroSchrauben = Nothing
        getDatabaseSchraubenMiveTro()

        Database_MiveTroSchienen = Nothing
        getDatabaseSchieneMiveTro()

        Database_MiveTroUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionMiveTro()

        Database_MiveTroKlemmen = Nothing
        getDatabaseKlemmenMiveTro()

        Database_MiveTroSchienentyp = Nothing
        getDatabase_MiveTroSchienentyp()

        Database_MiveTroHaken = Nothing
        getDatabaseHakenMiveTro()
    End Sub
#End Region

    ''' <summary>
    ''' Liefert eine Liste aller MiveTro Datenzeilen (ohne Kopfzeile) aus der Ressource Datei
    ''' </summary>
    ''' <param name="p_ResourceName">Referenziert auf die Resource.Datei z.B.  My.Resources.MiveTro_Schrauben</param>
    ''' <returns>List(Of String)</returns>
    ''' <remarks>Alle Daten für MiveTro liegen als Resourcedatein kodiert</remarks>
    Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName) As List(Of String)
        ' The argument is used as the resource's text content itself, not as a name. The first
        ' line is skipped as a header, then lines are collected until the first empty line or the
        ' end of the text. Example: "H", "A", "B", "", "C" gives A and B, and C is lost after the
        ' blank line.
        Dim returnValue As New List(Of String)

        Dim rsmgr As System.Resources.ResourceManager = My.Resources.ResourceManager
        Dim resourzename As String = p_ResourceName

        Dim Objectname As String = resourzename

        ' For Nothing the null-conditional yields Nothing, the test fails, and an empty list is
        ' returned.
        If Objectname?.Length > 0 Then

            Dim filecontainer As String = Objectname

            If Not String.IsNullOrEmpty(filecontainer) Then

                Dim reader As New System.IO.StringReader(filecontainer)
                Dim line As String = reader.ReadLine()     'Wir der Header i.d.R. und hier nicht benötigt.
                line = reader.ReadLine()
                ' Lines are added untrimmed; a line of only spaces counts as data, and the parsers
                ' later drop it because it splits into a single cell.
                Do Until String.IsNullOrEmpty(line)   'Wir wollen alle Daten inkl. Leerzeichen auslesen.
                    returnValue.Add(line)
                    line = reader.ReadLine()
                Loop
            End If
        End If
        Return returnValue
    End Function


#Region "Umwandlung in Galnelio.artikel"

    ''' <summary>
    ''' The argument is returned unchanged. The conversion to Galnelio.Artikel.Artikel happens on
    ''' return, and an object that cannot be converted throws InvalidCastException.
    ''' </summary>
    Function ConvertMiveTroSchieneToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    ''' <summary>
    ''' The remaining converters pass their argument through unchanged in the same way for the other
    ''' article kinds; the parameter names place no limit on what can be passed.
    ''' </summary>
    Function ConvertMiveTroKlemmeToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Function ConvertMiveTroUnterkonstruktionToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Function ConvertMiveTroSchraubeToMelvaToArtikel(ByVal p_Schraube) As Galnelio.Artikel.Artikel
        Return p_Schraube
    End Function

    Function ConvertMiveTroHackenToMelvaToArtikel(ByVal p_hacken) As Galnelio.Artikel.Artikel
        Return p_hacken
    End Function

#End Region

End Module
