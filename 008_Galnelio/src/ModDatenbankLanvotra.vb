' Keeps six lazily loaded, module-wide caches of Lanvotra articles (screws, rails, rail types,
' hooks, substructure parts and clamps) and offers builders that parse semicolon-separated
' embedded resources into fresh, uncached lists. Each list getter deserializes its cache from the
' XML database path the first time it is asked, or again whenever the cache is empty. For
' articles, the getter then sets manufacturer IDs and, if prices and availability are active,
' applies those too. The keyed overloads scan that same cache linearly, so calling one loads the
' whole list first. Rail parsing resolves each rail's type through the rail type cache, and
' reloadLanvotraDatenbanken drops and refills all six caches.
Imports Lanvotra.Artikel
Imports System.IO
Imports Galnelio.Statik
Imports Galnelio.Interface.Artikel
Imports Galnelio.Datentypen
Imports Galnelio.Typ
Imports Lanvotra.Typ



Module ModDatenbankLanvotra
    ''' <summary>Schlüssel der Kategorie der Befestiger im Trapezblech (Niederdruck-BFM), als Artikelnummer der BefestigungselementBfmTrapez.</summary>
    Public Const KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM As String = "KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM"

    ''' <summary>Textschlüssel der Fehlermeldungen der Lanvotra-Gestellberechnung (unbekannter Klemmentyp, Update laden).</summary>
    Public Const Message_Lanvotra_Fehler_KlemmenTyp As String = "Message_Lanvotra_Fehler_KlemmenTyp"
    Public Const Message_Lanvotra_Fehler_Updatedrunterladen As String = "Message_Lanvotra_Fehler_Updatedrunterladen"

    ''' <summary>
    ''' The lists are private to the module and filled lazily by their getters. They stay in memory
    ''' until reloadLanvotraDatenbanken replaces them.
    ''' </summary>
    Dim Database_LanvotraSchrauben As List(Of Schraube)
    Dim Database_LanvotraSchienen As List(Of Schiene)
    Dim Database_LanvotraKlemmen As List(Of Klemme)
    Dim Database_LanvotraHaken As List(Of Haken)
    Dim Database_LanvotraUnterkonstruktion As List(Of Unterkonstruktion)
    ''' <summary>
    ''' Rail types have their own cache; erzeugeSchienen looks up each line's type name here, so
    ''' parsing rails loads this list from XML if it is not loaded yet.
    ''' </summary>
    Dim Database_LanvotraSchienentyp As List(Of Schienentyp)
