' Loads and serves the LANDANEX article catalogs for screws, rails, rail types, roof hooks,
' substructure parts and clamps. The Erzeuge functions parse a semicolon-separated text resource
' into fresh article lists, reading fixed column positions and skipping the header row. The
' GetDatabase functions instead fill module-level caches lazily from XML at the database path.
' After loading they set manufacturer IDs and, when prices and availability are active, refresh
' both. The lookup overloads take an untyped key, make sure the matching cache is loaded, and then
' filter it; ReloadDatenbanken clears and refills every cache at once.
Imports Galnelio.Artikel.Haken
Imports Galnelio.Artikel.Klemme
Imports Galnelio.Artikel.Unterkonstruktion
Imports Galnelio.Typ
Imports System.IO
Namespace LANDANEX.Datenbank
''' <summary>
''' Every caller of this module shares the six private lists. A list counts as not loaded while it
''' is Nothing or empty, so an XML source that yields no entries is read again on every getter call.
''' </summary>
Module ModDatenbank

#Region "Members"
    ''' <summary>
    ''' Liste aller verfügbaren 'Schraube' Artikel
    ''' </summary>
    Private _Schrauben As List(Of Artikel.Schraube)

    ''' <summary>
    ''' Liste aller verfügbaren 'Schiene' Artikel
    ''' </summary>
    Private _Schienen As List(Of Artikel.Schiene)

    ''' <summary>
    ''' Liste aller verfügbaren 'Klemme' Artikel
    ''' </summary>
    Private _Klemmen As List(Of Artikel.Klemme)

    ''' <summary>
    ''' Liste aller verfügbaren 'Haken' Artikel
    ''' </summary>
    Private _Haken As List(Of Artikel.Haken)

    ''' <summary>
    ''' Liste aller verfügbaren 'Unterkonstruktion' Artikel
    ''' </summary>
    Private _Unterkonstruktion As List(Of Artikel.Unterkonstruktion)

    ''' <summary>
    ''' Liste aller verfügbaren Schienentypen
    ''' </summary>
    Private _Schienentyp As List(Of Typ.Schienentyp)


#End Region

