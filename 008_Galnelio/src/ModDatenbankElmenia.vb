' Builds and caches the article catalogues of one mounting-system supplier: screws, rails, rail
' types, roof hooks, substructure parts and clamps. Each erzeuge function parses a
' semicolon-separated resource text into new article objects. Each getDatabase getter fills its
' private module-level list on first use by XML deserialisation from the database path. For
' article lists (not rail types) the getter then applies live manufacturer IDs and, when enabled,
' availability, prices and discount groups. Lookups by article number, rail type or clamp geometry
' scan those cached lists, and the reload routines set every cache to Nothing and call the getters
' again to force a fresh load.
Imports Galnelio.Typ
Imports Galnelio.Datentypen

''' <summary>
''' Erzeugt die Datenbank-Objekte für die Montagesysteme von elmenia
''' </summary>
Module ModDatenbankElmenia

    ''' <summary>
    ''' Cache for screws, filled by its getter on first use. Both Nothing and an empty list count as
    ''' not loaded, so the getter loads it again in either case, and the reload routines reset it to
    ''' Nothing.
    ''' </summary>
    Private Database_elmeniaSchrauben As List(Of elmenia.Artikel.Schraube)
    Private Database_elmeniaSchienen As List(Of elmenia.Artikel.Schiene)
    Private Database_elmeniaKlemmen As List(Of elmenia.Artikel.Klemme)
    Private Database_elmeniaHaken As List(Of elmenia.Artikel.Haken)
    Private Database_elmeniaUnterkonstruktion As List(Of elmenia.Artikel.Unterkonstruktion)
    ''' <summary>
    ''' Rail-type cache. Unlike the article caches it receives no live manufacturer IDs,
    ''' availability or prices after loading.
    ''' </summary>
    Private Database_elmeniaSchienentyp As List(Of elmenia.Typ.Schienentyp)

    ''' <summary>
    ''' Set to True only while DatenbankenNeuImportieren rebuilds the caches, and set back to False
    ''' when that routine finishes.
    ''' </summary>
    Dim DbErzeuge As Boolean = False

