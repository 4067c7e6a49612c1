' Builds and caches in-memory lists of Zenlalio articles: screws, rails, rail types, hooks,
' substructure parts and clamps. Each getDatabase…Zenlalio function loads its list on first use by
' deserializing a CSV file from the database path, keeps it in a module field, and optionally
' applies availability, price and discount-group updates. The lookup overloads scan those cached
' lists by article number or by clamp properties. getDatabaseArtikelZenlalio searches every
' category in a fixed order. The erzeuge… functions instead parse semicolon-separated text held in
' embedded resources. DatenbankenNeuImportieren and reloadZenlalioDatenbanken clear the caches and
' reload them.
#Region " Imports "

Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Datentypen
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.Interface.Artikel
Imports Galnelio.Lizenz
Imports Galnelio.Statik
Imports Galnelio.Typ

#End Region

''' <summary>
''' Each private list field is a cache owned by its getDatabase…Zenlalio function. A field that is
''' Nothing or empty is refilled on the next call, and the reload subs rely on this by setting the
''' fields to Nothing.
''' </summary>
Friend Module ModDatenbankZenlalio

#Region " Properties und Member "

    ' Schrauben
    Private Database_ZenlalioSchrauben As List(Of Zenlalio.Artikel.Schraube)

    ' Schienen
    Private Database_ZenlalioSchienen As List(Of Zenlalio.Artikel.Schiene)

    ' Klemmen
    Private Database_ZenlalioKlemmen As List(Of Zenlalio.Artikel.Klemme)

    ' Hacken
    Private Database_ZenlalioHaken As List(Of Zenlalio.Artikel.Haken)

    ' Unterkonstruktionen
    Private Database_ZenlalioUnterkonstruktion As List(Of Zenlalio.Artikel.Unterkonstruktion)

    ' Schienentypen
    Private Database_ZenlalioSchienentyp As List(Of Zenlalio.Typ.Schienentyp)

    ' Verschiedene
    ' Wird auch in ModDatabase verwendet ... wenn diese geladen wird, hab ich nicht geschaut.
    ' Deswegen hier private  gesetzt
    Private DbErzeuge As Boolean = False

#End Region

#Region " Database_Functions Zenlalio "

#Region " Schrauben "

    ''' <summary>
    ''' Turns each data row of the screw resource into a Schraube, and returns an empty list when
    ''' the resource holds only a header. Column 12 is not read, so the unit is always set to
    ''' STUECK.
    ''' </summary>
    Public Function erzeugeSchraube() As List(Of Zenlalio.Artikel.Schraube)
        Dim listeSchrauben As New List(Of Zenlalio.Artikel.Schraube)

        Dim listeString As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Zenlalio_Schrauben)

        Dim lSchraube As Zenlalio.Artikel.Schraube

        For Each lString As String In listeString
            ' Neue Schraube befüllen

            Dim SchraubeSplitted() As String = lString.Split(";"c)

            ' Rows with fewer than 17 fields are skipped silently, because columns 0 to 16 are
            ' read below. Extra trailing fields are ignored.
            If SchraubeSplitted.GetLength(0) >= 17 Then
                lSchraube = New Zenlalio.Artikel.Schraube

                lSchraube.Artikelnummer = SchraubeSplitted(0).Trim

                ' Only the exact texts "True" and "1" count as available. "true", "yes" or an
                ' empty field all give False. The same rule is used for every flag column in this
                ' module.
                If SchraubeSplitted(1) = "True" OrElse SchraubeSplitted(1) = "1" Then
                    ' ArtikelIstVerfügbar fehlt
                    lSchraube.ArtikelIstVerfuegbar = True
                Else
                    lSchraube.ArtikelIstVerfuegbar = False
                End If

                ' Columns 2–6 and 7–11 each fill one ArtikelText, with String.Empty as the sixth
                ' argument. The text is taken untrimmed, while the article number alone is
                ' trimmed.
                lSchraube.Beschreibung1 = New ArtikelText(SchraubeSplitted(2), SchraubeSplitted(3), SchraubeSplitted(4), SchraubeSplitted(5), SchraubeSplitted(6), String.Empty)
                lSchraube.Beschreibung2 = New ArtikelText(SchraubeSplitted(7), SchraubeSplitted(8), SchraubeSplitted(9), SchraubeSplitted(10), SchraubeSplitted(11), String.Empty)


                ' hier gibt es die Spalte "Lieferanten-Art.Nr.", jedoch steht hier das gleiche wie in der Art Nr. drin
                ' deswegen übertrage ich hier die Art.-Nr. (0) in die Bestellnummer
                lSchraube.BestellNummer = lSchraube.Artikelnummer

                ' Einheit fehlt
                lSchraube.Einheit = Unit.STUECK

                ' Hersteller
                lSchraube.Hersteller = SchraubeSplitted(13)

                ' Ist immer ein fremder Artikel
                ' IstEigenerArtikel
                lSchraube.IstEigenerArtikel = False

                ' CDec and CDate follow the current culture's number and date formats. A malformed
                ' value throws InvalidCastException and aborts the whole parse, not just this row.
                lSchraube.Verpackungseinheit = CDec(SchraubeSplitted(14))

                lSchraube.UpdateDatum = CDate(SchraubeSplitted(15))


                ' Schraubentyp
                Select Case SchraubeSplitted(16)
                    ' The matches are exact and case-sensitive, and the spellings differ
                    ' ("Holzschraube" and "InbusSchraube"). So "holzschraube" would fall through
                    ' to Unbekannt.
                    Case "Holzschraube"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.HolzSchraube
                    Case "InbusSchraube"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.InbusSchraube
                    Case "Mutter"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.Mutter
                    Case "Sechskantschraube"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.SechskantSchraube
                    Case "SpezialSchraube"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.SpezialSchraube
                    Case "Senkkopf"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.SenkKopf
                    Case "Zylinderkopfschraube"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
                    Case "Hammerkopfschraube"
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.Hammerkopfschraube
                    ' Any text not listed above, including an empty column, becomes Unbekannt, so
                    ' the row is still added.
                    Case Else
                        lSchraube.Schraubentyp = Zenlalio.Artikel.Schraube.enumSchraubenTyp.Unbekannt
                End Select

                listeSchrauben.Add(lSchraube)
            End If
        Next

        Return listeSchrauben
    End Function

    ''' <summary>
    ''' Returns the cached screw list, filling it first when it is Nothing or has no entries.
    ''' Callers get the cached list instance itself, so changes made to it are seen by every later
    ''' caller.
    ''' </summary>
    Public Function getDatabaseSchraubenZenlalio() As List(Of Zenlalio.Artikel.Schraube)

        ' An empty result is treated like a missing one. So if deserialization yields no rows,
        ' every call repeats the load.
        If (IsNothing(Database_ZenlalioSchrauben) OrElse Database_ZenlalioSchrauben.Count = 0) Then

            Database_ZenlalioSchrauben = New List(Of Zenlalio.Artikel.Schraube)

            ' A fresh list is created first and passed in for startDeSerialize to fill. The source
            ' is the database directory from getPfadDatabaseInklDirectorySeparatorChar, read as
            ' CSV_File.
            Serialisation(Of List(Of Zenlalio.Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_ZenlalioSchrauben, Helper.XML.enumSerialisationType.CSV_File, True)

            ' Live Schrauben auf alte versionen des Herstellers umbiegen
            setzeLive_HerstellerID(Database_ZenlalioSchrauben)

            ' These three steps run only when PreiseUndVerfügbarkeitAktiv() returns True, and
            ' always in this order: availability, then prices, then discount group.
            ' setzeLive_HerstellerID above runs on every load regardless.
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_ZenlalioSchrauben, True)
                SetNeuePreiseAusDb(Database_ZenlalioSchrauben, True)
                setzeArtikelRabattgruppe(Database_ZenlalioSchrauben)
            End If

        End If

        Return Database_ZenlalioSchrauben

    End Function

    ''' <summary>
    ''' Returns the first cached screw whose Artikelnummer equals p_ArtNum, or Nothing. Because the
    ''' parameter is untyped, the comparison is late-bound. Calling it may trigger the initial load.
    ''' </summary>
    Public Function getDatabaseSchraubenZenlalio(p_ArtNum) As Zenlalio.Artikel.Schraube
        Dim RetVal As Zenlalio.Artikel.Schraube = Nothing

        For Each lSchraube As Zenlalio.Artikel.Schraube In getDatabaseSchraubenZenlalio()
            If lSchraube.Artikelnummer = p_ArtNum Then
                Return lSchraube
            End If
        Next

        Return RetVal
    End Function

#End Region

#Region " Schienen "

    ''' <summary>
    ''' Parses rail rows much like the screw parser. It additionally reads the unit, the rail type,
    ''' the length in millimetres and the bar flag.
    ''' </summary>
    Public Function erzeugeSchienen() As List(Of Zenlalio.Artikel.Schiene)
        Dim listeSchienen As New List(Of Zenlalio.Artikel.Schiene)

        Dim listeString As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Zenlalio_Schienen)

        Dim lSchiene As Zenlalio.Artikel.Schiene

        For Each lString As String In listeString
            Dim SchraubeSplitted() As String = lString.Split(";"c)

            ' Rails need 19 fields, columns 0 to 18. Shorter rows are dropped without notice.
            If SchraubeSplitted.GetLength(0) >= 19 Then

                lSchiene = New Zenlalio.Artikel.Schiene

                lSchiene.Artikelnummer = SchraubeSplitted(0).Trim

                If SchraubeSplitted(1) = "True" OrElse SchraubeSplitted(1) = "1" Then
                    ' ArtikelIstVerfügbar fehlt
                    lSchiene.ArtikelIstVerfuegbar = True
                Else
                    lSchiene.ArtikelIstVerfuegbar = False
                End If

                lSchiene.Beschreibung1 = New ArtikelText(SchraubeSplitted(2), SchraubeSplitted(3), SchraubeSplitted(4), SchraubeSplitted(5), SchraubeSplitted(6), String.Empty)
                lSchiene.Beschreibung2 = New ArtikelText(SchraubeSplitted(7), SchraubeSplitted(8), SchraubeSplitted(9), SchraubeSplitted(10), SchraubeSplitted(11), String.Empty)

                ' hier gibt es die Spalte "Lieferanten-Art.Nr.", jedoch steht hier das gleiche wie in der Art Nr. drin
                ' deswegen übertrage ich hier die Art.-Nr. (0) in die Bestellnummer
                lSchiene.BestellNummer = lSchiene.Artikelnummer

                ' Einheit fehlt

                If SchraubeSplitted(12) = "Stück" Then
                    ' Only "Stück" and "Meter Dreihundert" are recognized. For any other text this
                    ' code leaves Einheit unassigned.
                    lSchiene.Einheit = Unit.STUECK
                ElseIf SchraubeSplitted(12) = "Meter Dreihundert" Then
                    lSchiene.Einheit = Unit.METER_DREI_NKST
                End If

                ' Hersteller
                lSchiene.Hersteller = SchraubeSplitted(13)

                ' Ist immer ein fremder Artikel
                ' IstEigenerArtikel
                lSchiene.IstEigenerArtikel = False

                lSchiene.Verpackungseinheit = CDec(SchraubeSplitted(14))

                lSchiene.UpdateDatum = CDate(SchraubeSplitted(15))


                ' Resolves column 16 against the rail types by Bezeichnung, which loads the
                ' rail-type cache if needed. An unknown name leaves Schienentyp as Nothing.
                lSchiene.Schienentyp = getDatabase_ZenlalioSchienentyp(SchraubeSplitted(16))

                ' CDbl is culture-dependent, so "2200,5" or "2200.5" parses depending on the
                ' current decimal separator.
                lSchiene.SchienenLaenge_mm = CDbl(SchraubeSplitted(17))


                ' IstStange
                If SchraubeSplitted(18) = "True" OrElse SchraubeSplitted(18) = "1" Then
                    ' IstStange uses the same exact "True"/"1" test as the availability flag.
                    lSchiene.IstStange = True
                Else
                    lSchiene.IstStange = False
                End If

                listeSchienen.Add(lSchiene)
            End If

        Next

        Return listeSchienen
    End Function

    ''' <summary>
    ''' Same lazy load and post-processing as the screw loader, applied to the rail cache.
    ''' </summary>
    Public Function getDatabaseSchieneZenlalio() As List(Of Zenlalio.Artikel.Schiene)

        If (IsNothing(Database_ZenlalioSchienen) OrElse Database_ZenlalioSchienen.Count = 0) Then

            Database_ZenlalioSchienen = New List(Of Zenlalio.Artikel.Schiene)

            Serialisation(Of List(Of Zenlalio.Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_ZenlalioSchienen, Helper.XML.enumSerialisationType.CSV_File, True)

            ' Live Schrauben auf alte versionen des Herstellers umbiegen
            setzeLive_HerstellerID(Database_ZenlalioSchienen)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_ZenlalioSchienen, True)
                SetNeuePreiseAusDb(Database_ZenlalioSchienen, True)
                setzeArtikelRabattgruppe(Database_ZenlalioSchienen)
            End If

        End If

        Return Database_ZenlalioSchienen

    End Function

    ''' <summary>
    ''' Returns the first cached rail whose article number equals p_artNum, or Nothing when none
    ''' does.
    ''' </summary>
    Public Function getDatabaseSchieneZenlalio(p_artNum As Object) As Zenlalio.Artikel.Schiene
        Dim RetVal As Zenlalio.Artikel.Schiene = Nothing

        For Each lSchiene As Zenlalio.Artikel.Schiene In getDatabaseSchieneZenlalio()
            If lSchiene.Artikelnummer = p_artNum Then
                Return lSchiene
            End If
        Next

        Return RetVal
    End Function

    ''' <summary>
    ''' Delegates to the rail lookup and returns the result as ITraegerprofil through an implicit
    ''' conversion. Nothing passes through unchanged.
    ''' </summary>
    Public Function getSchieneZenlalioAusDB(ByVal p_Artikelnummer) As PVscout.Interfaces.ITraegerprofil
        ' bestimmt, oh dafür eine Funktion geschrieben werden sollte  
        Return getDatabaseSchieneZenlalio(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Liefert eine Liste aller Schienen nach Typ geordnet sortiert nach Länge
    ''' </summary>
    ''' <param name="p_Schienentyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchienenListeZenlalioNachSchienentypenSortiertNachLaenge(ByVal p_Schienentyp) As List(Of Zenlalio.Artikel.Schiene)
        ' Collects the rails whose Schienentyp equals the given value, using the = operator with
        ' the untyped argument.
        Dim listeSchienenTyp As New List(Of Zenlalio.Artikel.Schiene)

        For Each lSchiene As Zenlalio.Artikel.Schiene In getDatabaseSchieneZenlalio()
            If lSchiene.Schienentyp = p_Schienentyp Then
                listeSchienenTyp.Add(lSchiene)
            End If
        Next

        ' Lists with zero or one element are returned unsorted, as they are already in order.
        If listeSchienenTyp.Count > 1 Then

            Dim listeKleinsteSchieneZuerst As List(Of Zenlalio.Artikel.Schiene) = New List(Of Zenlalio.Artikel.Schiene)
            For Each list As Zenlalio.Artikel.Schiene In listeSchienenTyp
                listeKleinsteSchieneZuerst.Add(list)
            Next

            Dim swap As Zenlalio.Artikel.Schiene = New Zenlalio.Artikel.Schiene

            ' Exchange sort ascending by SchienenLaenge_mm, swapping whenever an earlier rail is
            ' longer than a later one. Example with lengths 4400, 2200, 3300: pass 0 swaps 4400
            ' with 2200, giving 2200, 4400, 3300. Pass 1 swaps 4400 with 3300, giving 2200, 3300,
            ' 4400.
            For strich As Integer = 0 To listeKleinsteSchieneZuerst.Count - 2
                For schritt As Integer = strich + 1 To listeKleinsteSchieneZuerst.Count - 1

                    If listeKleinsteSchieneZuerst(strich).SchienenLaenge_mm > listeKleinsteSchieneZuerst(schritt).SchienenLaenge_mm Then
                        swap = listeKleinsteSchieneZuerst(strich)
                        listeKleinsteSchieneZuerst(strich) = listeKleinsteSchieneZuerst(schritt)
                        listeKleinsteSchieneZuerst(schritt) = swap
                    End If

                Next
            Next

            listeSchienenTyp = listeKleinsteSchieneZuerst
        End If
        Return listeSchienenTyp
    End Function

#Region " Schienentypen Zenlalio "

    ''' <summary>
    ''' Loads rail types lazily like the article loaders. Unlike them, it applies no manufacturer,
    ''' price or availability steps, since these are types rather than articles.
    ''' </summary>
    Public Function getDatabase_ZenlalioSchienentyp() As List(Of Zenlalio.Typ.Schienentyp)
        If (IsNothing(Database_ZenlalioSchienentyp) OrElse Database_ZenlalioSchienentyp.Count = 0) Then

            Database_ZenlalioSchienentyp = New List(Of Zenlalio.Typ.Schienentyp)

            ' Hier wurde kein XML Type gefunden!
            Serialisation(Of List(Of Zenlalio.Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_ZenlalioSchienentyp, Helper.XML.enumSerialisationType.CSV_File, True)

        End If

        Return Database_ZenlalioSchienentyp
    End Function

    ''' <summary>
    ''' Linear search by Bezeichnung. Returns the first match or Nothing, so duplicate names resolve
    ''' to the earliest entry.
    ''' </summary>
    Public Function getDatabase_ZenlalioSchienentyp(p_Bezeichnung) As Zenlalio.Typ.Schienentyp

        For Each lSchienenTyp As Zenlalio.Typ.Schienentyp In getDatabase_ZenlalioSchienentyp()
            If lSchienenTyp.Bezeichnung = p_Bezeichnung Then
                Return lSchienenTyp
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds four fixed rail types in code. Each passes the same name as its ArtikelText and as
    ''' both trailing string arguments, with Nothing as the first constructor argument.
    ''' </summary>
    Public Function erzeugeSchienenTypen() As List(Of Zenlalio.Typ.Schienentyp)
        Dim ret As New List(Of Zenlalio.Typ.Schienentyp)

        Dim lSchienenTyp As Zenlalio.Typ.Schienentyp

        lSchienenTyp = New Zenlalio.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}), New ArtikelText("WM-4040", "", "", "", "", String.Empty), False, "WM-4040", "WM-4040")
        ret.Add(lSchienenTyp)

        lSchienenTyp = New Zenlalio.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}), New ArtikelText("WM-4040 EcoMont Easy", "", "", "", "", String.Empty), False, "WM-4040 EcoMont Easy", "WM-4040 EcoMont Easy")
        ret.Add(lSchienenTyp)

        lSchienenTyp = New Zenlalio.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}), New ArtikelText("WM-4045 Rail", "", "", "", "", String.Empty), False, "WM-4045 Rail", "WM-4045 Rail")
        ret.Add(lSchienenTyp)

        ' UNI is the one type here given only Modultraegerprofil. The other three also carry
        ' Basisprofil.
        lSchienenTyp = New Zenlalio.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil}), New ArtikelText("UNI", "", "", "", "", String.Empty), False, "UNI", "UNI")
        ret.Add(lSchienenTyp)

        Return ret
    End Function