#Region "Laden der einzelnen Datenbanken"

    ''' <summary>
    ''' erzeugt die Datenbank für die Schrauben
    ''' </summary>
    Public Function ErzeugeSchraube() As List(Of Artikel.Schraube)

        Dim datei_content As List(Of String)
        Dim _list As New List(Of Artikel.Schraube)

        ' Returns the data rows of the resource with the header row already dropped; reading stops
        ' at the first empty line.
        datei_content = GetAlleZeileEinerResourceDatei(My.Resources.LANDANEX_Schrauben)

        ' Rows with fewer than 18 fields are skipped silently, and longer rows are accepted with
        ' their extra columns ignored. Unlike the rail parser, this one does not check the article
        ' number, so a row with an empty article number is still added.
        For Each line As String() In From line1 In datei_content Select arr1 = line1.Split(";"c) Where arr1.GetLength(0) >= 18
            Dim schraube1 As New Artikel.Schraube

            schraube1.Artikelnummer = line(0).Trim()
            ' Only the exact, case-sensitive text "TRUE" marks an article available; "true", "1"
            ' or an empty field all give False.
            If line(1) = "TRUE" Then
                schraube1.ArtikelIstVerfuegbar = True
            Else
                schraube1.ArtikelIstVerfuegbar = False
            End If

            ' Each description takes five consecutive columns, 2 to 6 and then 7 to 11. Column 12
            ' is not read here because screws always get the piece unit.
            schraube1.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(line(2), line(3), line(4), line(5), line(6))
            schraube1.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(line(7), line(8), line(9), line(10), line(11))
            ' The order number always equals the trimmed article number.
            schraube1.BestellNummer = schraube1.Artikelnummer
            schraube1.Einheit = Galnelio.Typ.Unit.STUECK
            schraube1.Hersteller = line(13)
            schraube1.IstEigenerArtikel = False
            schraube1.Verpackungseinheit = line(14)
            ' CDate converts with the current culture. A date it cannot parse raises an exception
            ' that ends the whole load instead of skipping the row.
            schraube1.UpdateDatum = CDate(line(15))
            ' The type name must match exactly, including case and the umlaut in the last named
            ' case. Any other text, including an empty field, yields Unbekannt.
            Select Case line(16)
                Case "HolzSchraube" : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.HolzSchraube
                Case "Hammerkopfschraube" : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.Hammerkopfschraube
                Case "Mutter" : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.Mutter
                Case "Blechschraube" : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.Blechschraube
                Case "Zylinderkopfschraube" : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.Zylinderkopfschraube
                Case "Beilagscheibe" : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.Beilagscheibe
                Case "HolzSchraubeFürBefestiger" : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.HolzSchraubeFuerBefestiger
                Case Else : schraube1.Schraubentyp = Artikel.Schraube.EnumSchraubenTyp.Unbekannt
            End Select
            ' "Flex" is the only system value that is recognised; everything else becomes
            ' Unbekannt.
            Select Case line(17)
                Case "Flex" : schraube1.System = Artikel.Artikel.EnumSystem.FLEX
                Case Else : schraube1.System = Artikel.Artikel.EnumSystem.Unbekannt
            End Select

            _list.Add(schraube1)
        Next

        Return _list
    End Function

    ''' <summary>
    ''' Gibt die Liste der Schrauben zurück
    ''' </summary>
    ''' <returns>Liste der Schrauben</returns>
    Public Function GetDatabaseSchrauben() As List(Of Artikel.Schraube)
        'Test ob Datenbank bereits geladen wurde.
        If (_Schrauben Is Nothing OrElse _Schrauben.Count = 0) Then
            ' The cache starts as a new empty list, which is handed to the XML deserialization
            ' helper together with the database path.
            _Schrauben = New List(Of Artikel.Schraube)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), _Schrauben, , True)
            ' Manufacturer IDs are applied first, and availability and prices are applied only
            ' afterwards and only when that feature is active. All of this runs once per load,
            ' never on calls that are served from the cache.
            SetzeLive_HerstellerID(_Schrauben)
            If (PreiseUndVerfügbarkeitAktiv()) Then
                SetzteVerfuegbarkeit(_Schrauben)
                SetNeuePreiseAusDb(_Schrauben)
            End If
        End If

        Return _Schrauben
    End Function

    ''' <summary>
    ''' The key is untyped and cast with DirectCast, so anything other than a String raises an
    ''' exception. The loop keeps overwriting its result, so with duplicate article numbers the last
    ''' match wins. Availability is not checked, and the function returns Nothing when nothing
    ''' matches.
    ''' </summary>
    Public Function GetDatabaseSchrauben(ByVal p_ArtNum) As Artikel.Schraube
        ' Called only to make sure the cache is loaded; its return value is ignored and _Schrauben
        ' is read directly.
        GetDatabaseSchrauben()
        Dim the_return As Artikel.Schraube = Nothing
        For Each schraube1 As Artikel.Schraube In From eintrag In _Schrauben Where eintrag.Artikelnummer.Equals(DirectCast(p_ArtNum, String))
            the_return = schraube1
        Next
        Return the_return
    End Function

    ''' <summary>
    ''' erzeugt die Datenbank für die Schienen
    ''' </summary>
    Public Function ErzeugeSchienen() As List(Of Artikel.Schiene)

        Dim datei_content As List(Of String)
        Dim _list As New List(Of Artikel.Schiene)

        datei_content = GetAlleZeileEinerResourceDatei(My.Resources.LANDANEX_Schienen)

        For Each _zeile As String In datei_content
            Dim line As String() = _zeile.Split(";"c)

            ' Rail rows need at least 19 fields because column 18 holds the bar flag.
            If (line.GetLength(0) >= 19) Then
                Dim dbIntern As New Artikel.Schiene
                dbIntern.Artikelnummer = line(0).Trim()
                ' Rows whose trimmed article number is empty are dropped, for example rows made of
                ' separators only.
                If (String.IsNullOrEmpty(dbIntern.Artikelnummer)) Then
                    Continue For
                End If
                If line(1) = "TRUE" Then
                    dbIntern.ArtikelIstVerfuegbar = True
                Else
                    dbIntern.ArtikelIstVerfuegbar = False
                End If
                dbIntern.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(line(2), line(3), line(4), line(5), line(6))
                dbIntern.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(line(7), line(8), line(9), line(10), line(11))
                dbIntern.BestellNummer = dbIntern.Artikelnummer
                ' Only "Stück" and "Meter" are recognised. Any other unit text leaves Einheit at
                ' whatever value a new Schiene starts with.
                If (line(12) = "Stück") Then
                    dbIntern.Einheit = Galnelio.Typ.Unit.STUECK
                ElseIf (line(12) = "Meter") Then
                    dbIntern.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
                End If
                dbIntern.Hersteller = line(13)
                dbIntern.IstEigenerArtikel = False
                dbIntern.Verpackungseinheit = line(14)
                dbIntern.UpdateDatum = CDate(line(15))
                ' The rail type is resolved by name through the rail type cache, which loads that
                ' cache if needed. A name with no match yields Nothing.
                dbIntern.Schienentyp = GetDatabase_Schienentyp(line(16))
                dbIntern.SchienenLaenge_mm = line(17)
                If (line(18) = "TRUE") Then
                    dbIntern.IstStange = True
                Else
                    dbIntern.IstStange = False
                End If
                _list.Add(dbIntern)
            End If
        Next
        Return _list
    End Function

    ''' <summary>
    ''' Gibt die Liste der Schienen zurück
    ''' </summary>
    ''' <returns>Liste der Schienen</returns>
    Public Function GetDatabaseSchiene() As List(Of Artikel.Schiene)
        'Test ob Datenbank bereits geladen wurde.
        If (_Schienen Is Nothing OrElse _Schienen.Count = 0) Then
            _Schienen = New List(Of Artikel.Schiene)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), _Schienen, , True)
            SetzeLive_HerstellerID(_Schienen)
            If (PreiseUndVerfügbarkeitAktiv()) Then
                SetzteVerfuegbarkeit(_Schienen)
                SetNeuePreiseAusDb(_Schienen)
            End If
        End If

        Return _Schienen
    End Function

    ''' <summary>
    ''' Only available rails match, and with duplicates the last available match wins. The shared
    ''' String.Equals treats a Nothing article number as unequal instead of throwing. The function
    ''' returns Nothing when the number is missing or every match is unavailable.
    ''' </summary>
    Public Function GetDatabaseSchiene(ByVal p_Artikelnummer) As Artikel.Schiene
        GetDatabaseSchiene()
        Dim the_return As Artikel.Schiene = Nothing
        For Each schiene1 As Artikel.Schiene In From eintrag In _Schienen Where String.Equals(DirectCast(eintrag.Artikelnummer, String), DirectCast(p_Artikelnummer, String)) AndAlso eintrag.ArtikelIstVerfuegbar
            the_return = schiene1
        Next
        Return the_return
    End Function

    ''' <summary>
    ''' Gibt die Liste der Schienen zurück welche den gleichen Schienentyp besitzen wie in der übergabe
    ''' </summary>
    ''' <returns>Liste der Schienen</returns>
    Public Function ErzeugeSchienenMitGleichemTypFromDatabase(ByVal p_Schienentyp) As List(Of Artikel.Schiene)
        ' Filters the cached rails to the given type. The parameter must be a Schienentyp, or
        ' DirectCast raises an exception.
        Dim result As List(Of Artikel.Schiene) = (From s In GetDatabaseSchiene() Where s.Schienentyp = DirectCast(p_Schienentyp, Typ.Schienentyp)).ToList

        ' With zero or one match, the filtered list is returned as it is.
        If (result.Count > 1) Then
            Dim t As New List(Of Artikel.Schiene)
            t.AddRange(result)
            Dim i As Integer
            Dim k As Integer
            ' Sorts longest first by swapping any later, longer rail into position i. Example with
            ' lengths 3000, 6000 and 4200: at i=0, 6000 is swapped forward, giving 6000, 3000,
            ' 4200; at i=1, 4200 is swapped forward, giving 6000, 4200, 3000.
            For i = 0 To t.Count - 2
                For k = i + 1 To t.Count - 1
                    ' A strict comparison means rails of equal length are never swapped with each
                    ' other.
                    If (t(i).SchienenLaenge_mm < t(k).SchienenLaenge_mm) Then
                        Dim mem As Artikel.Schiene = t(i)
                        t(i) = t(k)
                        t(k) = mem
                    End If
                Next
            Next
            result = t
        End If

        Return result
    End Function
#End Region

#Region "Schienentypen"

    ''' <summary>
    ''' Gibt die Liste aller Schienentypen aus der Datenbank zurück. 
    ''' </summary>
    ''' <returns>Liste aller SChienentypen</returns>
    Public Function GetDatabase_Schienentyp() As List(Of Typ.Schienentyp)
        'Test ob Datenbank bereits geladen wurde.
        If (_Schienentyp Is Nothing OrElse _Schienentyp.Count = 0) Then
            _Schienentyp = New List(Of Typ.Schienentyp)
            Galnelio.Helper.XML.Serialisation(Of List(Of Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), _Schienentyp, , True)
            ' If the XML yields no rail types, the built-in list from ErzeugeSchienenTypen is
            ' cached instead. Unlike the article caches, rail types get no manufacturer IDs,
            ' prices or availability.
            If (_Schienentyp Is Nothing OrElse _Schienentyp.Count = 0) Then _Schienentyp = ErzeugeSchienenTypen()
        End If

        Return _Schienentyp
    End Function

    ''' <summary>
    ''' Compares Bezeichnung exactly; with duplicates the last match wins. An unknown name gives
    ''' Nothing.
    ''' </summary>
    Public Function GetDatabase_Schienentyp(ByVal p_Bezeichnung) As Typ.Schienentyp
        GetDatabase_Schienentyp()
        Dim result As Typ.Schienentyp = Nothing
        For Each s In From s1 In _Schienentyp Where s1.Bezeichnung = DirectCast(p_Bezeichnung, String)
            result = s
        Next
        Return result
    End Function

    ''' <summary>
    ''' erzeugt die Datenbank für die Schienentypen welche in der Statikberechnung verwendet werden.
    ''' </summary>
    Public Function ErzeugeSchienenTypen() As List(Of Typ.Schienentyp)
        Dim result As New List(Of Typ.Schienentyp)
        ' Builds one Einlegeprofil type and five Modulträgerprofil types. The five differ only in
        ' their last constructor argument, and each one fills all five text fields with the same
        ' word. Every entry passes Nothing as the first argument and 0 as the fourth.
        Dim s As New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Einlegeprofil}), New Galnelio.Datentypen.ArtikelText("Einlegeprofil", "Einlegeprofil", "Einlegeprofil", "Einlegeprofil" _
                                                      , "Einlegeprofil"), 0, "Einlegeprofil", "Einlegeprofil")
        result.Add(s)
        s = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil}), New Galnelio.Datentypen.ArtikelText("Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil" _
                                                      , "Modulträgerprofil"), 0, "Modulträgerprofil", "MTS-Flex 35/20")
        result.Add(s)
        s = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil}), New Galnelio.Datentypen.ArtikelText("Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil" _
                                                      , "Modulträgerprofil"), 0, "Modulträgerprofil", "MTS-Flex 50/30")
        result.Add(s)
        s = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil}), New Galnelio.Datentypen.ArtikelText("Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil" _
                                                      , "Modulträgerprofil"), 0, "Modulträgerprofil", "Z3F")
        result.Add(s)
        s = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil}), New Galnelio.Datentypen.ArtikelText("Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil" _
                                                      , "Modulträgerprofil"), 0, "Modulträgerprofil", "Z5F")
        result.Add(s)
        s = New Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil}), New Galnelio.Datentypen.ArtikelText("Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil", "Modulträgerprofil" _
                                                      , "Modulträgerprofil"), 0, "Modulträgerprofil", "S10")
        result.Add(s)

        Return result
    End Function