#Region "Schraube"

    ''' <summary>
    ''' Parses the screw resource into new Schraube objects and returns them without storing them in
    ''' Database_elmeniaSchrauben.
    ''' </summary>
    Public Function erzeugeSchraube() As List(Of elmenia.Artikel.Schraube)

        Dim result As New List(Of elmenia.Artikel.Schraube)
        Dim temp As elmenia.Artikel.Schraube
        Dim teilString() As String
        Dim alleString As List(Of String)

        alleString = getAlleZeileEinerResourceDatei(My.Resources.elmenia_Schrauben)

        ' alle Zeile durchlaufen und Artikel erzeugen
        For Each singleString As String In alleString
            ' String mit ; trennen, Datenstring 17 Spalten
            teilString = singleString.Split(";")

            ' Rows with fewer than 17 fields are skipped without an error, and extra trailing
            ' fields are ignored. A row with 16 fields, for example one that is missing its screw
            ' type, never reaches the parsing below.
            If teilString.GetLength(0) >= 17 Then

                ' alle Daten zuweisen
                temp = New elmenia.Artikel.Schraube()
                temp.Artikelnummer = teilString(0).Trim
                ' Availability is True only for the exact strings TRUE or 1. Text such as true,
                ' yes or a padded " TRUE" gives False, because this field is not trimmed.
                If teilString(1) = "TRUE" OrElse teilString(1) = "1" Then
                    temp.ArtikelIstVerfuegbar = True
                Else
                    temp.ArtikelIstVerfuegbar = False
                End If
                ' Columns 2 to 6 form the first description and columns 7 to 11 the second. Each
                ' is passed by position to ArtikelText with an empty sixth text.
                temp.Beschreibung1 = New ArtikelText(teilString(2), teilString(3), teilString(4), teilString(5), teilString(6),
                                                     "")
                temp.Beschreibung2 = New ArtikelText(teilString(7), teilString(8), teilString(9), teilString(10), teilString(11),
                                                     "")
                ' gleich artikelnummer ist halt so
                temp.BestellNummer = temp.Artikelnummer
                ' Column 12 is not read for screws, so the unit is always piece whatever the row
                ' contains.
                temp.Einheit = Unit.STUECK
                temp.Hersteller = teilString(13)  ' Modulhersteller
                temp.IstEigenerArtikel = False
                ' CDec and CDate parse using the current culture. A decimal separator or date
                ' format that does not fit that culture throws, which aborts the whole import
                ' instead of skipping the row.
                temp.Verpackungseinheit() = CDec(teilString(14))
                temp.UpdateDatum = CDate(teilString(15))

                ' erzeugen string in array umschreiben
                Select Case teilString(16)
                    ' Column 16 is compared case-sensitively and without trimming. Any spelling
                    ' not listed here, including an empty field, gives the Unbekannt screw type.
                    Case "HolzSchraube"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.HolzSchraube
                    Case "InbusSchraube"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.InbusSchraube
                    Case "Mutter"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.Mutter
                    Case "SechskantSchraube"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.SechskantSchraube
                    Case "SpezialSchraube"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.SpezialSchraube
                    Case "SenkKopf"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.SenkKopf
                    Case "Zylinderkopfschraube"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
                    Case "Hammerkopfschraube"
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.Hammerkopfschraube
                    Case Else
                        temp.Schraubentyp = elmenia.Artikel.Schraube.enumSchraubenTyp.Unbekannt
                End Select

                ' hinzufügen
                result.Add(temp)

            End If 'stringLenght
        Next
        Return result
    End Function
    ''' <summary>
    ''' Returns the shared screw list and loads it on first use. Callers receive the cached instance
    ''' itself, so any change they make is seen by every later caller.
    ''' </summary>
    Public Function getDatabaseSchraubenelmenia() As List(Of elmenia.Artikel.Schraube)

        ' An empty list is treated like one that was never loaded. If deserialisation yields no
        ' screws, the load and price steps run again on every call.
        If Database_elmeniaSchrauben Is Nothing OrElse Database_elmeniaSchrauben.Count = 0 Then

            Database_elmeniaSchrauben = New List(Of elmenia.Artikel.Schraube)
            ' A new list is passed to startDeSerialize together with the database directory path
            ' and serialisation type 3. Every getter in this module follows the same pattern.
            Galnelio.Helper.XML.Serialisation(Of List(Of elmenia.Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(),
                                                      Database_elmeniaSchrauben, CType(3, Galnelio.Helper.XML.enumSerialisationType), True)

            ' Live manufacturer IDs are applied first. Availability, prices and discount groups
            ' follow only when PreiseUndVerfügbarkeitAktiv returns True.
            SetzeLive_HerstellerID(Database_elmeniaSchrauben)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_elmeniaSchrauben, True)
                SetNeuePreiseAusDb(Database_elmeniaSchrauben, True)
                setzeArtikelRabattgruppe(Database_elmeniaSchrauben)
            End If

        End If 'nothing

        Return Database_elmeniaSchrauben

    End Function
    ''' <summary>
    ''' Searches the cached list in order by article number and returns the first match, or Nothing.
    ''' p_ArtNum is an Object, so the = comparison is late-bound, and a duplicate number resolves to
    ''' the earliest entry.
    ''' </summary>
    Public Function getDatabaseSchraubenelmenia(ByVal p_ArtNum As Object) As elmenia.Artikel.Schraube

        Dim tempResult As elmenia.Artikel.Schraube = Nothing

        For Each singleSchraube As elmenia.Artikel.Schraube In getDatabaseSchraubenelmenia()
            If singleSchraube.Artikelnummer = p_ArtNum Then
                tempResult = singleSchraube
                Exit For
            End If
        Next

        Return tempResult

    End Function
#End Region

#Region "Schiene"

    ''' <summary>
    ''' Ersellt die Datenbank für elmenia Schienen
    ''' </summary>
    ''' <returns></returns>
    Public Function erzeugeSchienen() As List(Of elmenia.Artikel.Schiene)

        ' Parses the rail resource. Unlike screws, rails read their unit from column 12 and their
        ' rail type, length and bar flag from columns 16 to 18.
        Dim result As New List(Of elmenia.Artikel.Schiene)
        Dim temp As elmenia.Artikel.Schiene
        Dim teilString() As String
        Dim alleString As List(Of String)

        alleString = getAlleZeileEinerResourceDatei(My.Resources.elmenia_Schienen)

        ' alle Zeile durchlaufen und Artikel erzeugen
        For Each singleString As String In alleString
            ' String mit ; trennen, Datenstring 19 Spalten
            teilString = singleString.Split(";")

            ' A row needs at least 19 fields; shorter rows are skipped without an error.
            If teilString.GetLength(0) >= 19 Then

                ' alle Daten zuweisen
                temp = New elmenia.Artikel.Schiene()
                temp.Artikelnummer = teilString(0).Trim
                If teilString(1) = "TRUE" OrElse teilString(1) = "1" Then
                    temp.ArtikelIstVerfuegbar = True
                Else
                    temp.ArtikelIstVerfuegbar = False
                End If
                temp.Beschreibung1 = New ArtikelText(teilString(2), teilString(3), teilString(4), teilString(5), teilString(6),
                                                     "")
                temp.Beschreibung2 = New ArtikelText(teilString(7), teilString(8), teilString(9), teilString(10), teilString(11),
                                                     "")
                ' gleich artikelnummer ist halt so
                temp.BestellNummer = temp.Artikelnummer

                ' Only STUECK and METER_DREI_NKST are recognised. Any other text leaves Einheit at
                ' the value the new Schiene object starts with.
                If teilString(12) = "STUECK" Then
                    temp.Einheit = Unit.STUECK
                ElseIf teilString(12) = "METER_DREI_NKST" Then
                    temp.Einheit = Unit.METER_DREI_NKST
                End If

                temp.Hersteller = teilString(13)  ' Modulhersteller
                temp.IstEigenerArtikel = False
                temp.Verpackungseinheit() = CDec(teilString(14))
                temp.UpdateDatum = CDate(teilString(15))
                ' The rail type is looked up by name in the rail-type cache, which this call loads
                ' if needed. An unknown name stores Nothing instead of failing.
                temp.Schienentyp = getDatabase_elmeniaSchienentyp(CObj(teilString(16)))
                ' Like CDec and CDate above, CDbl depends on the current culture. The length in
                ' millimetres later sets the order of the results in bet.
                temp.SchienenLaenge_mm = CDbl(teilString(17))
                ' Column 18 uses the same exact TRUE-or-1 rule as availability.
                If teilString(18) = "TRUE" OrElse teilString(18) = "1" Then
                    temp.IstStange = True
                Else
                    temp.IstStange = False
                End If

                ' hinzufügen
                result.Add(temp)

            End If 'stringLenght
        Next
        Return result
    End Function
    ''' <summary>
    ''' Uses the same lazy load and live-data steps as the screw getter, applied to the rail cache.
    ''' </summary>
    Public Function getDatabaseSchieneelmenia() As List(Of elmenia.Artikel.Schiene)

        If Database_elmeniaSchienen Is Nothing OrElse Database_elmeniaSchienen.Count = 0 Then

            Database_elmeniaSchienen = New List(Of elmenia.Artikel.Schiene)
            Galnelio.Helper.XML.Serialisation(Of List(Of elmenia.Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(),
                                                      Database_elmeniaSchienen, CType(3, Galnelio.Helper.XML.enumSerialisationType), True)

            SetzeLive_HerstellerID(Database_elmeniaSchienen)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_elmeniaSchienen, True)
                SetNeuePreiseAusDb(Database_elmeniaSchienen, True)
                setzeArtikelRabattgruppe(Database_elmeniaSchienen)
            End If

        End If 'nothing

        Return Database_elmeniaSchienen

    End Function
    ''' <summary>
    ''' Returns the first cached rail whose article number equals p_artNum, or Nothing.
    ''' </summary>
    Public Function getDatabaseSchieneelmenia(ByVal p_artNum As Object) As elmenia.Artikel.Schiene

        Dim tempResult As elmenia.Artikel.Schiene = Nothing

        For Each singleSchiene As elmenia.Artikel.Schiene In getDatabaseSchieneelmenia()
            If singleSchiene.Artikelnummer = p_artNum Then
                tempResult = singleSchiene
                Exit For
            End If
        Next

        Return tempResult

    End Function
    ''' <summary>
    ''' Gibt die passende Schiene zurück
    ''' </summary>
    ''' <param name="p_Artikelnummer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getSchieneelmeniaAusDB(ByVal p_Artikelnummer As Object) As PVscout.Interfaces.ITraegerprofil


        ' Passes the call to the rail lookup and returns the result typed as ITraegerprofil. If no
        ' rail matches, the result is Nothing.
        Return getDatabaseSchieneelmenia(p_Artikelnummer)

    End Function
    ''' <summary>
    ''' Collects every cached rail whose Schienentyp equals p_Schienentyp and returns them longest
    ''' first. With zero or one match, the filtered list is returned without sorting.
    ''' </summary>
    Public Function bet(ByVal p_Schienentyp As Object) As List(Of elmenia.Artikel.Schiene)

        Dim result_unsortiert As New List(Of elmenia.Artikel.Schiene)

        For Each tempSchiene In getDatabaseSchieneelmenia()
            If tempSchiene.Schienentyp = p_Schienentyp Then
                result_unsortiert.Add(tempSchiene)
            End If
        Next

        If result_unsortiert.Count > 1 Then
            Dim result_sortiert As New List(Of elmenia.Artikel.Schiene)
            result_sortiert.AddRange(result_unsortiert)

            ' Exchange sort in descending order of length: each position i is swapped with any
            ' later rail that is longer. For lengths 2000, 4400, 3300, the pass for i=0 gives
            ' 4400, 2000, 3300 and the pass for i=1 gives 4400, 3300, 2000.
            For i As Integer = 0 To result_sortiert.Count - 2
                For z As Integer = i + 1 To result_sortiert.Count - 1
                    ' wenn Wert in i < als Wert in z, tauschen
                    If result_sortiert(i).SchienenLaenge_mm < result_sortiert(z).SchienenLaenge_mm Then
                        ' The test is strictly less-than, so two rails of equal length are never
                        ' swapped with each other.
                        Dim tmp As elmenia.Artikel.Schiene = result_sortiert(i)
                        result_sortiert(i) = result_sortiert(z)
                        result_sortiert(z) = tmp
                    End If
                Next
            Next
            ' Only this separate copy is reordered, so the cached rail list keeps its original
            ' order.
            result_unsortiert = result_sortiert

        End If
        Return result_unsortiert

    End Function

#End Region

#Region "Schienentyp"

    Public Function getDatabase_elmeniaSchienentyp() As List(Of elmenia.Typ.Schienentyp)

        ' Rail types are only deserialised; no manufacturer IDs, availability or prices are
        ' applied. An empty result is loaded again on the next call.
        If Database_elmeniaSchienentyp Is Nothing OrElse Database_elmeniaSchienentyp.Count = 0 Then

            Database_elmeniaSchienentyp = New List(Of elmenia.Typ.Schienentyp)
            Galnelio.Helper.XML.Serialisation(Of List(Of elmenia.Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_elmeniaSchienentyp, CType(3, Galnelio.Helper.XML.enumSerialisationType), True)

        End If

        Return Database_elmeniaSchienentyp

    End Function
    ''' <summary>
    ''' Returns the first rail type whose Bezeichnung equals p_Bezeichnung, or Nothing when none
    ''' matches. erzeugeSchienen relies on this to turn column 16 into a type object.
    ''' </summary>
    Public Function getDatabase_elmeniaSchienentyp(ByVal p_Bezeichnung As Object) As elmenia.Typ.Schienentyp

        Dim tempResult As elmenia.Typ.Schienentyp = Nothing

        For Each singleSchienentyps As elmenia.Typ.Schienentyp In getDatabase_elmeniaSchienentyp()
            If singleSchienentyps.Bezeichnung = p_Bezeichnung Then
                Return singleSchienentyps
            End If
        Next

        Return tempResult

    End Function
    Public Function erzeugeSchienenTypen() As List(Of elmenia.Typ.Schienentyp)

        Dim _result As New List(Of elmenia.Typ.Schienentyp)
        Dim _tmp As elmenia.Typ.Schienentyp

        ' Builds three fixed rail types in code rather than from a resource. Each is allowed as
        ' both module-carrier profile and base profile, and each uses the same text in its
        ' description and its last two constructor arguments.
        _tmp = New elmenia.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}),
                                   New ArtikelText("Q-Rail", "", "", "", "", ""), False, "Q-Rail", "Q-Rail")
        _result.Add(_tmp)

        _tmp = New elmenia.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}),
                                   New ArtikelText("Step 60", "", "", "", "", ""), False, "Step 60", "Step 60")
        _result.Add(_tmp)

        _tmp = New elmenia.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Modultraegerprofil, Galnelio.Typ.Profilart.Basisprofil}),
                                   New ArtikelText("Step 100", "", "", "", "", ""), False, "Step 100", "Step 100")
        _result.Add(_tmp)

        Return _result

    End Function


#End Region

#Region "Haken"

    ''' <summary>
    ''' Parses the roof-hook resource. Besides the common columns, it reads the list of suitable
    ''' roof coverings from column 16 and the set flag from column 17.
    ''' </summary>
    Public Function erzeugeBefestigungsmittel() As List(Of elmenia.Artikel.Haken)

        Dim tmpHaken As elmenia.Artikel.Haken  ' temp für neue Objekte
        Dim result As New List(Of elmenia.Artikel.Haken) ' Rückgabewert
        Dim teilString() As String
        Dim alleString As List(Of String)
        Dim tmpArrayDacheindeckungstypen() As String


        ' resourcen Datei aufmachen, string erzeugen
        alleString = getAlleZeileEinerResourceDatei(My.Resources.elmenia_Befestigungsmittel)

        ' alle Zeile durchlaufen und Artikel erzeugen
        For Each singleString As String In alleString
            ' String mit ; trennen, Datenstring 18 Spalten
            teilString = singleString.Split(";")
            ' Hooks need at least 18 fields; shorter rows are skipped.
            If teilString.GetLength(0) >= 18 Then

                ' alle Daten zuweisen
                tmpHaken = New elmenia.Artikel.Haken()
                tmpHaken.Artikelnummer = teilString(0).Trim
                If teilString(1) = "TRUE" OrElse teilString(1) = "1" Then
                    tmpHaken.ArtikelIstVerfuegbar = True
                Else
                    tmpHaken.ArtikelIstVerfuegbar = False
                End If
                tmpHaken.Beschreibung1 = New ArtikelText(teilString(2), teilString(3), teilString(4), teilString(5), teilString(6), "")
                tmpHaken.Beschreibung2 = New ArtikelText(teilString(7), teilString(8), teilString(9), teilString(10), teilString(11), "")
                ' gleich artikelnummer ist halt so
                tmpHaken.BestellNummer = tmpHaken.Artikelnummer
                ' Column 12 is not read for hooks, so the unit is always piece.
                tmpHaken.Einheit = Unit.STUECK
                tmpHaken.Hersteller = teilString(13)  ' Modulhersteller
                tmpHaken.IstEigenerArtikel = False
                tmpHaken.Verpackungseinheit() = CDec(teilString(14))
                tmpHaken.UpdateDatum = CDate(teilString(15))
                ' A new list is assigned before column 16 is parsed. A hook with no recognised
                ' covering therefore ends up with an empty list rather than Nothing.
                tmpHaken.GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)

                ' Coverings are separated by @ and each part is trimmed before matching. For
                ' example, "BIBERSCHWANZ @ SCHIEFER" adds two entries. A name that is unknown or
                ' written in a different case is dropped without error, and a repeated name is
                ' added twice.
                tmpArrayDacheindeckungstypen = teilString(16).Split("@")
                For n As Integer = 0 To tmpArrayDacheindeckungstypen.GetLength(0) - 1
                    Select Case Trim(tmpArrayDacheindeckungstypen(n))
                        Case "MÖNCH/NONNE"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.MOENCH_NONNE)
                        Case "BIBERSCHWANZ"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.BIBERSCHWANZ)
                        Case "TRAPEZBLECH"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.TRAPEZBLECH)
                        Case "BLECHFALZ"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.BLECHFALZ)
                        Case "ZIEGEL/DACHPFANNE"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.ZIEGEL_DACHPFANNE)
                        Case "KALZIPDACH"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.KALZIPDACH)
                        Case "WELLETERNIT"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.WELLETERNIT)
                        Case "SCHIEFER"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.SCHIEFER)
                        Case "TEGALIT"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.TEGALIT)
                        Case "BITUMEN"
                            tmpHaken.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.BITUMEN)
                    End Select
                Next

                ' Column 17 marks the hook as a set, using the exact TRUE-or-1 rule.
                If teilString(17) = "TRUE" OrElse teilString(17) = "1" Then
                    tmpHaken.istEinSet = True
                Else
                    tmpHaken.istEinSet = False
                End If

                ' hinzufügen
                result.Add(tmpHaken)

            End If 'stringLenght
        Next
        Return result
    End Function
    ''' <summary>
    ''' Uses the same lazy load and live-data steps as the screw getter, applied to the hook cache.
    ''' </summary>
    Public Function getDatabaseHakenelmenia() As List(Of elmenia.Artikel.Haken)

        If Database_elmeniaHaken Is Nothing OrElse Database_elmeniaHaken.Count = 0 Then


            Database_elmeniaHaken = New List(Of elmenia.Artikel.Haken)
            Galnelio.Helper.XML.Serialisation(Of List(Of elmenia.Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(),
                                                    Database_elmeniaHaken, CType(3, Galnelio.Helper.XML.enumSerialisationType), True)

            SetzeLive_HerstellerID(Database_elmeniaHaken)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_elmeniaHaken, True)
                SetNeuePreiseAusDb(Database_elmeniaHaken, True)
                setzeArtikelRabattgruppe(Database_elmeniaHaken)
            End If

        End If 'nothing

        Return Database_elmeniaHaken

    End Function
    ''' <summary>
    ''' Returns the first cached hook whose article number equals p_Artikelnummer, or Nothing.
    ''' </summary>
    Public Function getDatabaseHakenelmenia(ByVal p_Artikelnummer As Object) As elmenia.Artikel.Haken

        Dim tempResult As elmenia.Artikel.Haken = Nothing

        For Each singleHaken As elmenia.Artikel.Haken In getDatabaseHakenelmenia()
            If singleHaken.Artikelnummer = p_Artikelnummer Then
                tempResult = singleHaken
                Exit For
            End If
        Next

        Return tempResult

    End Function

#End Region

#Region "Unterkonstruktion"

    ''' <summary>
    ''' Parses substructure parts, which have only the common columns 0 to 15, so a row needs at
    ''' least 16 fields.
    ''' </summary>
    Public Function erzeugeUkArtikel() As List(Of elmenia.Artikel.Unterkonstruktion)

        Dim result As New List(Of elmenia.Artikel.Unterkonstruktion)
        Dim temp As elmenia.Artikel.Unterkonstruktion
        Dim teilString() As String
        Dim alleString As List(Of String)

        alleString = getAlleZeileEinerResourceDatei(My.Resources.elmenia_Unterkonstruktion)

        ' alle Zeile durchlaufen und Artikel erzeugen
        For Each singleString As String In alleString
            ' String mit ; trennen, Datenstring 16 Spalten
            teilString = singleString.Split(";")

            If teilString.GetLength(0) >= 16 Then

                ' alle Daten zuweisen
                temp = New elmenia.Artikel.Unterkonstruktion()
                temp.Artikelnummer = teilString(0).Trim
                If teilString(1) = "TRUE" OrElse teilString(1) = "1" Then
                    temp.ArtikelIstVerfuegbar = True
                Else
                    temp.ArtikelIstVerfuegbar = False
                End If
                temp.Beschreibung1 = New ArtikelText(teilString(2), teilString(3), teilString(4), teilString(5), teilString(6), "")
                temp.Beschreibung2 = New ArtikelText(teilString(7), teilString(8), teilString(9), teilString(10), teilString(11), "")
                ' gleich artikelnummer ist halt so
                temp.BestellNummer = temp.Artikelnummer

                ' The unit follows the same rule as for rails: an unrecognised text leaves the
                ' object's starting value in place.
                If teilString(12) = "STUECK" Then
                    temp.Einheit = Unit.STUECK
                ElseIf teilString(12) = "METER_DREI_NKST" Then
                    temp.Einheit = Unit.METER_DREI_NKST
                End If

                temp.Hersteller = teilString(13)  ' Modulhersteller
                temp.IstEigenerArtikel = False
                temp.Verpackungseinheit() = CDec(teilString(14))
                temp.UpdateDatum = CDate(teilString(15))

                ' hinzufügen
                result.Add(temp)

            End If 'stringLenght
        Next

        Return result

    End Function
    ''' <summary>
    ''' Uses the same lazy load and live-data steps as the screw getter, applied to the substructure
    ''' cache.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionelmenia() As List(Of elmenia.Artikel.Unterkonstruktion)

        If Database_elmeniaUnterkonstruktion Is Nothing OrElse Database_elmeniaUnterkonstruktion.Count = 0 Then

            Database_elmeniaUnterkonstruktion = New List(Of elmenia.Artikel.Unterkonstruktion)
            Galnelio.Helper.XML.Serialisation(Of List(Of elmenia.Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(),
                Database_elmeniaUnterkonstruktion, CType(3, Galnelio.Helper.XML.enumSerialisationType), True)

            SetzeLive_HerstellerID(Database_elmeniaUnterkonstruktion)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_elmeniaUnterkonstruktion, True)
                SetNeuePreiseAusDb(Database_elmeniaUnterkonstruktion, True)
                setzeArtikelRabattgruppe(Database_elmeniaUnterkonstruktion)
            End If
        End If 'nothing

        Return Database_elmeniaUnterkonstruktion

    End Function
    Public Function getDatabaseUnterkonstruktionelmenia(ByVal p_ArtikelNummer As Object) As elmenia.Artikel.Unterkonstruktion

        Dim tempResult As elmenia.Artikel.Unterkonstruktion = Nothing

        For Each singleUK As elmenia.Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionelmenia()
            If singleUK.Artikelnummer = p_ArtikelNummer Then
                tempResult = singleUK
                Exit For
            End If
        Next

        Return tempResult

    End Function