#Region "Schraube"
    ''' <summary>
    ''' Takes the screw resource text through getAlleZeileEinerResourceDatei, which drops the header
    ''' line, and builds one Schraube for each line with at least 17 fields; shorter lines are
    ''' skipped without notice. The result is a new list and is not stored in the cache.
    ''' </summary>
    Public Function erzeugeSchraube() As List(Of Schraube)
        Dim newListe As New List(Of Schraube)
        Dim zeilen As List(Of String)

        zeilen = getAlleZeileEinerResourceDatei(My.Resources.Resources.Lanvotra_Schrauben)

        Dim spalten() As String

        For Each zeile In zeilen
            ' Split keeps empty fields, so "A;;" gives three fields; a semicolon inside a text
            ' field shifts every later column by one.
            spalten = zeile.Split(New Char() {";"})


            'kann nur gefüllt werden, wenn ausreichend felder vorhanden sind
            If spalten.GetLength(0) >= 17 Then
                Dim neuerArtikel As New Schraube
                ' Only the article number is trimmed; the other columns are used as they stand, so
                ' "X " in column 1 does not count as available.
                neuerArtikel.Artikelnummer = spalten(0).Trim
                ' Exactly "X" marks the article as available; any other text, including an empty
                ' field, marks it as not available.
                If spalten(1) = "X" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If
                neuerArtikel.Beschreibung1 = New ArtikelText(spalten(2), spalten(3), spalten(4), spalten(5), spalten(6), String.Empty)
                neuerArtikel.Beschreibung2 = New ArtikelText(spalten(7), spalten(8), spalten(9), spalten(10), spalten(11), String.Empty)
                ' The order number is always the article number; column 12 is not read here, and
                ' every screw is counted in pieces.
                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer
                neuerArtikel.Einheit = Unit.Stueck
                neuerArtikel.Hersteller = spalten(13)
                neuerArtikel.IstEigenerArtikel = False
                ' CDec and CDate parse with the current culture and throw on text they cannot
                ' convert; the exception ends the whole build and no list is returned.
                neuerArtikel.Verpackungseinheit = CDec(spalten(14))

                neuerArtikel.UpdateDatum = CDate(spalten(15))
                ' Column 16 must match one of these names exactly; any other text falls to
                ' Unbekannt instead of failing.
                Select Case spalten(16)
                    Case "Holzschraube"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.HolzSchraube
                    Case "Inbusschraube"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.InbusSchraube
                    Case "Mutter"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.Mutter
                    Case "Sechskantschraube"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.SechskantSchraube
                    Case "Spezialschraube"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.SpezialSchraube
                    Case "Senkkopf"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.SenkKopf
                    Case "Zylinderkopfschraube"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.Zylinderkopfschraube
                    Case "Betonschraube"
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.Betonschraube
                    Case Else
                        neuerArtikel.Schraubentyp = Schraube.enumSchraubenTyp.Unbekannt
                End Select

                newListe.Add(neuerArtikel)
            End If

        Next

        Return newListe
    End Function

    ''' <summary>
    ''' Lazy getter: fills the cache from XML only when it is Nothing or empty, then adds
    ''' manufacturer IDs and, if active, availability and prices.
    ''' </summary>
    Public Function getDatabaseSchraubenLanvotra() As List(Of Schraube)
        ' Because an empty list also triggers loading, a database that yields zero screws is read
        ' from disk again on every call.
        If Database_LanvotraSchrauben Is Nothing OrElse Database_LanvotraSchrauben.Count = 0 Then
            Database_LanvotraSchrauben = New List(Of Schraube)
            Galnelio.Helper.XML.Serialisation(Of List(Of Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_LanvotraSchrauben, Galnelio.Helper.XML.enumSerialisationType.Array, True)
            ' Manufacturer IDs are set before availability and prices. Those two are applied only
            ' if PreiseUndVerfügbarkeitAktiv is true at load time; switching it later has no
            ' effect until the cache is reloaded.
            SetzeLive_HerstellerID(Database_LanvotraSchrauben)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_LanvotraSchrauben, True)
                SetNeuePreiseAusDb(Database_LanvotraSchrauben, True)
            End If

        End If
        ' Returns the cached list itself, so a caller that adds or removes entries changes what
        ' every later caller gets.
        Return Database_LanvotraSchrauben
    End Function


    ''' <summary>
    ''' Linear scan, first match wins; returns the cached instance or Nothing. The argument is
    ''' untyped and String.Equals(Object) is used, so a String "123" matches but an Integer 123 does
    ''' not.
    ''' </summary>
    Public Function getDatabaseSchraubenLanvotra(ByVal p_ArtNum) As Schraube
        Dim newArtikel As Schraube = Nothing
        For Each Artikel As Schraube In getDatabaseSchraubenLanvotra()
            If Artikel.Artikelnummer.Equals(p_ArtNum) Then
                newArtikel = Artikel
                Exit For
            End If
        Next
        Return newArtikel
    End Function

#End Region ' Schraube