#End Region

#End Region

#Region " Hacken "

    ''' <summary>
    ''' Parses hook rows from the resource into Haken objects. It maps an '@'-separated list of
    ''' suitable roof coverings and reads the set flag.
    ''' </summary>
    Public Function erzeugeBefestigungsmittel() As List(Of Zenlalio.Artikel.Haken)
        Dim listeHacken As New List(Of Zenlalio.Artikel.Haken)

        Dim listeString As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Zenlalio_Befestigungsmittel)

        Dim lHaken As Zenlalio.Artikel.Haken

        For Each lString As String In listeString
            Dim HakenSplitted() As String = lString.Split(";"c)

            ' Hooks need 18 fields, columns 0 to 17. Shorter rows are dropped.
            If HakenSplitted.GetLength(0) >= 18 Then
                lHaken = New Zenlalio.Artikel.Haken

                ' Artikelnummer
                lHaken.Artikelnummer = HakenSplitted(0).Trim

                ' ArtikelIstVerfuegbar
                If HakenSplitted(1) = "True" OrElse HakenSplitted(1) = "1" Then
                    ' ArtikelIstVerfügbar fehlt
                    lHaken.ArtikelIstVerfuegbar = True
                Else
                    lHaken.ArtikelIstVerfuegbar = False
                End If

                ' Beschreibung1
                lHaken.Beschreibung1 = New ArtikelText(HakenSplitted(2), HakenSplitted(3), HakenSplitted(4), HakenSplitted(5), HakenSplitted(6), String.Empty)
                ' Beschreibung2
                lHaken.Beschreibung2 = New ArtikelText(HakenSplitted(7), HakenSplitted(8), HakenSplitted(9), HakenSplitted(10), HakenSplitted(11), String.Empty)


                ' hier gibt es die Spalte "Lieferanten-Art.Nr.", jedoch steht hier das gleiche wie in der Art Nr. drin
                ' deswegen übertrage ich hier die Art.-Nr. (0) in die Bestellnummer
                lHaken.BestellNummer = lHaken.Artikelnummer

                ' Einheit
                lHaken.Einheit = Unit.STUECK

                ' Hersteller
                lHaken.Hersteller = HakenSplitted(13)

                ' IstEigenerArtikel
                lHaken.IstEigenerArtikel = False

                ' Verpackungseinheit
                lHaken.Verpackungseinheit = Decimal.Parse(HakenSplitted(14))

                ' UpdateDatum
                lHaken.UpdateDatum = Date.Parse(HakenSplitted(15))


                ' A new empty list is assigned for every hook, so a hook with no recognized
                ' covering ends up with an empty list rather than Nothing.
                lHaken.GeeigneteDacheindeckungstypen = New List(Of Typ.Dacheindeckung)

                ' Column 16 holds covering names separated by '@', each trimmed before matching.
                ' For example, "Ziegel @ Schiefer" adds ZIEGEL_DACHPFANNE and then SCHIEFER.
                Dim geeignet() As String = HakenSplitted(16).Split("@"c)

                For i As Integer = 0 To geeignet.GetLength(0) - 1
                    Select Case Trim(geeignet(i))
                        Case "Mönch-Nonne"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.MOENCH_NONNE)
                        Case "Biberschwanz"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ)
                        Case "Trapezblech"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
                        Case "Blechfalz"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BLECHFALZ)

                        Case "Ziegel"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
                        Case "Kalzipdach"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.KALZIPDACH)

                        Case "Welleternit"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.WELLETERNIT)

                        Case "Schiefer"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.SCHIEFER)
                        Case "Tegalit"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Typ.Dacheindeckung.TEGALIT)
                        Case "Bitumen"
                            lHaken.GeeigneteDacheindeckungstypen.Add(Typ.Dacheindeckung.BITUMEN)

                        ' Unrecognized or empty names are ignored without error, so a misspelled
                        ' covering silently narrows the hook's suitability.
                        Case Else


                    End Select
                Next                ' Eignung

                ' IstEinSet
                If HakenSplitted(17) = "True" OrElse HakenSplitted(17) = "1" Then
                    ' Column 17 sets istEinSet using the same exact "True"/"1" test.
                    lHaken.istEinSet = True
                Else
                    lHaken.istEinSet = False
                End If

                listeHacken.Add(lHaken)
            End If
        Next

        Return listeHacken
    End Function

    ''' <summary>
    ''' Lazy load of the hook cache with the same post-processing sequence as the other article
    ''' loaders.
    ''' </summary>
    Public Function getDatabaseHakenZenlalio() As List(Of Zenlalio.Artikel.Haken)

        If (IsNothing(Database_ZenlalioHaken) OrElse Database_ZenlalioHaken.Count = 0) Then

            Database_ZenlalioHaken = New List(Of Zenlalio.Artikel.Haken)

            Serialisation(Of List(Of Zenlalio.Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_ZenlalioHaken, Helper.XML.enumSerialisationType.CSV_File, True)

            ' Live Artikel auf alte versionen des Herstellers umbiegen
            setzeLive_HerstellerID(Database_ZenlalioHaken)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_ZenlalioHaken, True)
                SetNeuePreiseAusDb(Database_ZenlalioHaken, True)
                setzeArtikelRabattgruppe(Database_ZenlalioHaken)
            End If

        End If

        Return Database_ZenlalioHaken

    End Function

    ''' <summary>
    ''' Returns the first cached hook with a matching article number, or Nothing.
    ''' </summary>
    Public Function getDatabaseHakenZenlalio(p_Artikelnummer) As Zenlalio.Artikel.Haken
        Dim RetVal As Zenlalio.Artikel.Haken = Nothing

        For Each lHaken As Zenlalio.Artikel.Haken In getDatabaseHakenZenlalio()
            If lHaken.Artikelnummer = p_Artikelnummer Then
                Return lHaken
            End If
        Next

        Return RetVal
    End Function

#End Region

#Region " Unterkonstruktion "

    ''' <summary>
    ''' Parses substructure rows, reading only the shared article columns 0 to 15 plus the unit text
    ''' in column 12.
    ''' </summary>
    Public Function erzeugeUkArtikel() As List(Of Zenlalio.Artikel.Unterkonstruktion)
        Dim listeUk As New List(Of Zenlalio.Artikel.Unterkonstruktion)

        Dim listeString As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Zenlalio_Unterkonstruktion)

        Dim lUkArtikel As Zenlalio.Artikel.Unterkonstruktion

        For Each lString As String In listeString
            Dim UKSplitted() As String = lString.Split(";"c)

            ' At least 16 fields are required. No type-specific columns follow the update date.
            If UKSplitted.GetLength(0) >= 16 Then
                lUkArtikel = New Zenlalio.Artikel.Unterkonstruktion

                lUkArtikel.Artikelnummer = UKSplitted(0).Trim

                If UKSplitted(1) = "True" OrElse UKSplitted(1) = "1" Then
                    ' ArtikelIstVerfügbar fehlt
                    lUkArtikel.ArtikelIstVerfuegbar = True
                Else
                    lUkArtikel.ArtikelIstVerfuegbar = False
                End If

                lUkArtikel.Beschreibung1 = New ArtikelText(UKSplitted(2), UKSplitted(3), UKSplitted(4), UKSplitted(5), UKSplitted(6), String.Empty)
                lUkArtikel.Beschreibung2 = New ArtikelText(UKSplitted(7), UKSplitted(8), UKSplitted(9), UKSplitted(10), UKSplitted(11), String.Empty)


                ' hier gibt es die Spalte "Lieferanten-Art.Nr.", jedoch steht hier das gleiche wie in der Art Nr. drin
                ' deswegen übertrage ich hier die Art.-Nr. (0) in die Bestellnummer
                lUkArtikel.BestellNummer = lUkArtikel.Artikelnummer

                ' Einheit fehlt

                If UKSplitted(12) = "Stück" Then
                    ' As with rails, only "Stück" and "Meter Dreihundert" set a unit. Other texts
                    ' leave Einheit unassigned here.
                    lUkArtikel.Einheit = Unit.STUECK
                ElseIf UKSplitted(12) = "Meter Dreihundert" Then
                    lUkArtikel.Einheit = Unit.METER_DREI_NKST
                End If

                ' Hersteller
                lUkArtikel.Hersteller = UKSplitted(13)

                ' Ist immer ein fremder Artikel
                ' IstEigenerArtikel
                lUkArtikel.IstEigenerArtikel = False

                lUkArtikel.Verpackungseinheit = CDec(UKSplitted(14))

                lUkArtikel.UpdateDatum = CDate(UKSplitted(15))

                listeUk.Add(lUkArtikel)
            End If
        Next

        Return listeUk
    End Function

    ''' <summary>
    ''' Lazy load of the substructure cache with the usual post-processing sequence.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionZenlalio() As List(Of Zenlalio.Artikel.Unterkonstruktion)

        If (IsNothing(Database_ZenlalioUnterkonstruktion) OrElse Database_ZenlalioUnterkonstruktion.Count = 0) Then

            Database_ZenlalioUnterkonstruktion = New List(Of Zenlalio.Artikel.Unterkonstruktion)

            Serialisation(Of List(Of Zenlalio.Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_ZenlalioUnterkonstruktion, Helper.XML.enumSerialisationType.CSV_File, True)

            ' Live Artikel auf alte versionen des Herstellers umbiegen
            setzeLive_HerstellerID(Database_ZenlalioUnterkonstruktion)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_ZenlalioUnterkonstruktion, True)
                SetNeuePreiseAusDb(Database_ZenlalioUnterkonstruktion, True)
                setzeArtikelRabattgruppe(Database_ZenlalioUnterkonstruktion)
            End If

        End If

        Return Database_ZenlalioUnterkonstruktion

    End Function

    ''' <summary>
    ''' The loop does not stop at a match, so RetVal ends up holding the last entry with that
    ''' article number. Other lookups here return the first.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionZenlalio(p_ArtikelNummer) As Zenlalio.Artikel.Unterkonstruktion
        Dim RetVal As Zenlalio.Artikel.Unterkonstruktion = Nothing

        For Each lUnterkonstruktion As Zenlalio.Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionZenlalio()
            If p_ArtikelNummer = lUnterkonstruktion.Artikelnummer Then
                RetVal = lUnterkonstruktion

            End If
        Next

        Return RetVal
    End Function

