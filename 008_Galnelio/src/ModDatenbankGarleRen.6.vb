' Reads a semicolon-separated import file line by line and sorts each usable line into one of four
' collections keyed by article number: Buegel, BlecheVerblechung, Profil or plain Artikel. The
' category comes from substrings of the designation column, and type details come from fixed word
' positions of the designation. Along the way the main function groups (reference number, article
' number) pairs per FremdKunde. After the loop it replaces the module-level database lists,
' serializes them as XML and, unless only articles are wanted, writes one conversion file per
' customer. teileAuffuellen pads the space-split designation so those fixed positions can always
' be indexed.
Imports Welvotia.Artikel
Imports Welvotia.Typ
Imports Galnelio.Dachzeichnung
Imports Galnelio.Datentypen
Imports Galnelio.Helper.XML
Imports Galnelio.Typ
Imports Galnelio.Web.ModWeb

Partial Friend Module ModDatenbankGarleRen

    ''' <summary>
    ''' Returns True whenever it runs to the end, so any failure surfaces as an exception rather
    ''' than False. p_funcPerform, if given, receives percentages from 0 upward once per line.
    ''' p_funcStopp, if given, is invoked once after all output is written.
    ''' </summary>
    Public Function importGarlerenArtikel(ByVal p_nurArtikel As Boolean, ByVal p_Filename As Object, ByVal p_funcStopp As Object, ByRef p_funcPerform As FrmInternetUpdate.delegateProgressbarPerform) As Boolean
        Dim result As Boolean = False
        Dim importFileName As String
        Dim zeilen As List(Of String)
        Dim werte As String()
        Dim ArtNr As String
        Dim ReferenzArtNr As String
        Dim Hersteller As String
        Dim Lieferant As String
        Dim Einbauanleitung As String
        Dim ArtikelBezeichnung As String
        Dim Format As String
        Dim TextSpalte12 As String
        Dim TextSpalte13 As String
        Dim TextSpalte14 As String
        Dim textBezeichnung As ArtikelText
        Dim textFormat As ArtikelText
        Dim fremdKunde As FremdKunde
        Dim referenz As Tuple(Of String, String)
        Dim referenzen As List(Of Tuple(Of String, String))
        Dim gefunden As Boolean
        Dim fremdKundenZeilen As Dictionary(Of FremdKunde, List(Of Tuple(Of String, String)))
        Dim listeBleche As SortedList(Of String, BlecheVerblechung)
        Dim listeBuegel As SortedList(Of String, Buegel)
        Dim listeProfile As SortedList(Of String, Profil)
        Dim listeSonstige As SortedList(Of String, Artikel)
        Dim artikel As Artikel

        ' p_Filename must be a String or Nothing. Nothing passes through DirectCast as Nothing,
        ' and the dialog-style fallback below then supplies the name.
        importFileName = DirectCast(p_Filename, String)
        If IsNothing(p_Filename) Then
            importFileName = getImportDateiname()
        End If

        zeilen = get_alle_Zeilen(importFileName)
        listeSonstige = New SortedList(Of String, Artikel)
        listeBleche = New SortedList(Of String, BlecheVerblechung)
        listeProfile = New SortedList(Of String, Profil)
        listeBuegel = New SortedList(Of String, Buegel)
        fremdKundenZeilen = New Dictionary(Of FremdKunde, List(Of Tuple(Of String, String)))
        ' Every article created in this run gets the same manufacturer value, including the two
        ' fixed articles added after the loop.
        Hersteller = "[S163262]"

        If p_funcPerform IsNot Nothing Then
            p_funcPerform.Invoke(0)
        End If

        ' An empty file skips the loop entirely and still leads to the fixed articles, empty
        ' category lists and serialization below.
        For zeile = 0 To zeilen.Count - 1
            Dim zeilenText As String = zeilen(zeile)

            If p_funcPerform IsNot Nothing Then
                ' Progress is the zero-based line index as a share of the line count. For example,
                ' line index 50 of 200 lines reports 25, so the first line always reports 0.
                p_funcPerform.Invoke(CInt(zeile / zeilen.Count * 100))
            End If

            ' Fields are split on every semicolon without quote handling, so a semicolon inside a
            ' field shifts all later columns.
            werte = zeilenText.Split(";"c)

            ' Columns 12 and 13 are read unconditionally, so lines with fewer than 14 fields are
            ' skipped. Column 14 is optional.
            If werte.Length < 14 Then Continue For
            ' Lines whose article number contains or equals the marker values, and lines with an
            ' empty designation column, are skipped before any field is used.
            If werte(0).Contains("[S409982]") Then Continue For
            If werte(3) = String.Empty Then Continue For
            If werte(0) = "[S409536]" Then Continue For

            ArtNr = werte(0)
            ' An empty reference number in column 5 falls back to the line's own article number,
            ' so every pair stored below has both parts filled.
            ReferenzArtNr = werte(5)
            If ReferenzArtNr = "" OrElse ReferenzArtNr = String.Empty Then
                ReferenzArtNr = ArtNr
            End If
            Lieferant = werte(2)
            ArtikelBezeichnung = werte(3)
            Format = werte(4)
            ' The placeholder in the designation is replaced by the format column first, so all
            ' designation-based classification below sees the substituted text.
            ArtikelBezeichnung = ArtikelBezeichnung.Replace("[S1120]", Format)

            TextSpalte12 = werte(12)
            ' A whitespace-only column counts as empty. A non-empty value is kept untrimmed.
            If IsNothing(TextSpalte12.Trim) OrElse TextSpalte12.Trim = "" Then
                TextSpalte12 = ArtikelBezeichnung
            End If

            TextSpalte13 = werte(13)
            ' TextSpalte12 has already been replaced by the designation when blank, so this
            ' fallback effectively copies TextSpalte12.
            If IsNothing(TextSpalte13.Trim) OrElse TextSpalte13.Trim = "" Then
                If IsNothing(TextSpalte12.Trim) OrElse TextSpalte12.Trim = "" Then
                    TextSpalte13 = ArtikelBezeichnung
                Else
                    TextSpalte13 = TextSpalte12
                End If
            End If

            ' A line with exactly 14 fields has no column 14 and goes through the same fallback as
            ' a blank value.
            If werte.Length > 14 Then
                TextSpalte14 = werte(14)
            Else
                TextSpalte14 = ""
            End If
            If IsNothing(TextSpalte14.Trim) OrElse TextSpalte14.Trim = "" Then
                If IsNothing(TextSpalte12.Trim) OrElse TextSpalte12.Trim = "" Then
                    TextSpalte14 = ArtikelBezeichnung
                Else
                    TextSpalte14 = TextSpalte12
                End If
            End If

            ' Einbauanleitung anhand des Lieferanten
            Einbauanleitung = ""
            ' The first supplier substring that matches wins, so the order of these tests matters
            ' when a supplier contains several of them. With no match the installation text stays
            ' empty.
            If Lieferant.Contains("[S410000]") Then
                Einbauanleitung = "[S218212]"
            ElseIf Lieferant.Contains("[S410008]") Then
                Einbauanleitung = "[S410022]"
            ElseIf Lieferant.Contains("[S410034]") Then
                Einbauanleitung = "[S130608]"
            ElseIf Lieferant.Contains("[S410044]") Then
                Einbauanleitung = "[S144818]"
            ElseIf Lieferant.Contains("[S410052]") Then
                Einbauanleitung = "[S130616]"
            ElseIf Lieferant.Contains("[S410060]") Then
                Einbauanleitung = "[S410074]"
            ElseIf Lieferant.Contains("[S410086]") Then
                Einbauanleitung = "[S410100]"
            ElseIf Lieferant.Contains("[S410112]") Then
                Einbauanleitung = "[S410122]"
            End If

            ' Of the six text slots, the second takes column 12 and the fourth takes column 13.
            ' The other four carry the designation.
            textBezeichnung = New ArtikelText(ArtikelBezeichnung, TextSpalte12, ArtikelBezeichnung, TextSpalte13, ArtikelBezeichnung, ArtikelBezeichnung)
            ' The format text fills all six slots unchanged.
            textFormat = New ArtikelText(Format, Format, Format, Format, Format, Format)

            ' Fremdkunden und ihre Artikelnummern
            fremdKunde = New FremdKunde(werte(7), werte(6), werte(6) & "[S410130]")
            ' The pair is stored as (reference number, own article number). The customer comes
            ' from columns 7 and 6, and the third argument is column 6 plus a fixed suffix.
            referenz = New Tuple(Of String, String)(ReferenzArtNr, ArtNr)
            ' Lines without a customer name add no pair, but they are still classified as articles
            ' below.
            If fremdKunde.NameKunde <> "" Then
                gefunden = False
                ' Customers are matched through Equals, so each distinct customer gets one list
                ' and later lines for it append in file order.
                For Each kunde In fremdKundenZeilen.Keys
                    If kunde.Equals(fremdKunde) Then
                        gefunden = True
                        Exit For
                    End If
                Next
                If Not gefunden Then
                    referenzen = New List(Of Tuple(Of String, String))
                    fremdKundenZeilen.Add(fremdKunde, referenzen)
                End If
                ' Pairs are recorded even for duplicate article numbers that the article lists
                ' below ignore.
                fremdKundenZeilen(fremdKunde).Add(referenz)
            End If

            ' The first designation substring that matches picks the category, so later branches
            ' only see designations rejected by earlier ones. A line that matches a branch but
            ' fails that branch's inner exclusion is dropped and never reaches the plain-article
            ' branch.
            If ArtikelBezeichnung.Contains("[S410172]") Then
                ' Bügel
                Dim oberflaeche As GarlerenOberflaeche = GarlerenOberflaeche.BLANK
                Dim variante As BuegelVariante = BuegelVariante.Standard
                ' The variant substrings are tested in this order, and Standard remains when none
                ' matches.
                If ArtikelBezeichnung.Contains("[S410192]") Then
                    variante = BuegelVariante.Doppelt
                ElseIf ArtikelBezeichnung.Contains("[S273984]") Then
                    variante = BuegelVariante.Einfach
                ElseIf ArtikelBezeichnung.Contains("[S410204]") Then
                    variante = BuegelVariante.Standard
                ElseIf ArtikelBezeichnung.Contains("[S410220]") Then
                    variante = BuegelVariante.Sonder
                ElseIf ArtikelBezeichnung.Contains("[S410258]") Then
                    variante = BuegelVariante.Verstaerkt
                End If
                ' The surface is taken from the format column, not the designation, and defaults
                ' to BLANK.
                If Format.Contains("[S410284]") Then
                    oberflaeche = GarlerenOberflaeche.PULFERBESCHICKTET
                End If
                ' Only the first line per article number creates an entry. Later lines with the
                ' same number are ignored for the article list.
                If Not listeBuegel.ContainsKey(ArtNr) Then
                    listeBuegel.Add(ArtNr, New Buegel(ArtNr, textBezeichnung, textFormat, Unit.STUECK, Hersteller, Lieferant, Einbauanleitung, oberflaeche, variante))
                End If

            ElseIf ArtikelBezeichnung.Contains("[S410302]") Then
                ' Blech/Verblechung
                If Not ArtikelBezeichnung.Contains("[S410326]") AndAlso Not ArtikelBezeichnung.Contains("[S410338]") Then
                    ' The designation is split on single spaces and padded to four tokens, so a
                    ' missing token reads as empty. A double space yields an empty
                    ' token and shifts the positions.
                    Dim teile = teileAuffuellen(ArtikelBezeichnung, 4)
                    Dim oberflaeche As GarlerenOberflaeche = GarlerenOberflaeche.BLANK
                    If Format.Contains("[S410350]") Then
                        oberflaeche = GarlerenOberflaeche.PULFERBESCHICKTET
                    End If
                    Dim art As ArtDerVerblechung = ArtDerVerblechung.OrtgangLinks
                    ' Index 1 is the second word of the designation. OrtgangLinks remains when it
                    ' matches none of the values.
                    If teile(1) = "[S273954]" Then
                        art = ArtDerVerblechung.OrtgangLinks
                    ElseIf teile(1) = "[S410370]" Then
                        art = ArtDerVerblechung.OrtgangMitte
                    ElseIf teile(1) = "[S273968]" Then
                        art = ArtDerVerblechung.OrtgangRechts
                    End If
                    Dim nummer As Integer = 0
                    ' The fourth word becomes the number when numeric. For example, a designation
                    ' whose fourth word is "12" yields 12, while a missing or non-numeric word
                    ' yields 0.
                    If IsNumeric(teile(3)) Then
                        nummer = CInt(teile(3))
                    End If
                    If Not listeBleche.ContainsKey(ArtNr) Then
                        listeBleche.Add(ArtNr, New BlecheVerblechung(ArtNr, textBezeichnung, textFormat, Unit.STUECK, Hersteller, Lieferant, Einbauanleitung, oberflaeche, art, nummer))
                    End If
                End If

            ElseIf ArtikelBezeichnung.Contains("[S410384]") Then
                ' Profil
                If ArtikelBezeichnung.Contains("[S2228]") Then
                    ' Profiles are created only when the designation also contains the second
                    ' marker. Otherwise the line is dropped.
                    Dim teile = teileAuffuellen(ArtikelBezeichnung, 4)
                    Dim oberflaeche As GarlerenOberflaeche = GarlerenOberflaeche.BLANK
                    If Format.Contains("[S410350]") Then
                        oberflaeche = GarlerenOberflaeche.PULFERBESCHICKTET
                    End If
                    ' UNBEKANNT remains when the second word matches none of the four direction
                    ' values.
                    Dim lage As Richtung = Richtung.UNBEKANNT
                    If teile(1) = "[S273954]" Then
                        lage = Richtung.LINKS
                    ElseIf teile(1) = "[S273984]" Then
                        lage = Richtung.OBEN
                    ElseIf teile(1) = "[S273996]" Then
                        lage = Richtung.UNTEN
                    ElseIf teile(1) = "[S273968]" Then
                        lage = Richtung.RECHTS
                    End If
                    ' The length is read from the fourth word in the same way as the sheet number,
                    ' defaulting to 0.
                    Dim laenge As Integer = 0
                    If IsNumeric(teile(3)) Then
                        laenge = CInt(teile(3))
                    End If
                    If Not listeProfile.ContainsKey(ArtNr) Then
                        listeProfile.Add(ArtNr, New Profil(ArtNr, textBezeichnung, textFormat, Unit.STUECK, Hersteller, Lieferant, Einbauanleitung, oberflaeche, lage, laenge))
                    End If
                End If

            ElseIf ArtikelBezeichnung.Contains("[S410408]") Then
                ' The two excluded substrings drop the line rather than sending it to another
                ' category.
                If Not ArtikelBezeichnung.Contains("[S410430]") AndAlso Not ArtikelBezeichnung.Contains("[S410448]") Then
                    Dim teile = teileAuffuellen(ArtikelBezeichnung, 4)
                    Dim oberflaeche As GarlerenOberflaeche = GarlerenOberflaeche.BLANK
                    ' Here the surface comes from the fourth designation token rather than the
                    ' Format column. The designation is therefore padded to four tokens.
                    If teile(3).Contains("[S410462]") Then
                        oberflaeche = GarlerenOberflaeche.PULFERBESCHICKTET
                    End If
                    ' Unlike the Ortgang and Traufe branches, the side is read from the third word
                    ' (index 2), and FirstLinks is the default.
                    Dim art As ArtDerVerblechung = ArtDerVerblechung.FirstLinks
                    If teile(2) = "[S273954]" Then
                        art = ArtDerVerblechung.FirstLinks
                    ElseIf teile(2) = "[S273968]" Then
                        art = ArtDerVerblechung.FirstRechts
                    End If
                    ' This branch never parses a number, so these sheets always carry 0.
                    Dim nummer As Integer = 0
                    If Not listeBleche.ContainsKey(ArtNr) Then
                        listeBleche.Add(ArtNr, New BlecheVerblechung(ArtNr, textBezeichnung, textFormat, Unit.STUECK, Hersteller, Lieferant, Einbauanleitung, oberflaeche, art, nummer))
                    End If
                End If

            ElseIf ArtikelBezeichnung.Contains("[S410472]") OrElse ArtikelBezeichnung.Contains("[S410508]") Then
                ' Either of two substrings selects this branch, and three exclusions drop the
                ' line.
                If Not ArtikelBezeichnung.Contains("[S410538]") AndAlso Not ArtikelBezeichnung.Contains("[S410430]") AndAlso Not ArtikelBezeichnung.Contains("[S410448]") Then
                    Dim teile = teileAuffuellen(ArtikelBezeichnung, 5)
                    Dim oberflaeche As GarlerenOberflaeche = GarlerenOberflaeche.BLANK
                    ' This branch reads the fifth token, so the designation is padded to five tokens.
                    If teile(4).Contains("[S410462]") Then
                        oberflaeche = GarlerenOberflaeche.PULFERBESCHICKTET
                    End If
                    Dim art As ArtDerVerblechung = ArtDerVerblechung.FirstLinks
                    If teile(2) = "[S273954]" Then
                        art = ArtDerVerblechung.FirstLinks
                    ElseIf teile(2) = "[S273968]" Then
                        art = ArtDerVerblechung.FirstRechts
                    End If
                    Dim nummer As Integer = 0
                    If Not listeBleche.ContainsKey(ArtNr) Then
                        listeBleche.Add(ArtNr, New BlecheVerblechung(ArtNr, textBezeichnung, textFormat, Unit.STUECK, Hersteller, Lieferant, Einbauanleitung, oberflaeche, art, nummer))
                    End If
                End If

            ElseIf ArtikelBezeichnung.Contains("[S410562]") Then
                ' The surface comes from the format column again, and the side from the second
                ' word, defaulting to TraufeLinks.
                If Not ArtikelBezeichnung.Contains("[S410588]") AndAlso Not ArtikelBezeichnung.Contains("[S410600]") Then
                    Dim teile = teileAuffuellen(ArtikelBezeichnung, 4)
                    Dim oberflaeche As GarlerenOberflaeche = GarlerenOberflaeche.BLANK
                    If Format.Contains("[S410350]") Then
                        oberflaeche = GarlerenOberflaeche.PULFERBESCHICKTET
                    End If
                    Dim art As ArtDerVerblechung = ArtDerVerblechung.TraufeLinks
                    If teile(1) = "[S273954]" Then
                        art = ArtDerVerblechung.TraufeLinks
                    ElseIf teile(1) = "[S273968]" Then
                        art = ArtDerVerblechung.TraufeRechts
                    End If
                    Dim nummer As Integer = 0
                    ' The number is parsed from the fourth word as in the Ortgang branch.
                    If IsNumeric(teile(3)) Then
                        nummer = CInt(teile(3))
                    End If
                    If Not listeBleche.ContainsKey(ArtNr) Then
                        listeBleche.Add(ArtNr, New BlecheVerblechung(ArtNr, textBezeichnung, textFormat, Unit.STUECK, Hersteller, Lieferant, Einbauanleitung, oberflaeche, art, nummer))
                    End If
                End If

            ElseIf Not ArtikelBezeichnung.Contains("[S6436]") AndAlso Not ArtikelBezeichnung.Contains("[S410612]") AndAlso Not ArtikelBezeichnung.Contains("[S212192]") AndAlso Not ArtikelBezeichnung.Contains("[S410640]") Then
                ' sonstige Artikel
                If Not listeSonstige.ContainsKey(ArtNr) Then
                    ' Only designations containing none of the four substrings become plain
                    ' articles. Lines containing any of them are dropped.
                    listeSonstige.Add(ArtNr, New Artikel(ArtNr, textBezeichnung, textFormat, Unit.STUECK, Hersteller, Lieferant, Einbauanleitung))
                End If
            End If
        Next

        ' The two fixed articles are added after the loop and only when their number is still
        ' free, so an imported line with the same number takes precedence.
        artikel = New Artikel
        ' All six description slots are set explicitly here, because these entries do not come
        ' from a file line.
        artikel.Beschreibung1 = New ArtikelText("[S410666]", "[S410690]", "[S410666]", "[S410732]", "[S410690]", "[S410690]")
        artikel.ArtikelNr = "[S410768]"
        artikel.Hersteller = Hersteller
        artikel.Einheit = Unit.STUECK
        If Not listeSonstige.ContainsKey(artikel.ArtikelNr) Then
            listeSonstige.Add(artikel.ArtikelNr, artikel)
        End If

        artikel = New Artikel
        artikel.Beschreibung1 = New ArtikelText("[S410782]", "[S410844]", "[S410886]", "[S410900]", "[S410942]", "[S410942]")
        artikel.ArtikelNr = "[S410966]"
        artikel.Hersteller = Hersteller
        artikel.Einheit = Unit.STUECK
        If Not listeSonstige.ContainsKey(artikel.ArtikelNr) Then
            listeSonstige.Add(artikel.ArtikelNr, artikel)
        End If

        ' These four module-level lists are replaced by new instances, discarding previous
        ' contents. The customer list below is appended to instead, so repeated runs add to it.
        Database_Welvotia_sonstigeArtikel = New List(Of Artikel)
        Database_Welvotia_BlecheVerblechung = New List(Of BlecheVerblechung)
        Database_Welvotia_Profile = New List(Of Profil)
        Database_Welvotia_Buegel = New List(Of Buegel)
        ' The SortedList values come out ordered by article number, which fixes the order of the
        ' serialized lists.
        Database_Welvotia_sonstigeArtikel.AddRange(listeSonstige.Values)
        Database_Welvotia_BlecheVerblechung.AddRange(listeBleche.Values)
        Database_Welvotia_Profile.AddRange(listeProfile.Values)
        Database_Welvotia_Buegel.AddRange(listeBuegel.Values)
        Database_Welvotia_FremdKunden.AddRange(fremdKundenZeilen.Keys)

        ' Each list is written as XML to the database path, and the data is always written before
        ' the empty-check message below.
        Serialisieren(getDatenbankPfad(), Database_Welvotia_sonstigeArtikel, enumSerialisationType.XML, True)
        Serialisieren(getDatenbankPfad(), Database_Welvotia_Buegel, enumSerialisationType.XML, True)
        Serialisieren(getDatenbankPfad(), Database_Welvotia_BlecheVerblechung, enumSerialisationType.XML, True)
        Serialisieren(getDatenbankPfad(), Database_Welvotia_Profile, enumSerialisationType.XML, True)
        Serialisieren(getDatenbankPfad(), Database_Welvotia_FremdKunden, enumSerialisationType.XML, True)

        ' The message appears when no Buegel were found, after an empty list has already been
        ' serialized.
        If Database_Welvotia_Buegel Is Nothing OrElse Database_Welvotia_Buegel.Count = 0 Then
            MessageBox.Show("[S410982]")
        End If

        If Not p_nurArtikel Then
            ' Each customer's pairs go to an export file named from that customer's
            ' DateiNameArtikelkonvert, in the order the lines appeared.
            For Each kv In fremdKundenZeilen
                alle_Zeilen_schreiben(getExportDateiname(kv.Key.DateiNameArtikelkonvert), kv.Value)
            Next
        End If

        If p_funcStopp IsNot Nothing Then
            ' Invoke is called late-bound on an Object, so the argument must expose a
            ' parameterless Invoke, such as a delegate.
            p_funcStopp.Invoke()
        End If

        result = True
        Return result
    End Function

    ''' <summary>
    ''' Splits on single spaces and appends empty strings until at least p_anzahl entries exist. It
    ''' never truncates: "A B" with 4 gives {"A","B","",""}, while five words with 4 stay as five
    ''' entries.
    ''' </summary>
    Private Function teileAuffuellen(ByVal p_text As String, ByVal p_anzahl As Integer) As String()
        Dim teile As New List(Of String)(p_text.Split(" "c))
        While teile.Count < p_anzahl
            teile.Add(String.Empty)
        End While
        Return teile.ToArray()
    End Function

End Module