#Region "Schienen"
    ''' <summary>
    ''' Erzeugt alle Schiene, die es bei Lanvotra gibt
    ''' Stand 01/2010 09/2012
    ''' </summary>
    ''' <returns>List(Of Schiene)</returns>
    ''' <remarks></remarks>
    Public Function erzeugeSchienen() As List(Of Schiene)
        ' Needs at least 19 fields. Unlike the other builders it reads the unit from column 12,
        ' and it reads type, length and rod flag from columns 16 to 18.
        Dim newListe As New List(Of Schiene)
        Dim zeilen As List(Of String)

        zeilen = getAlleZeileEinerResourceDatei(My.Resources.Resources.Lanvotra_Schienen)

        Dim spalten() As String

        For Each zeile In zeilen

            spalten = zeile.Split(New Char() {";"})


            'kann nur gefüllt werden, wenn ausreichend felder vorhanden sind
            If spalten.GetLength(0) >= 19 Then

                Dim neuerArtikel As New Schiene
                neuerArtikel.Artikelnummer = spalten(0).Trim
                If spalten(1) = "X" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If
                neuerArtikel.Beschreibung1 = New ArtikelText(spalten(2), spalten(3), spalten(4), spalten(5), spalten(6), String.Empty)
                neuerArtikel.Beschreibung2 = New ArtikelText(spalten(7), spalten(8), spalten(9), spalten(10), spalten(11), String.Empty)
                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer
                ' "Stk" gives pieces and "lfm" gives Meter_drei_NKst; any other text leaves
                ' Einheit at the value a new Schiene starts with.
                If spalten(12) = "Stk" Then
                    neuerArtikel.Einheit = Unit.Stueck
                ElseIf spalten(12) = "lfm" Then
                    neuerArtikel.Einheit = Unit.Meter_drei_NKst
                End If

                neuerArtikel.Hersteller = spalten(13)
                neuerArtikel.IstEigenerArtikel = False
                neuerArtikel.Verpackungseinheit = CDec(spalten(14))

                ' After the date comes the type name in column 16, looked up in the rail type
                ' cache. An unknown name leaves Schienentyp as Nothing. Column 17 is converted
                ' implicitly to the length, so text that is not a number throws and stops the
                ' build.
                neuerArtikel.UpdateDatum = CDate(spalten(15))

                'Schienentyp zuweisen
                neuerArtikel.Schienentyp = getDatabase_LanvotraSchienentyp(spalten(16))

                'Länge der Schiene
                neuerArtikel.SchienenLaenge_mm = spalten(17)

                'ist Stange?
                If spalten(18) = "X" Then
                    ' The rod flag follows the same rule: only exactly "X" is True.
                    neuerArtikel.IstStange = True
                Else
                    neuerArtikel.IstStange = False
                End If

                newListe.Add(neuerArtikel)
            End If

        Next

        Return newListe
    End Function

    ''' <summary>
    ''' Liest exisitierende Schienen aus der Datenbank
    ''' </summary>
    ''' <returns>List(Of Schiene)</returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchieneLanvotra() As List(Of Schiene)
        ' Same lazy load as for screws: XML, then manufacturer IDs, then availability and prices
        ' only if active at this moment.
        If Database_LanvotraSchienen Is Nothing OrElse Database_LanvotraSchienen.Count = 0 Then
            Database_LanvotraSchienen = New List(Of Schiene)
            Galnelio.Helper.XML.Serialisation(Of List(Of Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_LanvotraSchienen, Galnelio.Helper.XML.enumSerialisationType.Array, True)
            SetzeLive_HerstellerID(Database_LanvotraSchienen)

            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Database_LanvotraSchienen, True)
                SetNeuePreiseAusDb(Database_LanvotraSchienen, True)

            End If
        End If


        ' The shared cache instance is returned, not a copy of the list.
        Return Database_LanvotraSchienen
    End Function


    ''' <summary>
    ''' Liefert eine Schiene der Db mit einem best. Typ
    ''' </summary>
    ''' <param name="p_artNum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchieneLanvotra(ByVal p_artNum) As Schiene
        ' The argument is turned into text with CStr before String.Equals, so both 123 and "123"
        ' find the article "123"; the cached instance is returned.
        Dim newArtikel As Schiene = Nothing
        For Each artikel As Schiene In getDatabaseSchieneLanvotra()
            If String.Equals(artikel.Artikelnummer, CStr(p_artNum)) Then
                newArtikel = artikel
                Exit For
            End If
        Next
        Return newArtikel
    End Function

    ''' <summary>
    ''' Erzeugt Traegerprofil, d.h. Schiene aus der sortierten Liste
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSchieneLanvotraAusDB(ByVal p_Artikelnummer) As PVscout.Interfaces.ITraegerprofil
        ' The found Schiene is handed back through the ITraegerprofil interface; an unknown number
        ' gives Nothing.
        Return getDatabaseSchieneLanvotra(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' liefert eine array von schienen von verschiedenen Längen zu einem definierten Typ
    ''' auch als Stange definiert
    ''' 22.3.2011
    ''' </summary>
    ''' <param name="p_Schienentyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSortierteListeVonSchienenZuTyp(ByVal p_Schienentyp) As List(Of Schiene)
        ' Collects the rails of one type and returns them longest first; the cached list is
        ' neither filtered nor reordered.
        Dim newListe As New List(Of Schiene)

        'hole alle Schienen die den richtigen Typ haben
        For Each zuBearbeitendeSchiene In getDatabaseSchieneLanvotra()
            ' Is compares object identity: only rails whose Schienentyp is this very object match,
            ' not a different object with the same content.
            If zuBearbeitendeSchiene.Schienentyp Is p_Schienentyp Then
                newListe.Add(zuBearbeitendeSchiene)
            End If
        Next

        ' With zero or one match there is nothing to sort, and the filtered list is returned as it
        ' is.
        If newListe.Count > 1 Then
            ''sortiere die Schienen nach Länge
            Dim TempList As New List(Of Schiene)
            TempList.AddRange(newListe)

            ' Exchange sort, descending by length, on a copy. Example with lengths 2000, 6000,
            ' 4000: when i=0, j=1 swaps to 6000, 2000, 4000; when i=1, j=2 swaps to 6000, 4000,
            ' 2000.
            For i As Integer = 0 To TempList.Count - 2

                For j As Integer = i + 1 To TempList.Count - 1

                    ' Strict less-than means two rails of equal length are never swapped with each
                    ' other.
                    If TempList(i).SchienenLaenge_mm < TempList(j).SchienenLaenge_mm Then

                        Dim varSwap As Schiene = TempList(i)

                        TempList(i) = TempList(j)

                        TempList(j) = varSwap

                    End If

                Next

            Next

            ' The filtered list is replaced by the sorted copy; this is what the caller receives.
            newListe = TempList
        End If

        Return newListe

    End Function

#End Region ' Schienen

#Region "Schienentyp"

    ''' <summary>
    ''' Liest eine Liste der bestehenden Schienentypen aus der XML Datei, wenn sie noch nicht geladen ist
    ''' </summary>
    ''' <returns>List(Of Schienentyp)</returns>
    ''' <remarks></remarks>
    Public Function getDatabase_LanvotraSchienentyp() As List(Of Schienentyp)
        ' Unlike the article getters, rail types get no manufacturer IDs, availability or prices
        ' after loading, only deserialization.
        If Database_LanvotraSchienentyp Is Nothing OrElse Database_LanvotraSchienentyp.Count = 0 Then
            Database_LanvotraSchienentyp = New List(Of Schienentyp)
            Galnelio.Helper.XML.Serialisation(Of List(Of Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_LanvotraSchienentyp, Galnelio.Helper.XML.enumSerialisationType.Array, True)


        End If

        Return Database_LanvotraSchienentyp
    End Function

    ''' <summary>
    ''' Returns the first rail type whose Bezeichnung equals the argument as text, or Nothing.
    ''' erzeugeSchienen calls it once per parsed line, and each call scans the whole list.
    ''' </summary>
    Public Function getDatabase_LanvotraSchienentyp(ByVal p_Bezeichnung) As Schienentyp

        Dim newArtikel As Schienentyp = Nothing
        For Each artikel As Schienentyp In getDatabase_LanvotraSchienentyp()
            If artikel.Bezeichnung = CStr(p_Bezeichnung) Then
                newArtikel = artikel
                Exit For
            End If
        Next
        Return newArtikel
    End Function

    ''' <summary>
    ''' Builds five fixed rail types in code instead of from a resource. The first one has empty
    ''' text in every field. The others repeat one code (SM7, 03D, 03DS, S12) in every language slot
    ''' and in the last two string arguments.
    ''' </summary>
    Public Function erzeugeSchienenTypen() As List(Of Schienentyp)
        Dim newListe As New List(Of Schienentyp)

        Dim newArtikel As Schienentyp


        '############################################################

        newArtikel = New Schienentyp(Nothing, New List(Of Profilart)({Profilart.Modultraegerprofil, Profilart.Basisprofil}), New ArtikelText("", "", "", "", "", String.Empty), False, "", "")
        newListe.Add(newArtikel)

        '############################################################
        '# Lanvotra
        newArtikel = New Schienentyp(Nothing, New List(Of Profilart)({Profilart.Modultraegerprofil, Profilart.Basisprofil}), _
                                      New ArtikelText("SM7", "SM7", "SM7", "SM7", "SM7", String.Empty), False, "SM7", "SM7")
        newListe.Add(newArtikel)

        ' 03D and 03DS list only Modultraegerprofil; SM7, S12 and the empty first entry also list
        ' Basisprofil.
        newArtikel = New Schienentyp(Nothing, New List(Of Profilart)({Profilart.Modultraegerprofil}), _
                                      New ArtikelText("03D", "03D", "03D", "03D", "03D", String.Empty), False, "03D", "03D")
        newListe.Add(newArtikel)

        newArtikel = New Schienentyp(Nothing, New List(Of Profilart)({Profilart.Modultraegerprofil}), _
                                      New ArtikelText("03DS", "03DS", "03DS", "03DS", "03DS", String.Empty), False, "03DS", "03DS")
        newListe.Add(newArtikel)

        newArtikel = New Schienentyp(Nothing, New List(Of Profilart)({Profilart.Modultraegerprofil, Profilart.Basisprofil}), _
                                      New ArtikelText("S12", "S12", "S12", "S12", "S12", String.Empty), False, "S12", "S12")
        newListe.Add(newArtikel)


        Return newListe
    End Function

#End Region
#Region "Hacken"
    ''' <summary>
    ''' Builds hooks from the fastener resource, needing at least 18 fields per line. The unit is
    ''' always pieces, column 16 holds the roof coverings and column 17 holds the set flag.
    ''' </summary>
    Public Function erzeugeBefestigungsmittel() As List(Of Haken)
        Dim newListe As New List(Of Haken)
        Dim newArtikel As Haken
        Dim zeilen As List(Of String)

        zeilen = getAlleZeileEinerResourceDatei(My.Resources.Resources.Lanvotra_Befestigungsmittel)

        Dim spalten() As String

        For Each zeile In zeilen
            spalten = zeile.Split(New Char() {";"})


            'kann nur gefüllt werden, wenn ausreichend felder vorhanden sind
            If spalten.GetLength(0) >= 18 Then
                newArtikel = New Haken()
                newArtikel.Artikelnummer = spalten(0).Trim
                If spalten(1) = "X" Then
                    newArtikel.ArtikelIstVerfuegbar = True
                Else
                    newArtikel.ArtikelIstVerfuegbar = False
                End If
                newArtikel.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(spalten(2), spalten(3), spalten(4), spalten(5), spalten(6), String.Empty)
                newArtikel.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(spalten(7), spalten(8), spalten(9), spalten(10), spalten(11), String.Empty)
                newArtikel.BestellNummer = newArtikel.Artikelnummer

                newArtikel.Einheit = Galnelio.Typ.Unit.Stueck

                newArtikel.Hersteller = spalten(13)
                newArtikel.IstEigenerArtikel = False
                newArtikel.Verpackungseinheit = CDec(spalten(14))
                newArtikel.UpdateDatum = CDate(spalten(15))
                ' A new list is created for each hook, so an empty column 16 leaves an empty list
                ' rather than Nothing.
                newArtikel.GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)

                ' Column 16 is split at "@" and each part is trimmed. Example: "Biberschwanz @
                ' Trapezblech@Foo" adds BIBERSCHWANZ and TRAPEZBLECH, ignores the unknown Foo
                ' without notice, and would add a repeated name twice.
                For Each einzelneEinDeckung In spalten(16).Split(New Char() {"@"})
                    Select Case Trim(einzelneEinDeckung)
                        Case "Mönch/Nonne-Dachpfanne"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.MOENCH_NONNE)
                        Case "Biberschwanz"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.BIBERSCHWANZ)
                        Case "Trapezblech"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.TRAPEZBLECH)
                        Case "Blechfalz"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.BLECHFALZ)
                        Case "Ziegel-Dachpfanne"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.ZIEGEL_DACHPFANNE)
                        Case "Kalzipdach"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.KALZIPDACH)
                        Case "Well-Eternit"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.WELLETERNIT)
                        Case "Schiefer"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.SCHIEFER)
                        Case "Tegalit"
                            ' The last four coverings come from PVscout.Typ.Dacheindeckung and are
                            ' converted by CType through their numeric value into this module's
                            ' Dacheindeckung.
                            newArtikel.GeeigneteDacheindeckungstypen.Add(CType(PVscout.Typ.Dacheindeckung.TEGALIT, Dacheindeckung))
                        Case "Bitumen"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(CType(PVscout.Typ.Dacheindeckung.BITUMEN, Dacheindeckung))
                        Case "Marsiglieser"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(CType(PVscout.Typ.Dacheindeckung.MARSIGLIESE, Dacheindeckung))
                        Case "Portoghese"
                            newArtikel.GeeigneteDacheindeckungstypen.Add(CType(PVscout.Typ.Dacheindeckung.PORTOGHESE, Dacheindeckung))

                    End Select
                Next

                'ist Set
                If spalten(17) = "X" Then
                    ' The set flag is True only for exactly "X".
                    newArtikel.istEinSet = True
                Else
                    newArtikel.istEinSet = False
                End If

                newListe.Add(newArtikel)
            End If

        Next

        Return newListe
    End Function

    ''' <summary>
    ''' Liest exisitierende Hacken-Klemmen aus der Datenbank
    ''' </summary>
    ''' <returns>List(Of Haken)</returns>
    ''' <remarks></remarks>
    Public Function getDatabaseHakenLanvotra() As List(Of Haken)
        ' Same lazy load as the other article caches; an empty result is read again on the next
        ' call.
        If Database_LanvotraHaken Is Nothing OrElse Database_LanvotraHaken.Count = 0 Then
            Database_LanvotraHaken = New List(Of Haken)
            Galnelio.Helper.XML.Serialisation(Of List(Of Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_LanvotraHaken, Galnelio.Helper.XML.enumSerialisationType.Array, True)
            SetzeLive_HerstellerID(Database_LanvotraHaken)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_LanvotraHaken, True)
                SetNeuePreiseAusDb(Database_LanvotraHaken, True)
            End If

        End If
        Return Database_LanvotraHaken
    End Function

    ''' <summary>
    ''' Liefert eine Hacken aus der Db mit einem best. Typ
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseHakenLanvotra(ByVal p_Artikelnummer) As Haken
        ' Returns the cached instance or Nothing. As with screws, Equals(Object) matches only when
        ' the argument is a String.
        Dim newArtikel As Haken = Nothing
        For Each artikel As Haken In getDatabaseHakenLanvotra()
            If artikel.Artikelnummer.Equals(p_Artikelnummer) Then
                newArtikel = artikel
                Exit For
            End If
        Next
        Return newArtikel
    End Function

#End Region ' Hacken
#Region "Unterkonstruktion"

    ''' <summary>
    ''' Erzeugt alle Unterkonstruktion, die es bei Lanvotra gibt
    ''' Stand 11/2010
    ''' </summary>
    ''' <returns>List(Of Unterkonstruktion)</returns>
    ''' <remarks></remarks>
    Public Function erzeugeUkArtikel() As List(Of Unterkonstruktion)
        ' Needs at least 16 fields and fills only the fields every article shares: number,
        ' availability, two texts, manufacturer, packaging unit and date; the unit is always
        ' pieces.
        Dim newListe As New List(Of Unterkonstruktion)
        Dim zeilen As List(Of String)

        zeilen = getAlleZeileEinerResourceDatei(My.Resources.Resources.Lanvotra_Unterkonstruktion)

        Dim spalten() As String

        For Each zeile In zeilen
            spalten = zeile.Split(New Char() {";"})


            'kann nur gefüllt werden, wenn ausreichend felder vorhanden sind
            If spalten.GetLength(0) >= 16 Then
                Dim neuerArtikel As New Unterkonstruktion
                neuerArtikel.Artikelnummer = spalten(0).Trim

                If spalten(1) = "X" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If

                neuerArtikel.Beschreibung1 = New ArtikelText(spalten(2), spalten(3), spalten(4), spalten(5), spalten(6), String.Empty)
                neuerArtikel.Beschreibung2 = New ArtikelText(spalten(7), spalten(8), spalten(9), spalten(10), spalten(11), String.Empty)
                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer
                neuerArtikel.Einheit = Unit.Stueck
                neuerArtikel.Hersteller = spalten(13)
                neuerArtikel.IstEigenerArtikel = False
                neuerArtikel.Verpackungseinheit = CDec(spalten(14))

                neuerArtikel.UpdateDatum = CDate(spalten(15))

                newListe.Add(neuerArtikel)
            End If

        Next


        Return newListe
    End Function

    ''' <summary>
    ''' Liest exisitierende Unterkonstruktionen aus der Datenbank
    ''' </summary>
    ''' <returns>List(Of Unterkonstruktion)</returns>
    ''' <remarks></remarks>
    Public Function getDatabaseUnterkonstruktionLanvotra() As List(Of Unterkonstruktion)
        ' Same lazy load and price and availability step as the other article caches.
        If Database_LanvotraUnterkonstruktion Is Nothing OrElse Database_LanvotraUnterkonstruktion.Count = 0 Then
            Database_LanvotraUnterkonstruktion = New List(Of Unterkonstruktion)
            Galnelio.Helper.XML.Serialisation(Of List(Of Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_LanvotraUnterkonstruktion, Galnelio.Helper.XML.enumSerialisationType.Array, True)
            SetzeLive_HerstellerID(Database_LanvotraUnterkonstruktion)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_LanvotraUnterkonstruktion, True)
                SetNeuePreiseAusDb(Database_LanvotraUnterkonstruktion, True)
            End If

        End If
        Return Database_LanvotraUnterkonstruktion
    End Function

    ''' <summary>
    ''' Liefert eine Unterkonstruktion der Db mit einer best. Artikelnummer
    ''' </summary>
    ''' <param name="p_ArtikelNummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseUnterkonstruktionLanvotra(ByVal p_ArtikelNummer) As Unterkonstruktion
        ' CStr turns the argument into text first, so a numeric article number also finds its
        ' entry; the cached instance is returned.
        Dim newArtikel As Unterkonstruktion = Nothing
        For Each artikel As Unterkonstruktion In getDatabaseUnterkonstruktionLanvotra()
            If String.Equals(CStr(p_ArtikelNummer), artikel.Artikelnummer) Then
                newArtikel = artikel
                Exit For
            End If
        Next
        Return newArtikel
    End Function