#End Region

#Region "Windlasten Lasten Ballast 3D Hacken"
    ''' <summary>
    ''' erzeugt die Datenbank für Dachbefestigungen und Haken
    ''' </summary>
    Public Function ErzeugeBefestigungsmittel() As List(Of Artikel.Haken)

        Dim datei_content As List(Of String)
        Dim liste_dacheindeckung As List(Of String)
        Dim dachbefestigung As Artikel.Haken
        Dim _list As New List(Of Artikel.Haken)

        ' Hook rows need at least 18 fields because column 17 holds the set flag.
        datei_content = GetAlleZeileEinerResourceDatei(My.Resources.LANDANEX_Befestigungsmittel)
        For Each _zeile As String In datei_content
            Dim line As String() = _zeile.Split(";"c)

            If (line.GetLength(0) >= 18) Then
                dachbefestigung = New Artikel.Haken
                dachbefestigung.Artikelnummer = line(0).Trim()
                If line(1) = "TRUE" Then
                    dachbefestigung.ArtikelIstVerfuegbar = True
                Else
                    dachbefestigung.ArtikelIstVerfuegbar = False
                End If
                dachbefestigung.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(line(2), line(3), line(4), line(5), line(6))
                dachbefestigung.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(line(7), line(8), line(9), line(10), line(11))
                dachbefestigung.BestellNummer = dachbefestigung.Artikelnummer
                dachbefestigung.Einheit = Galnelio.Typ.Unit.STUECK
                dachbefestigung.Hersteller = line(13)
                dachbefestigung.IstEigenerArtikel = False
                dachbefestigung.Verpackungseinheit = line(14)
                dachbefestigung.UpdateDatum = CDate(line(15))

                'Mehrere IDs der Dacheindeckungen sind nach einem Teilezeichen in der anschließenden Spalte gegeben.
                dachbefestigung.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)
                ' Column 16 lists the suitable roof coverings separated by "@". For example,
                ' "Biberschwanz@ Schiefer" gives BIBERSCHWANZ and SCHIEFER after trimming. Names
                ' not listed below are dropped without error, and an empty field leaves the list
                ' empty.
                liste_dacheindeckung = line(16).Split("@"c).ToList()
                For i As Integer = 0 To liste_dacheindeckung.Count - 1
                    Select Case Trim(liste_dacheindeckung(i))
                        Case "MoenchNonne" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.MOENCH_NONNE)
                        Case "Biberschwanz" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ)
                        Case "Trapezblech" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
                        Case "Blechfalz" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BLECHFALZ)
                        Case "Dachpfanne" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
                        ' Two different spellings map to the same covering type.
                        Case "Flachdachpfanne Calzip Individual", "Calzip Individual" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.KALZIPDACH)
                        Case "Welleternit" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.WELLETERNIT)
                        Case "Schiefer" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.SCHIEFER)
                        ' These two values come from a different enum and are converted with
                        ' CType. The stored entry therefore carries that member's numeric value.
                        Case "Tegalit" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(CType(PVscout.Typ.Dacheindeckung.TEGALIT, Galnelio.Typ.Dacheindeckung))
                        Case "Bitumen" : dachbefestigung.GeeigneteDacheindeckungstypen.Add(CType(PVscout.Typ.Dacheindeckung.BITUMEN, Galnelio.Typ.Dacheindeckung))
                    End Select
                Next
                ' Uses the same exact "TRUE" rule as the availability flag.
                If line(17) = "TRUE" Then
                    dachbefestigung.istEinSet = True
                Else
                    dachbefestigung.istEinSet = False
                End If
                _list.Add(dachbefestigung)
            End If
        Next
        Return _list
    End Function

    ''' <summary>
    ''' Gibt die Liste der Haken zurück
    ''' </summary>
    ''' <returns>Liste der Haken</returns>
    Public Function GetDatabaseHaken() As List(Of Artikel.Haken)
        'Test ob Datenbank bereits geladen wurde.
        If (_Haken Is Nothing OrElse _Haken.Count = 0) Then
            _Haken = New List(Of Artikel.Haken)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), _Haken, , True)
            SetzeLive_HerstellerID(_Haken)
            If (PreiseUndVerfügbarkeitAktiv()) Then
                SetzteVerfuegbarkeit(_Haken)
                SetNeuePreiseAusDb(_Haken)
            End If
        End If

        Return _Haken
    End Function

    ''' <summary>
    ''' Unlike the other lookups, this one leaves at the first match, so with duplicates the
    ''' earliest entry wins. Availability is not checked, and Nothing comes back when nothing
    ''' matches.
    ''' </summary>
    Public Function GetDatabaseHaken(ByVal p_Artikelnummer) As Artikel.Haken
        Dim result As Artikel.Haken = Nothing
        ' Each call goes through the list getter, which loads the cache if needed, and then scans
        ' the entries in list order.
        For Each r As Artikel.Haken In GetDatabaseHaken()
            If (r.Artikelnummer.Equals(DirectCast(p_Artikelnummer, String))) Then
                result = r
                Exit For
            End If
        Next
        Return result
    End Function