#End Region

#Region " Klemmen "

    ''' <summary>
    ''' Lazy load of the clamp cache with the same post-processing as the other article caches.
    ''' </summary>
    Public Function getDatabaseKlemmenZenlalio() As List(Of Zenlalio.Artikel.Klemme)
        If (IsNothing(Database_ZenlalioKlemmen) OrElse Database_ZenlalioKlemmen.Count = 0) Then

            Database_ZenlalioKlemmen = New List(Of Zenlalio.Artikel.Klemme)

            Serialisation(Of List(Of Zenlalio.Artikel.Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_ZenlalioKlemmen, Helper.XML.enumSerialisationType.CSV_File, True)

            ' Live Artikel auf alte versionen des Herstellers umbiegen
            setzeLive_HerstellerID(Database_ZenlalioKlemmen)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_ZenlalioKlemmen, True)
                SetNeuePreiseAusDb(Database_ZenlalioKlemmen, True)
                setzeArtikelRabattgruppe(Database_ZenlalioKlemmen)
            End If

        End If

        Return Database_ZenlalioKlemmen
    End Function


    ''' <summary>
    ''' Returns the Copy of the first clamp with a matching article number, not the cached instance.
    ''' This is unlike the other lookups, which hand out cached objects.
    ''' </summary>
    Public Function getDatabaseKlemmenZenlalio(p_ArtikelNummer) As Zenlalio.Artikel.Klemme

        Dim list As List(Of Zenlalio.Artikel.Klemme)
        list = New List(Of Zenlalio.Artikel.Klemme)
        list = getDatabaseKlemmenZenlalio()
        If Not IsNothing(list) Then
            For Each klemme As Zenlalio.Artikel.Klemme In list
                If klemme.Artikelnummer = p_ArtikelNummer Then
                    Return klemme.Copy
                End If
            Next
        Else
            Return Nothing
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the first clamp in cache order that matches frame type and clamp kind, and whose
    ''' thickness range contains the module thickness. It returns that clamp's Copy, or Nothing.
    ''' </summary>
    Public Function getDatabaseKlemmeZenlalio(p_PVModulrahmen As Galnelio.Typ.PVModulrahmen, p_PVModulDicke_mm As Decimal, p_KlemmenArt As Galnelio.Typ.KlemmenArt) As Zenlalio.Artikel.Klemme
        ' Liste aller Wagnerklemmen einbeziehen
        Dim list As List(Of Zenlalio.Artikel.Klemme)
        list = New List(Of Zenlalio.Artikel.Klemme)
        list = getDatabaseKlemmenZenlalio()
        If Not IsNothing(list) Then
            ' filter nach PVModulRahmen, KlemmenArt, PVModuldicke größer MinModulDicke_mm kleiner MaxModulDicke_mm
            For Each klemme As Zenlalio.Artikel.Klemme In list
                ' Each failed condition skips to the next clamp. Both bounds are inclusive: with
                ' MinModulDicke_mm 30 and MaxModulDicke_mm 40, thicknesses 30, 35 and 40 match,
                ' while 29.9 and 40.1 do not.
                If Not klemme.RahmenArt = p_PVModulrahmen Then
                    Continue For
                ElseIf Not klemme.KlemmenArt = p_KlemmenArt Then
                    Continue For
                ElseIf p_PVModulDicke_mm < klemme.MinModulDicke_mm Then
                    Continue For
                ElseIf p_PVModulDicke_mm > klemme.MaxModulDicke_mm Then
                    Continue For
                Else
                    Return klemme.Copy
                End If
            Next
        Else
            Return Nothing
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Parses clamp rows. Besides the shared columns 0–15, it reads module gap, anodizing, clamp
    ''' kind, thickness range, earthing and frame type from columns 16–22.
    ''' </summary>
    Public Function erzeugeKlemmen() As List(Of Zenlalio.Artikel.Klemme)
        Dim listeKlemmen As New List(Of Zenlalio.Artikel.Klemme)

        Dim listeString As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Zenlalio_Klemmen)

        Dim lKlemme As Zenlalio.Artikel.Klemme

        For Each lString As String In listeString
            Dim KlemmeSplitted() As String = lString.Split(";"c)

            ' Clamps need 23 fields, columns 0 to 22. Shorter rows are dropped.
            If KlemmeSplitted.GetLength(0) >= 23 Then
                lKlemme = New Zenlalio.Artikel.Klemme

                lKlemme.Artikelnummer = KlemmeSplitted(0).Trim

                If KlemmeSplitted(1) = "True" OrElse KlemmeSplitted(1) = "1" Then
                    ' ArtikelIstVerfügbar fehlt
                    lKlemme.ArtikelIstVerfuegbar = True
                Else
                    lKlemme.ArtikelIstVerfuegbar = False
                End If

                lKlemme.Beschreibung1 = New ArtikelText(KlemmeSplitted(2), KlemmeSplitted(3), KlemmeSplitted(4), KlemmeSplitted(5), KlemmeSplitted(6), String.Empty)
                lKlemme.Beschreibung2 = New ArtikelText(KlemmeSplitted(7), KlemmeSplitted(8), KlemmeSplitted(9), KlemmeSplitted(10), KlemmeSplitted(11), String.Empty)

                ' hier gibt es die Spalte "Lieferanten-Art.Nr.", jedoch steht hier das gleiche wie in der Art Nr. drin
                ' deswegen übertrage ich hier die Art.-Nr. (0) in die Bestellnummer
                lKlemme.BestellNummer = lKlemme.Artikelnummer

                lKlemme.Einheit = Unit.STUECK

                ' Hersteller
                lKlemme.Hersteller = KlemmeSplitted(13)

                ' Ist immer ein fremder Artikel
                ' IstEigenerArtikel
                lKlemme.IstEigenerArtikel = False

                ' Verpackungseinheit
                lKlemme.Verpackungseinheit = CDec(KlemmeSplitted(14))

                ' UpdateDatum
                lKlemme.UpdateDatum = CDate(KlemmeSplitted(15))

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Achtung!! Beim Import wurde bereits "Mittelklemme" in "Mittelklemme + Endkklemme" bzw. Endklemme hier in Deutsch geteilt
                ' Dies muss hier aber nicht mehr gemacht werden!!
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                ' AbstandPVModule_mm
                lKlemme.AbstandPVModule_mm = CDec(KlemmeSplitted(16))
                ' Material
                If KlemmeSplitted(17) = "True" OrElse KlemmeSplitted(17) = "1" Then
                    ' Column 17 sets Eloxiert using the exact "True"/"1" test.
                    lKlemme.Eloxiert = True
                Else
                    lKlemme.Eloxiert = False
                End If

                ' KlemmenArt
                If KlemmeSplitted(18) = "Endklemme" Then
                    ' Only "Endklemme" and "Mittelklemme" are mapped. Anything else becomes
                    ' UNBEKANNT, which the property-based clamp search above then only matches
                    ' when asked for UNBEKANNT.
                    lKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
                ElseIf KlemmeSplitted(18) = "Mittelklemme" Then
                    lKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME
                Else
                    lKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.UNBEKANNT
                End If

                ' MaxModulDicke_mm
                lKlemme.MaxModulDicke_mm = CDec(KlemmeSplitted(19))

                ' MinModulDicke_mm
                lKlemme.MinModulDicke_mm = CDec(KlemmeSplitted(20))

                ' Erdungswunde (fehlt)
                lKlemme.MitErdung = CBool(KlemmeSplitted(21))

                ' PVRahmen
                If KlemmeSplitted(22) = "Rahmen" Then
                    ' Column 22 maps "Rahmen" and "Rahmenlos". Other values become UNBEKANNT.
                    ' Columns 19 and 20 above hold max and min thickness, in that order, and
                    ' column 21 goes through CBool, which accepts "True", "False" or numbers and
                    ' throws on other text.
                    lKlemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN
                ElseIf KlemmeSplitted(22) = "Rahmenlos" Then
                    lKlemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS
                Else
                    lKlemme.RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
                End If

                listeKlemmen.Add(lKlemme)
            End If
        Next

        Return listeKlemmen
    End Function

#End Region

#End Region

#Region " Test Ausgabe "

    ''' <summary>
    ''' Loads the hook cache and reads each hook's German descriptions into local strings. It
    ''' produces no output or result.
    ''' </summary>
    Public Sub hakenTest()
        Dim DB_Haken As List(Of Zenlalio.Artikel.Haken) = getDatabaseHakenZenlalio()

        Dim strA As String
        Dim strB As String

        For Each lHaken As Zenlalio.Artikel.Haken In DB_Haken
            If lHaken.Beschreibung1 IsNot Nothing Then
                strA = CStr(lHaken.Beschreibung1.Beschreibung_de_DE)
            Else
                strA = ""
            End If

            If lHaken.Beschreibung2 IsNot Nothing Then
                strB = CStr(lHaken.Beschreibung2.Beschreibung_de_DE)
            Else
                strB = ""
            End If

        Next
    End Sub

    ''' <summary>
    ''' Writes the number of StatikWerteTabelle values for each rail type that has a table. Rail
    ''' types without a table are passed over.
    ''' </summary>
    Public Sub schienenTest()
        For Each lSchiene As Zenlalio.Typ.Schienentyp In getDatabase_ZenlalioSchienentyp()
            If lSchiene.StatikWerteTabelle Is Nothing Then

            Else
                Console.WriteLine(lSchiene.StatikWerteTabelle.Werte.Count)
                ' Waits for console input after each printed count, so the loop blocks once per
                ' rail type that has a table.
                Console.ReadLine()
            End If
        Next
    End Sub

#End Region

#Region " Datenbanken importieren "

    ''' <summary>
    ''' Forces every cache to reload by clearing it and calling its getter, with DbErzeuge set to
    ''' True for the duration. Rail types are reloaded before rails, so the rail-type data is fresh
    ''' when rails are loaded.
    ''' </summary>
    Public Sub DatenbankenNeuImportieren()

        ' Zenlalio Datenbank Neu Importieren
        DbErzeuge = True

        ' Schrauben
        Database_ZenlalioSchrauben = Nothing
        getDatabaseSchraubenZenlalio()

        ' Hacken
        Database_ZenlalioHaken = Nothing
        getDatabaseHakenZenlalio()

        ' Schienen
        Database_ZenlalioSchienentyp = Nothing
        getDatabase_ZenlalioSchienentyp()

        ' Schienen
        Database_ZenlalioSchienen = Nothing
        getDatabaseSchieneZenlalio()

        ' Unterkonstruktion
        Database_ZenlalioUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionZenlalio()

        ' Klemmen
        Database_ZenlalioKlemmen = Nothing
        getDatabaseKlemmenZenlalio()


        ' Datenbankstatus aktualisieren
        DbErzeuge = False
    End Sub