#End Region ' UK
#Region "Klemme"

    ''' <summary>
    ''' Clamps are only read from XML here; erzeugeKlemmen builds a separate list from the resource
    ''' and does not fill this cache.
    ''' </summary>
    Public Function getDatabaseKlemmenLanvotra() As List(Of Klemme)
        If Database_LanvotraKlemmen Is Nothing OrElse Database_LanvotraKlemmen.Count = 0 Then
            Database_LanvotraKlemmen = New List(Of Klemme)
            Galnelio.Helper.XML.Serialisation(Of List(Of Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_LanvotraKlemmen, Galnelio.Helper.XML.enumSerialisationType.Array, True)
            SetzeLive_HerstellerID(Database_LanvotraKlemmen)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_LanvotraKlemmen, True)
                SetNeuePreiseAusDb(Database_LanvotraKlemmen, True)
            End If

        End If
        Return Database_LanvotraKlemmen
    End Function

    ''' <summary>
    ''' Liefert eine Klemme der Db mit einem best. Typ
    ''' </summary>
    ''' <param name="p_ArtikelNummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseKlemmenLanvotra(ByVal p_ArtikelNummer) As Klemme

        Dim gefundeneKlemmen As List(Of Klemme) = New List(Of Klemme)
        gefundeneKlemmen = getDatabaseKlemmenLanvotra()

        ' This guard only acts if the getter returns Nothing; the getter shown creates its list
        ' before deserializing.
        If gefundeneKlemmen Is Nothing Then
            Return Nothing
        End If

        For Each Artikel As Klemme In gefundeneKlemmen
            If Artikel.Artikelnummer = CStr(p_ArtikelNummer) Then
                ' Unlike the other keyed lookups, clamps are returned through Copy() rather than
                ' as the cached instance itself.
                Return Artikel.Copy()
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Finds a clamp by frame kind, module thickness and clamp kind; the thickness bounds are
    ''' inclusive. Example: a clamp with Min 30 and Max 50 matches thicknesses 30, 40 and 50, but
    ''' not 51.
    ''' </summary>
    Public Function getDatabaseKlemmeLanvotra(ByVal p_PVModulrahmen As PVModulrahmen, _
                                            ByVal p_PVModulDicke_mm As [Decimal], _
                                            ByVal p_KlemmenArt As KlemmenArt) As Klemme

        Dim gefundeneKlemmen As List(Of Klemme) = New List(Of Klemme)
        gefundeneKlemmen = getDatabaseKlemmenLanvotra()
        If gefundeneKlemmen Is Nothing Then
            Return Nothing
        End If

        For Each neueKlemme As Klemme In gefundeneKlemmen
            If neueKlemme.RahmenArt = p_PVModulrahmen AndAlso _
               neueKlemme.MinModulDicke_mm <= p_PVModulDicke_mm AndAlso _
               neueKlemme.MaxModulDicke_mm >= p_PVModulDicke_mm AndAlso _
               neueKlemme.KlemmenArt = p_KlemmenArt Then
                ' The first match in cache order wins, so where thickness ranges overlap, the
                ' earlier entry is chosen; it is returned as Copy().
                Return neueKlemme.Copy()
            End If

        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Needs at least 24 fields per line; columns 16 to 23 carry the clamp-specific values used by
    ''' getDatabaseKlemmeLanvotra.
    ''' </summary>
    Public Function erzeugeKlemmen() As List(Of Klemme)
        Dim newListe As New List(Of Klemme)


        Dim zeilen As List(Of String)

        zeilen = getAlleZeileEinerResourceDatei(My.Resources.Resources.Lanvotra_Klemmen)

        Dim spalten() As String

        For Each zeile In zeilen
            spalten = zeile.Split(New Char() {";"})


            'kann nur gefüllt werden, wenn ausreichend felder vorhanden sind
            If spalten.GetLength(0) >= 24 Then

                Dim neuerArtikel As New Klemme
                neuerArtikel.Artikelnummer = spalten(0).Trim
                If spalten(1) = "X" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If
                neuerArtikel.Beschreibung1 = New ArtikelText(spalten(2), spalten(3), spalten(4), spalten(5), spalten(6), String.Empty)
                neuerArtikel.Beschreibung2 = New ArtikelText(spalten(7), spalten(8), spalten(9), spalten(10), spalten(11), String.Empty)
                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer
                neuerArtikel.Einheit = Unit.Stueck
                neuerArtikel.Hersteller = spalten(13)
                neuerArtikel.IstEigenerArtikel = False
                neuerArtikel.Verpackungseinheit = CDec(spalten(14))

                neuerArtikel.UpdateDatum = CDate(spalten(15))

                'Abstand der Klemme zu den PV-Modulen
                neuerArtikel.AbstandPVModule_mm = spalten(16)

                ' Column 16 is converted implicitly to the gap to the modules, so text that is not
                ' a number throws. Column 17 sets Eloxiert only for exactly "X".
                If spalten(17) = "X" Then
                    neuerArtikel.Eloxiert = True
                Else
                    neuerArtikel.Eloxiert = False
                End If

                'klemmenart festlegen (Endklemmen/Mittlerklemmen)
                If spalten(18) = "Endklemme" Then
                    ' Any text other than Endklemme or Mittelklemme gives UNBEKANNT, and the
                    ' parameter lookup finds such clamps only when asked for UNBEKANNT.
                    neuerArtikel.KlemmenArt = KlemmenArt.Endklemme
                ElseIf spalten(18) = "Mittelklemme" Then
                    neuerArtikel.KlemmenArt = KlemmenArt.Mittelklemme
                Else
                    neuerArtikel.KlemmenArt = KlemmenArt.UNBEKANNT
                End If

                'Modulrahmendicke 
                neuerArtikel.MaxModulDicke_mm = spalten(19)
                ' The maximum thickness comes from column 19 and the minimum from column 20. If
                ' these are swapped in the data, the range check Min <= d <= Max finds no match.
                ' Column 21 goes through CBool, so unlike the "X" flags it needs True, False or a
                ' number, and "X" throws.
                neuerArtikel.MinModulDicke_mm = spalten(20)


                'MitErdung
                neuerArtikel.MitErdung = CBool(spalten(21))


                'Rahmenart
                If spalten(22) = "Rahmen" Then
                    ' Frame kind: Rahmen and Rahmenlos are recognized; any other text gives
                    ' UNBEKANNT.
                    neuerArtikel.RahmenArt = PVModulrahmen.Rahmen
                ElseIf spalten(22) = "Rahmenlos" Then
                    neuerArtikel.RahmenArt = PVModulrahmen.Rahmenlos
                Else
                    neuerArtikel.RahmenArt = PVModulrahmen.UNBEKANNT
                End If

                'Artikelset
                If spalten(23) = "X" Then
                    ' The set flag is True only for exactly "X".
                    neuerArtikel.ArtikelSet = True
                Else
                    neuerArtikel.ArtikelSet = False
                End If


                newListe.Add(neuerArtikel)
            End If

        Next

        Return newListe
    End Function
#End Region ' Klemme

#Region "pruefmethoden"

    ''' <summary>
    ''' Writes one console line per cached hook: article number, German description and the number
    ''' of entries in its StatikWerteTabelle, separated by semicolons.
    ''' </summary>
    Public Sub hakenTest()
        Dim Hakenliste As New List(Of Haken)
        Dim ausgabe As String
        Hakenliste = getDatabaseHakenLanvotra()
        For Each hacken In Hakenliste
            ausgabe = ""
            ' A hook without Beschreibung1 is printed with an empty description instead of
            ' failing.
            If hacken.Beschreibung1 IsNot Nothing Then
                ausgabe = hacken.Beschreibung1.Beschreibung_de_DE
            End If

            If hacken.StatikWerteTabelle IsNot Nothing Then
                Dim ausgabearray(4) As String
                ausgabearray(0) = hacken.Artikelnummer
                ausgabearray(1) = ";"
                ausgabearray(2) = ausgabe
                ausgabearray(3) = ";"
                ' The count needs the table object to be a Galnelio.Statik.StatikWerteTabelle;
                ' CType throws if it is another type.
                ausgabearray(4) = CStr(CType(hacken.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count)


                Console.WriteLine(System.String.Concat(ausgabearray))
            Else
                ' Hooks without a table give a line with two fields only.
                Console.WriteLine(System.String.Concat(hacken.Artikelnummer, ";", ausgabe, ""))
            End If

        Next
    End Sub

    ''' <summary>
    ''' Prints the table size of each rail type that has one, then waits on Console.ReadLine, which
    ''' blocks until a line of input arrives.
    ''' </summary>
    Public Sub schienenTest()
        For Each schienentyp In getDatabase_LanvotraSchienentyp()
            If schienentyp.StatikWerteTabelle IsNot Nothing Then
                Console.WriteLine(CType(schienentyp.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count)
            End If

        Next
        Console.ReadLine()
    End Sub

    ''' <summary>
    ''' Each cache is set to Nothing and refilled at once through its getter, so the next call gets
    ''' fresh XML data with current prices. If one load throws, the caches after it stay Nothing
    ''' until a getter is next called.
    ''' </summary>
    Public Sub reloadLanvotraDatenbanken()
        Database_LanvotraSchrauben = Nothing
        getDatabaseSchraubenLanvotra()

        Database_LanvotraSchienen = Nothing
        getDatabaseSchieneLanvotra()

        Database_LanvotraUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionLanvotra()

        Database_LanvotraKlemmen = Nothing
        getDatabaseKlemmenLanvotra()

        Database_LanvotraSchienentyp = Nothing
        getDatabase_LanvotraSchienentyp()

        Database_LanvotraHaken = Nothing
        getDatabaseHakenLanvotra()

    End Sub