#End Region

#Region "Klemmen"

    ''' <summary>
    ''' Erzeugt und gibt die Klemmen-Liste zurück
    ''' </summary>
    ''' <returns>mögliche Klemmen (Produkte)</returns>
    ''' <remarks></remarks>
    Public Function getDatabaseKlemmenelmenia() As List(Of elmenia.Artikel.Klemme)

        ' Uses the same lazy load and live-data steps for clamps. This is the list that both clamp
        ' lookups below search.
        If Database_elmeniaKlemmen Is Nothing OrElse Database_elmeniaKlemmen.Count = 0 Then


            Database_elmeniaKlemmen = New List(Of elmenia.Artikel.Klemme)
            Galnelio.Helper.XML.Serialisation(Of List(Of elmenia.Artikel.Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(),
                                                     Database_elmeniaKlemmen, CType(3, Galnelio.Helper.XML.enumSerialisationType), True)

            SetzeLive_HerstellerID(Database_elmeniaKlemmen)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_elmeniaKlemmen, True)
                SetNeuePreiseAusDb(Database_elmeniaKlemmen, True)
                setzeArtikelRabattgruppe(Database_elmeniaKlemmen)
            End If
        End If 'nothing

        Return Database_elmeniaKlemmen

    End Function

    ''' <summary>
    ''' Returns the first clamp whose article number equals p_ArtikelNummer. It returns Nothing when
    ''' no clamp matches or when the cache is Nothing.
    ''' </summary>
    Public Function getDatabaseKlemmenelmenia(ByVal p_ArtikelNummer As Object) As elmenia.Artikel.Klemme

        If getDatabaseKlemmenelmenia() Is Nothing Then
            Database_elmeniaKlemmen = New List(Of elmenia.Artikel.Klemme)
            getDatabaseKlemmenelmenia()
        End If

        If getDatabaseKlemmenelmenia() IsNot Nothing Then
            Dim tempKlemme As elmenia.Artikel.Klemme = Nothing
            For Each singleKlemme As elmenia.Artikel.Klemme In getDatabaseKlemmenelmenia()
                If singleKlemme.Artikelnummer = p_ArtikelNummer Then
                    tempKlemme = singleKlemme
                    Exit For
                End If
            Next

            Return tempKlemme
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Finds a clamp that fits a module: the module thickness must lie within the clamp's minimum
    ''' and maximum (both inclusive), and the frame kind and clamp kind must match. The first fit in
    ''' cache order wins and its Copy is returned; if none fits, the result is Nothing.
    ''' </summary>
    Public Function getDatabaseKlemmeelmenia(ByVal p_PVModulrahmen As Object, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Object) As elmenia.Artikel.Klemme

        If getDatabaseKlemmenelmenia() Is Nothing Then
            Database_elmeniaKlemmen = New List(Of elmenia.Artikel.Klemme)
        End If

        getDatabaseKlemmenelmenia()

        If getDatabaseKlemmenelmenia() IsNot Nothing Then

            For Each singleKlemme As elmenia.Artikel.Klemme In getDatabaseKlemmenelmenia()
                ' Example: a 35 mm module matches a clamp rated 30 to 40 mm, as do modules of
                ' exactly 30 or 40 mm, while a 41 mm module does not. RahmenArt and KlemmenArt are
                ' compared late-bound against the Object arguments.
                If singleKlemme.MinModulDicke_mm <= p_PVModulDicke_mm AndAlso singleKlemme.MaxModulDicke_mm >= p_PVModulDicke_mm AndAlso singleKlemme.RahmenArt = p_PVModulrahmen AndAlso singleKlemme.KlemmenArt = p_KlemmenArt Then Return singleKlemme.Copy
            Next
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Befüllt über die interne Logik die Klemmen-Datenbank.
    ''' Diese Funktion wird NUR aufgerufen um es zu entwickeln. Das Resultat wird per Serialisierung Gespeichert
    ''' und später ausgelesen.
    ''' </summary>
    ''' <returns>Listet mit möglichen Klemmen</returns>
    ''' <remarks></remarks>
    Public Function erzeugeKlemmen() As List(Of elmenia.Artikel.Klemme)

        ' Parses the clamp resource and needs at least 23 fields. After the common columns come
        ' the gap between modules, the anodised flag, the clamp kind, the thickness range, the
        ' earthing flag and the frame kind in columns 16 to 22.
        Dim result As New List(Of elmenia.Artikel.Klemme)
        Dim temp As elmenia.Artikel.Klemme
        Dim teilString() As String
        Dim alleString As List(Of String)

        alleString = getAlleZeileEinerResourceDatei(My.Resources.elmenia_Klemmen)

        ' alle Zeile durchlaufen und Artikel erzeugen
        For Each singleString As String In alleString
            ' String mit ; trennen, Datenstring 23 Spalten
            teilString = singleString.Split(";")

            If teilString.GetLength(0) >= 23 Then

                ' alle Daten zuweisen
                temp = New elmenia.Artikel.Klemme()
                temp.Artikelnummer = teilString(0).Trim
                If teilString(1) = "TRUE" OrElse teilString(1) = "1" Then
                    temp.ArtikelIstVerfuegbar = True
                Else
                    temp.ArtikelIstVerfuegbar = False
                End If
                temp.Beschreibung1 = New ArtikelText(teilString(2), teilString(3), teilString(4), teilString(5), teilString(6), "")
                temp.Beschreibung2 = New ArtikelText(teilString(7), teilString(8), teilString(9), teilString(10), teilString(11), "")
                ' gleich artikelnummer ist halt so
                temp.BestellNummer = temp.Artikelnummer
                ' Column 12 is not read for clamps, so the unit is always piece.
                temp.Einheit = Unit.STUECK
                temp.Hersteller = teilString(13)  ' Modulhersteller
                temp.IstEigenerArtikel = False
                temp.Verpackungseinheit() = CDec(teilString(14))
                temp.UpdateDatum = CDate(teilString(15))
                temp.AbstandPVModule_mm = CDec(teilString(16))
                If teilString(17) = "TRUE" OrElse teilString(17) = "1" Then
                    temp.Eloxiert = True
                Else
                    temp.Eloxiert = False
                End If

                ' The clamp kind must be exactly ENDKLEMME or MITTELKLEMME; anything else becomes
                ' UNBEKANNT. The geometry lookup then finds such a clamp only when asked for
                ' UNBEKANNT.
                If teilString(18) = "ENDKLEMME" Then
                    temp.KlemmenArt = KlemmenArt.ENDKLEMME
                ElseIf teilString(18) = "MITTELKLEMME" Then
                    temp.KlemmenArt = KlemmenArt.MITTELKLEMME
                Else
                    temp.KlemmenArt = KlemmenArt.UNBEKANNT
                End If

                ' The maximum thickness comes before the minimum in the row (column 19, then
                ' column 20). If the data holds them in reverse, min exceeds max and the range
                ' check in getDatabaseKlemmeelmenia matches no thickness.
                temp.MaxModulDicke_mm = CDec(teilString(19))
                temp.MinModulDicke_mm = CDec(teilString(20))
                ' Unlike the other flags, earthing is converted with CBool. CBool accepts True or
                ' False in any case and numeric text such as 1 or 0, but throws on other text such
                ' as an empty field.
                temp.MitErdung = CBool(teilString(21))
                ' Frame kind must be exactly RAHMEN or RAHMENLOS; anything else becomes UNBEKANNT.
                If teilString(22) = "RAHMEN" Then
                    temp.RahmenArt = PVModulrahmen.RAHMEN
                ElseIf teilString(22) = "RAHMENLOS" Then
                    temp.RahmenArt = PVModulrahmen.RAHMENLOS
                Else
                    temp.RahmenArt = PVModulrahmen.UNBEKANNT
                End If


                ' hinzufügen
                result.Add(temp)

            End If 'stringLenght
        Next

        Return result

    End Function

#End Region

    ''' <summary>
    ''' Loads the hook cache and walks every hook, reading its German first description when one is
    ''' present. It returns nothing and changes no state beyond loading the cache.
    ''' </summary>
    Public Sub hakenTest()

        Dim data As List(Of elmenia.Artikel.Haken)

        If getDatabaseHakenelmenia() Is Nothing Then
            data = New List(Of elmenia.Artikel.Haken)
            getDatabaseHakenelmenia()
        End If

        data = getDatabaseHakenelmenia()

        For Each singleHaken As elmenia.Artikel.Haken In data
            Dim name As String = ""

            If singleHaken.Beschreibung1 IsNot Nothing Then
                name = CType(singleHaken.Beschreibung1.Beschreibung_de_DE, String)
            End If

        Next

    End Sub

    ''' <summary>
    ''' For every rail type that has a statics table, prints the number of its values to the
    ''' console. It then blocks on Console.ReadLine until input arrives.
    ''' </summary>
    Public Sub schienenTest()

        For Each schiene As elmenia.Typ.Schienentyp In getDatabase_elmeniaSchienentyp()
            If schiene.StatikWerteTabelle IsNot Nothing Then

                ' The cast throws if StatikWerteTabelle holds an object of a different type.
                Console.WriteLine(CType(schiene.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count)

            End If
        Next
        Console.ReadLine()
    End Sub

    ''' <summary>
    ''' Datenbanken werden unter Berücksichtigung der Live-Werte neu angelegt
    ''' </summary>
    Public Sub DatenbankenNeuImportieren()

        ' DbErzeuge stays True while each cache is set to Nothing and loaded again, in this order:
        ' screws, rails, substructure, clamps, rail types, hooks.
        DbErzeuge = True

        ' Artikel Datenbank
        Database_elmeniaSchrauben = Nothing
        getDatabaseSchraubenelmenia()

        Database_elmeniaSchienen = Nothing
        getDatabaseSchieneelmenia()

        Database_elmeniaUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionelmenia()

        Database_elmeniaKlemmen = Nothing
        getDatabaseKlemmenelmenia()

        Database_elmeniaSchienentyp = Nothing
        getDatabase_elmeniaSchienentyp()

        Database_elmeniaHaken = Nothing
        getDatabaseHakenelmenia()

        DbErzeuge = False

    End Sub

    ''' <summary>
    ''' Alle elmenia Datenbanken neu laden
    ''' </summary>
    Public Sub reloadelmeniaDatenbanken()

        ' Follows the same clear-and-reload sequence as DatenbankenNeuImportieren but leaves
        ' DbErzeuge alone. Setting each cache to Nothing first guarantees that its getter really
        ' loads it again.
        Database_elmeniaSchrauben = Nothing
        getDatabaseSchraubenelmenia()

        Database_elmeniaSchienen = Nothing
        getDatabaseSchieneelmenia()

        Database_elmeniaUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionelmenia()

        Database_elmeniaKlemmen = Nothing
        getDatabaseKlemmenelmenia()

        Database_elmeniaSchienentyp = Nothing
        getDatabase_elmeniaSchienentyp()

        Database_elmeniaHaken = Nothing
        getDatabaseHakenelmenia()

    End Sub

    ''' <summary>
    ''' returns all strings of this elmenia Resource File
    ''' </summary>
    ''' <param name="p_ResourceName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName As Object) As List(Of String)
        ' Splits a resource text into data lines: the first line is a header and is discarded, and
        ' reading stops at the first empty line.
        Dim result As New List(Of String)

        ' Resourcen Datei
        Dim rm As Resources.ResourceManager = My.Resources.ResourceManager
        ' The resource is converted to a String; an empty string returns an empty list.
        Dim r_1 As String = CType((p_ResourceName), String)


        ' resourcen Datei aufmachen, string erzeugen
        If r_1.Length > 0 Then
            Dim tempStream As String = r_1
            If Not String.IsNullOrEmpty(tempStream) Then

                Dim temp As New IO.StringReader(tempStream)

                ' die erste Zeile Überschrift
                Dim tempString As String
                ' Example: for the lines Header, A;1, B;2, an empty line and C;3, the result holds
                ' only A;1 and B;2. A text with nothing but a header line returns an empty list.
                tempString = temp.ReadLine

                ' ab nun die anderen Zeilen
                tempString = temp.ReadLine
                While Not String.IsNullOrEmpty(tempString)
                    result.Add(tempString)
                    tempString = temp.ReadLine
                End While

            End If
        End If

        Return result

    End Function

    ''' <summary>
    ''' Schiene auf SolSschiene umkonvertieren
    ''' </summary>
    ''' <param name="p_schiene"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertelmeniaSchieneToMelvaToArtikel(ByVal p_schiene As Object) As Galnelio.Artikel.Artikel

        ' Returns the argument unchanged. The only conversion is the implicit cast of the Object
        ' to the Artikel return type, which fails at run time if the object cannot be converted;
        ' Nothing comes back as Nothing.
        Return p_schiene

    End Function

    ''' <summary>
    ''' Klemme auf MelvaTo-Artikel umwandeln
    ''' </summary>
    ''' <param name="p_schiene"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertelmeniaKlemmeToMelvaToArtikel(ByVal p_schiene As Object) As Galnelio.Artikel.Artikel

        ' Same pass-through cast as the rail conversion above.
        Return p_schiene

    End Function

    Public Function ConvertelmeniaUnterkonstruktionToMelvaToArtikel(ByVal p_schiene As Object) As Galnelio.Artikel.Artikel

        ' Same pass-through cast as the rail conversion above.
        Return p_schiene

    End Function

    ''' <summary>
    ''' Schraube auf MelvaTo Artikel umwandeln
    ''' </summary>
    ''' <param name="p_Schraube"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertelmeniaSchraubeToMelvaToArtikel(ByVal p_Schraube As Object) As Galnelio.Artikel.Artikel
        ' Same pass-through cast as the rail conversion above.
        Return p_Schraube
    End Function

    ''' <summary>
    ''' Haken auf MelvaTo Artikel umwandeln
    ''' </summary>
    ''' <param name="p_hacken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertelmeniaHackenToMelvaToArtikel(ByVal p_hacken As Object) As Galnelio.Artikel.Artikel

        ' Same pass-through cast as the rail conversion above.
        Return p_hacken

    End Function
    ''' <summary>
    ''' Searches the categories in a fixed order: screws, clamps, rails, hooks, substructure. It
    ''' returns the first hit, so an article number present in two caches resolves to the earlier
    ''' category. Each step loads its cache if needed, and Nothing means no category matched.
    ''' </summary>
    Public Function getDatabaseArtikelelmenia(ByVal p_ArtikelNummer As Object) As Galnelio.Artikel.Artikel

        Dim result As Galnelio.Artikel.Artikel

        result = getDatabaseSchraubenelmenia(p_ArtikelNummer)
        If result IsNot Nothing Then Return result

        result = getDatabaseKlemmenelmenia(p_ArtikelNummer)
        If result IsNot Nothing Then Return result

        result = getSchieneelmeniaAusDB(p_ArtikelNummer)
        If result IsNot Nothing Then Return result

        result = getDatabaseHakenelmenia(p_ArtikelNummer)
        If result IsNot Nothing Then Return result

        result = getDatabaseUnterkonstruktionelmenia(p_ArtikelNummer)
        If result IsNot Nothing Then Return result

        Return result
    End Function
End Module