#End Region

#Region "Unterkonstruktion"

    ''' <summary>
    ''' erzeugt die Datenbank für die Unterkonstruktion
    ''' </summary>
    Public Function ErzeugeUkArtikel() As List(Of Artikel.Unterkonstruktion)

        Dim datei_content As List(Of String)
        Dim _list As New List(Of Artikel.Unterkonstruktion)

        datei_content = GetAlleZeileEinerResourceDatei(My.Resources.LANDANEX_Unterkonstruktion)
        ' Substructure rows need only 17 fields, since column 16, the last one read, holds the
        ' system.
        For Each line As String() In From line1 In datei_content Select arr1 = line1.Split(";"c) Where arr1.GetLength(0) >= 17
            Dim dbIntern As New Artikel.Unterkonstruktion
            dbIntern.Artikelnummer = line(0).Trim()
            If line(1) = "TRUE" Then
                dbIntern.ArtikelIstVerfuegbar = True
            Else
                dbIntern.ArtikelIstVerfuegbar = False
            End If
            dbIntern.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(line(2), line(3), line(4), line(5), line(6))
            dbIntern.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(line(7), line(8), line(9), line(10), line(11))
            dbIntern.BestellNummer = dbIntern.Artikelnummer
            dbIntern.Einheit = Galnelio.Typ.Unit.STUECK
            dbIntern.Hersteller = line(13)
            dbIntern.IstEigenerArtikel = False
            dbIntern.Verpackungseinheit = line(14)
            dbIntern.UpdateDatum = CDate(line(15))
            ' As with screws, only "Flex" is recognised and everything else becomes Unbekannt.
            Select Case line(16)
                Case "Flex" : dbIntern.System = Artikel.Artikel.EnumSystem.FLEX
                Case Else : dbIntern.System = Artikel.Artikel.EnumSystem.Unbekannt
            End Select

            _list.Add(dbIntern)
        Next

        Return _list
    End Function

    ''' <summary>
    ''' Gibt die Liste der Unterkonstruktion zurück
    ''' </summary>
    ''' <returns>Liste der Unterkonstruktion</returns>
    Public Function GetDatabaseUnterkonstruktion() As List(Of Artikel.Unterkonstruktion)
        'Test ob Datenbank bereits geladen wurde.
        If (_Unterkonstruktion Is Nothing OrElse _Unterkonstruktion.Count = 0) Then
            _Unterkonstruktion = New List(Of Artikel.Unterkonstruktion)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), _Unterkonstruktion,, true)
            SetzeLive_HerstellerID(_Unterkonstruktion)
            If (PreiseUndVerfügbarkeitAktiv()) Then
                SetzteVerfuegbarkeit(_Unterkonstruktion)
                SetNeuePreiseAusDb(_Unterkonstruktion)
            End If
        End If

        Return _Unterkonstruktion
    End Function


    ''' <summary>
    ''' Matches on the article number alone, without checking availability. The last match wins, and
    ''' the shared String.Equals tolerates Nothing on either side.
    ''' </summary>
    Public Function GetDatabaseUnterkonstruktion(ByVal p_ArtikelNummer) As Artikel.Unterkonstruktion
        GetDatabaseUnterkonstruktion()
        Dim the_return As Artikel.Unterkonstruktion = Nothing
        For Each uk1 As Artikel.Unterkonstruktion In From eintrag In _Unterkonstruktion Where String.Equals(DirectCast(p_ArtikelNummer, String), eintrag.Artikelnummer)
            the_return = uk1
        Next
        Return the_return
    End Function
#End Region

#Region "Artikel Klemme"
    ''' <summary>
    ''' Gibt die Liste der Klemme zurück
    ''' </summary>
    ''' <returns>Liste der Klemme</returns>
    Public Function GetDatabaseKlemmen() As List(Of Artikel.Klemme)
        'Test ob Datenbank bereits geladen wurde.
        If (_Klemmen Is Nothing OrElse _Klemmen.Count = 0) Then
            _Klemmen = New List(Of Artikel.Klemme)
            Galnelio.Helper.XML.Serialisation(Of List(Of Artikel.Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), _Klemmen, , True)
            SetzeLive_HerstellerID(_Klemmen)
            If (PreiseUndVerfügbarkeitAktiv()) Then
                SetzteVerfuegbarkeit(_Klemmen)
                SetNeuePreiseAusDb(_Klemmen)
            End If
        End If

        Return _Klemmen
    End Function
    ''' <summary>
    ''' Gibt eine Kopie der verfügbaren Klemme mit der Artikelnummer zurück
    ''' </summary>
    ''' <returns>Kopie der Klemme oder Nothing</returns>
    Public Function GetDatabaseKlemmen(p_ArtikelNummer) As Artikel.Klemme
        Dim allKlemmen As List(Of Artikel.Klemme) = Nothing
        ' A Nothing key returns Nothing without loading the cache.
        If (p_ArtikelNummer IsNot Nothing) Then
            allKlemmen = GetDatabaseKlemmen()
            If (allKlemmen IsNot Nothing) Then
                ' Only available clamps match. The function returns the result of Copy on the
                ' first match, not the cached object, so the cached entry is not handed out.
                For Each klemme1 As Artikel.Klemme In From eintrag In allKlemmen Where eintrag.Artikelnummer = DirectCast(p_ArtikelNummer, String) AndAlso eintrag.ArtikelIstVerfuegbar
                    Return klemme1.Copy()
                Next
            End If
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Gibt die passende Klemme für Modulrahmen, Moduldicke und Klemmenart zurück
    ''' </summary>
    ''' <returns>Klemme oder Nothing</returns>
    Public Function GetDatabaseKlemme(p_PVModulrahmen As Object, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Object) As Artikel.Klemme
        Dim allKlemmen As List(Of Artikel.Klemme) = Nothing
        ' Requires a frame type and a positive thickness; otherwise the function returns Nothing
        ' without touching the cache.
        If (p_PVModulrahmen IsNot Nothing AndAlso p_PVModulDicke_mm > 0) Then
            allKlemmen = GetDatabaseKlemmen()
            If (allKlemmen IsNot Nothing) Then
                ' Both thickness bounds are inclusive: a 35 mm module matches a clamp with a
                ' minimum of 30 and a maximum of 35. Availability is not checked here.
                For Each klemme1 As Artikel.Klemme In From eintrag In allKlemmen Where eintrag.RahmenArt = DirectCast(p_PVModulrahmen, Galnelio.Typ.PVModulrahmen) AndAlso eintrag.MinModulDicke_mm <= p_PVModulDicke_mm AndAlso eintrag.MaxModulDicke_mm >= p_PVModulDicke_mm AndAlso eintrag.KlemmenArt.Equals(DirectCast(p_KlemmenArt, Galnelio.Typ.KlemmenArt))
                    ' The first match in cache order is returned as the cached object itself, not
                    ' a copy, so any change a caller makes to it alters the shared cache.
                    Return klemme1
                Next
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' erzeugt die Datenbank für die Klemmen für das Befestigungssystem
    ''' </summary>
    Public Function ErzeugeKlemmen() As List(Of Artikel.Klemme)

        Dim datei_content As List(Of String)

        Dim _list As New List(Of Artikel.Klemme)
        Dim dbIntern As Artikel.Klemme

        datei_content = GetAlleZeileEinerResourceDatei(My.Resources.LANDANEX_Klemmen)
        For Each _zeile As String In datei_content
            Dim line As String() = _zeile.Split(";"c)
            ' Clamp rows need at least 25 fields because column 24 holds the system.
            If (line.GetLength(0) >= 25) Then
                dbIntern = New Artikel.Klemme()
                dbIntern.Artikelnummer = line(0).Trim()
                If line(1) = "TRUE" Then
                    dbIntern.ArtikelIstVerfuegbar = True
                Else
                    dbIntern.ArtikelIstVerfuegbar = False
                End If
                dbIntern.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(line(2), line(3), line(4), line(5), line(6))
                dbIntern.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(line(7), line(8), line(9), line(10), line(11))
                dbIntern.BestellNummer = dbIntern.Artikelnummer
                dbIntern.Einheit = Galnelio.Typ.Unit.STUECK
                dbIntern.Hersteller = line(13)
                dbIntern.IstEigenerArtikel = False
                dbIntern.Verpackungseinheit = line(14)
                dbIntern.UpdateDatum = CDate(line(15))
                dbIntern.AbstandPVModule_mm = line(16)
                If (line(17) = "TRUE") Then
                    dbIntern.Eloxiert = True
                Else
                    dbIntern.Eloxiert = False
                End If
                ' Only "Endklemme" and "Mittelklemme" are recognised; any other text gives
                ' UNBEKANNT.
                If (line(18) = "Endklemme") Then
                    dbIntern.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
                ElseIf (line(18) = "Mittelklemme") Then
                    dbIntern.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME
                Else
                    dbIntern.KlemmenArt = Galnelio.Typ.KlemmenArt.UNBEKANNT
                End If
                ' Column 19 holds the maximum and column 20 the minimum thickness.
                ' GetDatabaseKlemme relies on these two bounds, so swapping the columns would
                ' break matching.
                dbIntern.MaxModulDicke_mm = line(19)
                dbIntern.MinModulDicke_mm = line(20)
                ' CBool accepts "True" or "False" in any case as well as numeric text, where 0
                ' means False. Any other text, such as an empty field, raises an exception and
                ' stops the load, unlike the strict "TRUE" checks elsewhere.
                dbIntern.MitErdung = CBool(line(21))
                ' Only "Rahmen" and "Rahmenlos" are recognised; anything else gives UNBEKANNT.
                If (line(22) = "Rahmen") Then
                    dbIntern.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN
                ElseIf (line(22) = "Rahmenlos") Then
                    dbIntern.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS
                Else
                    dbIntern.RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
                End If
                If (line(23) = "TRUE") Then
                    dbIntern.ArtikelSet = True
                Else
                    dbIntern.ArtikelSet = False
                End If
                ' "Flex" is the only system value that is recognised here; any other value becomes
                ' Unbekannt.
                Select Case line(24)
                    Case "Flex" : dbIntern.System = Renvotro.Artikel.Artikel.EnumSystem.Chronos
                    Case Else : dbIntern.System = Renvotro.Artikel.Artikel.EnumSystem.Unbekannt
                End Select
                _list.Add(dbIntern)
            End If
        Next

        Return _list
    End Function