#End Region 'Testmehtoden

#Region "help function"
    ''' <summary>
    ''' Turns resource text into its data lines. The first line is taken as the header and dropped,
    ''' and empty or header-only text gives an empty list.
    ''' </summary>
    Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName) As List(Of String)
        Dim newListe As New List(Of String)

        Dim ResourceManager As System.Resources.ResourceManager
        ResourceManager = My.Resources.Resources.ResourceManager

        ' The argument is used as the file content itself, not as a key for the resource manager.
        Dim neuestring As String = p_ResourceName
        Dim sr As System.IO.StringReader

        'Das Inhalt der Datei wird in einen StringReader geladn
        If neuestring.Length() > 0 Then
            If Not String.IsNullOrEmpty(neuestring) Then
                sr = New System.IO.StringReader(neuestring)

                'ReadLine liest jeweils eine Zeile, als erstes die Überschriften
                'die nicht geladen werden sollen
                Dim text As String = sr.ReadLine()

                'ließ die erste neudefinierte Linie
                text = sr.ReadLine()

                ' Reading stops at the end of the text or at the first empty line, so one blank
                ' line in the middle drops every row after it.
                While (Not String.IsNullOrEmpty(text))
                    'und eine neue Zeile Daten holen
                    newListe.Add(text)
                    text = sr.ReadLine()

                End While

            End If

        End If
        Return newListe
    End Function

    ''' <summary>
    ''' DirectCast only changes the static type: it throws InvalidCastException unless the argument
    ''' is a Galnelio.Artikel.Artikel or derives from it, and Nothing passes through as Nothing.
    ''' </summary>
    Public Function ConvertLanvotraSchieneToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return DirectCast(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertLanvotraKlemmeToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return DirectCast(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertLanvotraUnterkonstruktionToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return DirectCast(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertLanvotraSchraubeToMelvaToArtikel(ByVal p_Schraube) As Galnelio.Artikel.Artikel
        Return DirectCast(p_Schraube, Galnelio.Artikel.Artikel)
    End Function

    ''' <summary>
    ''' All five converters do the same cast; their parameter names do not limit which article type
    ''' they accept.
    ''' </summary>
    Public Function ConvertLanvotraHackenToMelvaToArtikel(ByVal p_hacken) As Galnelio.Artikel.Artikel
        Return DirectCast(p_hacken, Galnelio.Artikel.Artikel)
    End Function
#End Region 'help function

End Module