#Region " Zenlalio Datenbanken neu laden "

    ''' <summary>
    ''' Lädt die Zenlalio Datenbanken neu
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub reloadZenlalioDatenbanken()

        ' Schrauben
        Database_ZenlalioSchrauben = Nothing
        ' Same reset-and-reload of all six caches without touching DbErzeuge. Here rails are
        ' reloaded before rail types.
        getDatabaseSchraubenZenlalio()

        ' Schienen
        Database_ZenlalioSchienen = Nothing
        getDatabaseSchieneZenlalio()

        ' Schienentypen 
        Database_ZenlalioSchienentyp = Nothing
        getDatabase_ZenlalioSchienentyp()

        ' Haken
        Database_ZenlalioHaken = Nothing
        getDatabaseHakenZenlalio()

        ' Unterkonstruktion
        Database_ZenlalioUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionZenlalio()

        ' Klemmen
        Database_ZenlalioKlemmen = Nothing
        getDatabaseKlemmenZenlalio()
    End Sub

#End Region

#End Region

#Region " private Functions "

    ''' <summary>
    ''' Diese Funktion liest in einen String übergebene Ressource-Dateien (CSV Format) ein und gibt eine Liste (List (of String))
    ''' mit jeweils einem Zeileneintrag zurück.
    ''' Alle Zeilen von Integer=1 bis Ende werden so zurückgegeben.
    ''' </summary>
    ''' <param name="p_ResourceName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAlleZeileEinerResourceDatei(p_ResourceName) As List(Of String)
        ' Returns the data rows of a CSV resource string. The first line is treated as a header
        ' and discarded.
        Dim retVal As New List(Of String)

        Dim resourceManager As System.Resources.ResourceManager

        resourceManager = My.Resources.ResourceManager

        Dim erzeugeString As String

        erzeugeString = CStr(p_ResourceName)

        ' An empty resource string yields an empty list.
        If erzeugeString.Length > 0 Then

            If Not String.IsNullOrEmpty(erzeugeString) Then

                ' The resource content is read line by line from memory with a StringReader.
                Dim readString As New System.IO.StringReader(erzeugeString)

                ' Überschrift rauslesen
                Dim lString As String = readString.ReadLine

                ' Jeden einzelnen String ansteuern
                lString = readString.ReadLine

                ' Reading stops at the first empty line, so any rows after a blank line are never
                ' returned. A resource with only a header also gives an empty list.
                While (Not String.IsNullOrEmpty(lString))
                    retVal.Add(lString)
                    lString = readString.ReadLine
                End While
            End If
        End If

        Return retVal

    End Function