#End Region

#Region "Datenbank Testfunktionen"

    ''' <summary>
    ''' Console check that prints the article number of each cached hook whose StatikWerteTabelle is
    ''' Nothing.
    ''' </summary>
    Public Sub TestHaken()
        Dim list_Befestigungsmittel As List(Of Artikel.Haken) = GetDatabaseHaken()

        For Each h1 As Artikel.Haken In list_Befestigungsmittel
            If (h1.StatikWerteTabelle Is Nothing) Then
                System.Console.WriteLine(h1.Artikelnummer)
            End If
        Next
    End Sub

    Public Sub Testschienen()
        ' Prints how many values each rail type's statics table holds. Types without a table are
        ' skipped, and a table of another type makes the DirectCast fail.
        For Each schienenTyp1 As Typ.Schienentyp In From eintrag In GetDatabase_Schienentyp() Where Not eintrag.StatikWerteTabelle Is Nothing
            System.Console.WriteLine(DirectCast(schienenTyp1.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count)
        Next
        ' Waits for a line of console input before returning.
        System.Console.ReadLine()
    End Sub
#End Region

#Region "Datenb aktualisieren"
    'Neuladen der lokalen Datenbank
    Public Sub ReloadDatenbanken()
        ' Each cache is set to Nothing and then reloaded at once through its getter. The XML is
        ' therefore read again, and manufacturer IDs, availability and prices are applied again.
        _Schrauben = Nothing
        GetDatabaseSchrauben()

        _Schienen = Nothing
        GetDatabaseSchiene()

        _Unterkonstruktion = Nothing
        GetDatabaseUnterkonstruktion()

        _Klemmen = Nothing
        GetDatabaseKlemmen()

        _Schienentyp = Nothing
        GetDatabase_Schienentyp()

        _Haken = Nothing
        GetDatabaseHaken()

    End Sub

#End Region

#Region "Allg Funktionen"


    ''' <summary>
    ''' Gibt unabhängig von der Quelle der Resourcendatei alle Zeile als Liste<String> zurück.
    ''' </summary>
    ''' <returns>Alle Zeilen in einer Liste</returns>
    Private Function GetAlleZeileEinerResourceDatei(ByVal p_ResourceName) As List(Of String)
        Dim result As New List(Of String)
        ' The resource is converted to String, and an empty string gives an empty list.
        Dim p = CType(p_ResourceName, String)
        If (p.Length > 0) Then
            Dim resourceString As String = p
            If (Not String.IsNullOrEmpty(resourceString)) Then

                Dim stringreader = New StringReader(resourceString)
                ' The first line is read and discarded as the header row.
                stringreader.ReadLine()
                Dim r = stringreader.ReadLine()
                ' Reading ends at the end of the text or at the first empty line, so rows after a
                ' blank line are never returned. For example, the lines "Kopf", "A;1", "" and
                ' "B;2" yield only "A;1".
                While (Not String.IsNullOrEmpty(r))
                    result.Add(r)
                    r = stringreader.ReadLine()
                End While

            End If
        End If
        Return result
    End Function

#End Region
    ''' <summary>
    ''' These conversion functions only cast to the base Artikel type. Nothing passes through as
    ''' Nothing, and an object that is not an Artikel raises InvalidCastException.
    ''' </summary>
    Public Function ConvertSchieneToMelvaToArtikel(ByVal p_Schiene) As Galnelio.Artikel.Artikel
        Return DirectCast(p_Schiene, Galnelio.Artikel.Artikel)
    End Function
    Public Function ConvertKlemmeToMelvaToArtikel(ByVal p_Schiene) As Galnelio.Artikel.Artikel
        Return DirectCast(p_Schiene, Galnelio.Artikel.Artikel)
    End Function
    Public Function ConvertUnterkonstruktionToMelvaToArtikel(ByVal p_Schiene) As Galnelio.Artikel.Artikel
        Return DirectCast(p_Schiene, Galnelio.Artikel.Artikel)
    End Function
    Public Function ConvertSchraubeToMelvaToArtikel(ByVal p_Schraube) As Galnelio.Artikel.Artikel
        Return DirectCast(p_Schraube, Galnelio.Artikel.Artikel)
    End Function
    Public Function ConvertHackenToMelvaToArtikel(ByVal p_Hacken) As Galnelio.Artikel.Artikel
        Return DirectCast(p_Hacken, Galnelio.Artikel.Artikel)
    End Function
End Module
End Namespace