#End Region

#Region " Hilfsfunktionen Module-Ebene nach Schnittstellen-Konzept "

    ''' <summary>
    ''' Returns the argument unchanged. The untyped parameter is converted to Artikel at return, and
    ''' a value that is not an Artikel would throw InvalidCastException there. The four functions
    ''' below work the same way.
    ''' </summary>
    Public Function ConvertZenlalioSchieneToMelvaToArtikel(p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Public Function ConvertZenlalioKlemmeToMelvaToArtikel(p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Public Function ConvertZenlalioUnterkonstruktionToMelvaToArtikel(p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Public Function ConvertZenlalioSchraubeToMelvaToArtikel(p_Schraube) As Galnelio.Artikel.Artikel
        Return p_Schraube
    End Function

    Public Function ConvertZenlalioHackenToMelvaToArtikel(p_hacken) As Galnelio.Artikel.Artikel
        Return p_hacken
    End Function

#End Region

    ''' <summary>
    ''' Looks up an article number across the categories in the order screws, rails, substructure,
    ''' clamps, hooks, and returns the first non-Nothing hit. A number present in two categories
    ''' resolves to the earlier one. Each lookup may trigger its cache's initial load.
    ''' </summary>
    Public Function getDatabaseArtikelZenlalio(p_ArtikelNummer) As Galnelio.Artikel.Artikel
        Dim RetVal As Galnelio.Artikel.Artikel

        RetVal = getDatabaseSchraubenZenlalio(p_ArtikelNummer)

        If RetVal Is Nothing Then
            RetVal = getSchieneZenlalioAusDB(p_ArtikelNummer)
        End If

        If RetVal Is Nothing Then
            RetVal = getDatabaseUnterkonstruktionZenlalio(p_ArtikelNummer)
        End If

        If RetVal Is Nothing Then
            ' A clamp found here is returned as its Copy, whereas hits from the other categories
            ' are the cached objects themselves.
            RetVal = getDatabaseKlemmenZenlalio(p_ArtikelNummer)
        End If

        If RetVal Is Nothing Then
            RetVal = getDatabaseHakenZenlalio(p_ArtikelNummer)
        End If

        Return RetVal
    End Function

End Module
