' Builds, caches and looks up the article lists of one manufacturer catalogue: screws, rails, rail
' types, hooks, substructure parts and clamps. The erzeuge* functions parse semicolon-separated
' resource tables into fresh lists. The getDatabase* functions without arguments lazily
' deserialize each list from the database path into a private module field and return that same
' instance. The lookup overloads scan those cached lists. getDatabaseArtikelIXRATEC chains the
' per-category lookups to find any article by number, and the two reload subs clear every cache
' and load it again.
Imports IXRATEC.Artikel
Imports IXRATEC.Typ
Imports Galnelio.Typ
Imports Galnelio.Datentypen
Imports Galnelio.Helper.XML

Module ModDatenbankIXRATEC


    ''' <summary>
    ''' Per-category caches shared by every caller of this module. Each stays Nothing until its
    ''' getter runs first, and it is reset to Nothing only by DatenbankenNeuImportieren or
    ''' reloadIXRATECDatenbanken.
    ''' </summary>
    Private Database_IXRATECSchrauben As List(Of IXRATEC.Artikel.Schraube)
    Private Database_IXRATECSchienen As List(Of IXRATEC.Artikel.Schiene)
    Private Database_IXRATECKlemmen As List(Of IXRATEC.Artikel.Klemme)
    Private Database_IXRATECHaken As List(Of IXRATEC.Artikel.Haken)
    Private Database_IXRATECUnterkonstruktion As List(Of IXRATEC.Artikel.Unterkonstruktion)
    Private Database_IXRATECSchienentyp As List(Of IXRATEC.Typ.Schienentyp)

    ''' <summary>
    ''' Set to True only for the duration of DatenbankenNeuImportieren and back to False when it
    ''' ends.
    ''' </summary>
    Private DbErzeuge As Boolean = False

#Region "Schrauben"


    ''' <summary>
    ''' Parses the screw resource table row by row, after the header line has been dropped by
    ''' getAlleZeileEinerResourceDatei. It returns a new list each call and does not touch the
    ''' Database_IXRATECSchrauben cache.
    ''' </summary>
    Public Function erzeugeSchraube() As List(Of IXRATEC.Artikel.Schraube)
        Dim db As New List(Of IXRATEC.Artikel.Schraube)

        Dim lines As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.IXRATEC_Schrauben)

        Dim neuerSchraubeneintrag As IXRATEC.Artikel.Schraube
        Dim elements() As String

        For Each eintrag In lines
            elements = eintrag.Split(";")

            ' A row needs at least 17 semicolon-separated fields (indexes 0 to 16). Shorter rows,
            ' such as a trailing fragment, are skipped without an error, so a malformed line
            ' simply produces no article.
            If elements.GetLength(0) >= 17 Then
                neuerSchraubeneintrag = New IXRATEC.Artikel.Schraube
                neuerSchraubeneintrag.Artikelnummer = elements(0).Trim()
                ' Availability is True only for an exact, case-sensitive "X". A cell containing
                ' "x" or " X" yields False.
                If elements(1) = "X" Then
                    neuerSchraubeneintrag.ArtikelIstVerfuegbar = True
                Else
                    neuerSchraubeneintrag.ArtikelIstVerfuegbar = False
                End If

                neuerSchraubeneintrag.Beschreibung1 = New ArtikelText(elements(2), elements(3), elements(4), elements(5), elements(6))
                neuerSchraubeneintrag.Beschreibung2 = New ArtikelText(elements(7), elements(8), elements(9), elements(10), elements(11))

                ' The order number is always the article number, which was trimmed first, so
                ' lookups by either value behave the same.
                neuerSchraubeneintrag.BestellNummer = neuerSchraubeneintrag.Artikelnummer

                ' Screws ignore column 12 and always use pieces. The rail and substructure parsers
                ' read their unit from that column instead.
                neuerSchraubeneintrag.Einheit = Unit.STUECK


                neuerSchraubeneintrag.Hersteller = elements(13)
                neuerSchraubeneintrag.IstEigenerArtikel = False


                neuerSchraubeneintrag.Verpackungseinheit = elements(14)


                neuerSchraubeneintrag.UpdateDatum = elements(15)

                ' Maps the type name in column 16 to the enum by exact string match. A misspelled
                ' or differently cased name, for example "holzschraube", falls through to
                ' Unbekannt rather than failing.
                Select Case elements(16)
                    Case "Holzschraube"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.HolzSchraube
                    Case "InbusSchraube"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.InbusSchraube
                    Case "Mutter"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.Mutter
                    Case "SechskantSchraube"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.SechskantSchraube
                    Case "SpezialSchraube"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.SpezialSchraube
                    Case "SenkKopf"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.SenkKopf
                    Case "ZylinderkopfSchraube"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
                    Case "HammerkopfSchraube"
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.Hammerkopfschraube
                    Case Else
                        neuerSchraubeneintrag.Schraubentyp = IXRATEC.Artikel.Schraube.enumSchraubenTyp.Unbekannt

                End Select

                db.Add(neuerSchraubeneintrag)
            End If
        Next

        Return db
    End Function

    ''' <summary>
    ''' Lazy loader for the screw cache. Deserialization runs when the field is Nothing or holds no
    ''' entries, so an empty stored list is read again on every call. After loading, the
    ''' manufacturer IDs are set, and only if prices and availability are active are availability
    ''' and prices updated. The returned list is the cached instance itself.
    ''' </summary>
    Public Function getDatabaseSchraubenIXRATEC() As List(Of IXRATEC.Artikel.Schraube)
        If Database_IXRATECSchrauben Is Nothing OrElse Database_IXRATECSchrauben.Count = 0 Then
            Database_IXRATECSchrauben = New List(Of IXRATEC.Artikel.Schraube)
            Galnelio.Helper.XML.Serialisation(Of List(Of IXRATEC.Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_IXRATECSchrauben, enumSerialisationType.Config, True)

            SetzeLive_HerstellerID(Database_IXRATECSchrauben)
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_IXRATECSchrauben, True)
                SetNeuePreiseAusDb(Database_IXRATECSchrauben, True)
            End If

        End If

        Return Database_IXRATECSchrauben
    End Function

    ''' <summary>
    ''' Linear search of the cached screw list for the first article whose number equals p_ArtNum.
    ''' Because numbers were trimmed on import, an untrimmed argument finds nothing and Nothing is
    ''' returned. The match is the cached object, not a copy.
    ''' </summary>
    Public Function getDatabaseSchraubenIXRATEC(ByVal p_ArtNum) As IXRATEC.Artikel.Schraube
        Dim tmpErg As IXRATEC.Artikel.Schraube = Nothing
        For Each tmpArtikel As IXRATEC.Artikel.Schraube In getDatabaseSchraubenIXRATEC()
            If tmpArtikel.Artikelnummer = p_ArtNum Then
                tmpErg = tmpArtikel
                Exit For
            End If
        Next
        Return tmpErg
    End Function

#End Region

#Region "Schienen"

    ''' <summary>
    ''' Parses the rail resource table. Each row needs at least 19 fields. Column 16 is resolved
    ''' against the rail-type cache, so that cache is loaded as a side effect of the first parsed
    ''' row.
    ''' </summary>
    Public Function erzeugeSchienen() As List(Of IXRATEC.Artikel.Schiene)
        Dim db As New List(Of IXRATEC.Artikel.Schiene)

        Dim lines As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.IXRATEC_Schienen)

        Dim neueSchiene As IXRATEC.Artikel.Schiene
        Dim elements() As String

        For Each eintrag In lines
            elements = eintrag.Split(";")
            If elements.GetLength(0) >= 19 Then
                neueSchiene = New IXRATEC.Artikel.Schiene
                neueSchiene.Artikelnummer = elements(0).Trim()
                If elements(1) = "X" Then
                    neueSchiene.ArtikelIstVerfuegbar = True
                Else
                    neueSchiene.ArtikelIstVerfuegbar = False
                End If

                neueSchiene.Beschreibung1 = New ArtikelText(elements(2), elements(3), elements(4), elements(5), elements(6))
                neueSchiene.Beschreibung2 = New ArtikelText(elements(7), elements(8), elements(9), elements(10), elements(11))

                neueSchiene.BestellNummer = neueSchiene.Artikelnummer

                ' Only "Stück" and "dreiNKST/m" set a unit. Any other text leaves Einheit
                ' unassigned instead of raising an error.
                If elements(12) = "Stück" Then
                    neueSchiene.Einheit = Unit.STUECK
                ElseIf elements(12) = "dreiNKST/m" Then
                    neueSchiene.Einheit = Unit.METER_DREI_NKST
                End If

                neueSchiene.Hersteller = elements(13)
                neueSchiene.IstEigenerArtikel = False

                neueSchiene.Verpackungseinheit = elements(14)


                neueSchiene.UpdateDatum = elements(15)

                ' Looks the rail type up by its Bezeichnung. A name not present in the rail-type
                ' cache gives Nothing, and the rail is still added.
                neueSchiene.Schienentyp = getDatabase_IXRATECSchienentyp(elements(16))

                neueSchiene.SchienenLaenge_mm = elements(17)

                ' "X" marks the article as a bar stock item, and any other value is treated as
                ' not.
                If elements(18) = "X" Then
                    neueSchiene.IstStange = True
                Else
                    neueSchiene.IstStange = False
                End If


                db.Add(neueSchiene)

            End If
        Next

        Return db
    End Function

    ''' <summary>
    ''' Lazy loader for the rail cache, with the same reload-on-empty rule and the same
    ''' post-processing order as the screw loader: manufacturer IDs first, then availability and
    ''' prices when that feature is active.
    ''' </summary>
    Public Function getDatabaseSchieneIXRATEC() As List(Of IXRATEC.Artikel.Schiene)
        If Database_IXRATECSchienen Is Nothing OrElse Database_IXRATECSchienen.Count = 0 Then
            Database_IXRATECSchienen = New List(Of IXRATEC.Artikel.Schiene)
            Galnelio.Helper.XML.Serialisation(Of List(Of IXRATEC.Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_IXRATECSchienen, enumSerialisationType.Config, True)

            SetzeLive_HerstellerID(Database_IXRATECSchienen)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_IXRATECSchienen, True)
                SetNeuePreiseAusDb(Database_IXRATECSchienen, True)
            End If

        End If

        Return Database_IXRATECSchienen
    End Function

    Public Function getDatabaseSchieneIXRATEC(ByVal p_artNum) As IXRATEC.Artikel.Schiene
        Dim tmpSchiene As IXRATEC.Artikel.Schiene = Nothing
        For Each tmpArtikel As IXRATEC.Artikel.Schiene In getDatabaseSchieneIXRATEC()
            If tmpArtikel.Artikelnummer = p_artNum Then
                tmpSchiene = tmpArtikel
                Exit For
            End If
        Next
        Return tmpSchiene
    End Function

    ''' <summary>
    ''' Returns the cached rail found by article number, typed as the carrier-profile interface. It
    ''' is used by getDatabaseArtikelIXRATEC as the rail step of its chain.
    ''' </summary>
    Public Function getSchieneIXRATECAusDB(ByVal p_Artikelnummer) As PVscout.Interfaces.ITraegerprofil
        Return getDatabaseSchieneIXRATEC(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Sucht alle Schiene vom übergeben Type und gibt sie in absteigender Reihenfolge zurück
    ''' </summary>
    Public Function bez(ByVal p_Schienentyp) As List(Of IXRATEC.Artikel.Schiene)
        ' Collects every cached rail whose Schienentyp equals the argument, keeping cache order,
        ' and then sorts a separate list by length. An empty result or a single match is returned
        ' unsorted.
        Dim tmpErgebnis As New List(Of IXRATEC.Artikel.Schiene)
        For Each tmpSchiene As IXRATEC.Artikel.Schiene In getDatabaseSchieneIXRATEC()
            If tmpSchiene.Schienentyp = p_Schienentyp Then
                tmpErgebnis.Add(tmpSchiene)
            End If
        Next


        ' sortieren
        If tmpErgebnis.Count > 1 Then
            Dim l_secureOut As List(Of IXRATEC.Artikel.Schiene) = New List(Of IXRATEC.Artikel.Schiene)
            l_secureOut.AddRange(tmpErgebnis)


            ' Sortieren der Tabelle
            Dim temp As IXRATEC.Artikel.Schiene
            ' Exchange sort into descending SchienenLaenge_mm. For lengths 2000, 4400, 3100: with
            ' i=0, 4400 is swapped to the front (4400, 2000, 3100), and 3100 is not larger, so
            ' nothing else moves. With i=1, 3100 beats 2000 and is swapped, giving 4400, 3100,
            ' 2000. Rails of equal length are never swapped.
            For i As Integer = 0 To l_secureOut.Count - 2
                For j As Integer = i + 1 To l_secureOut.Count - 1
                    If l_secureOut(i).SchienenLaenge_mm <
                    l_secureOut(j).SchienenLaenge_mm Then
                        'Sortieren
                        temp = l_secureOut(i)
                        l_secureOut(i) = l_secureOut(j)
                        l_secureOut(j) = temp
                    End If
                Next j
            Next i
            tmpErgebnis = l_secureOut
        End If

        Return tmpErgebnis
    End Function

#End Region

#Region "Schienentyp"

    ''' <summary>
    ''' Lazy loader for rail types. Unlike the article caches, it sets no manufacturer IDs,
    ''' availability or prices after deserializing. It still reloads whenever the list is empty.
    ''' </summary>
    Public Function getDatabase_IXRATECSchienentyp() As List(Of IXRATEC.Typ.Schienentyp)
        If Database_IXRATECSchienentyp Is Nothing OrElse Database_IXRATECSchienentyp.Count = 0 Then
            Database_IXRATECSchienentyp = New List(Of IXRATEC.Typ.Schienentyp)
            Galnelio.Helper.XML.Serialisation(Of List(Of IXRATEC.Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_IXRATECSchienentyp, enumSerialisationType.Config, True)
        End If

        Return Database_IXRATECSchienentyp
    End Function

    ''' <summary>
    ''' Returns the first cached rail type whose Bezeichnung equals the argument, or Nothing.
    ''' erzeugeSchienen depends on this to resolve column 16.
    ''' </summary>
    Public Function getDatabase_IXRATECSchienentyp(ByVal p_Bezeichnung) As IXRATEC.Typ.Schienentyp
        Dim tmpSchienentyp As IXRATEC.Typ.Schienentyp = Nothing
        For Each tmp As IXRATEC.Typ.Schienentyp In getDatabase_IXRATECSchienentyp()
            If tmp.Bezeichnung = p_Bezeichnung Then
                tmpSchienentyp = tmp
                Exit For
            End If
        Next

        Return tmpSchienentyp
    End Function

    ''' <summary>
    ''' Builds a fixed list of eight rail types in code instead of reading a resource. The same name
    ''' string is passed as the text and as the last two constructor arguments.
    ''' </summary>
    Public Function erzeugeSchienenTypen() As List(Of IXRATEC.Typ.Schienentyp)
        Dim l_erg As List(Of IXRATEC.Typ.Schienentyp) = New List(Of IXRATEC.Typ.Schienentyp)
        Dim tmpSchienen As IXRATEC.Typ.Schienentyp


        ' Only this first type carries both Modultraegerprofil and Basisprofil. The other seven
        ' carry only Modultraegerprofil.
        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil, Profilart.Basisprofil}, New ArtikelText("L2000 LI"), False, "L2000 LI", "L2000 LI")
        l_erg.Add(tmpSchienen)

        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil}, New ArtikelText("Sigma UNI"), False, "Sigma UNI", "Sigma UNI")
        l_erg.Add(tmpSchienen)

        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil}, New ArtikelText("Flex MC 2020 U"), False, "Flex MC 2020 U", "Flex MC 2020 U")
        l_erg.Add(tmpSchienen)

        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil}, New ArtikelText("Flex MC 3000"), False, "Flex MC 3000", "Flex MC 3000")
        l_erg.Add(tmpSchienen)

        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil}, New ArtikelText("Flex MC 4500"), False, "Flex MC 4500", "Flex MC 4500")
        l_erg.Add(tmpSchienen)

        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil}, New ArtikelText("Sigma PS 2000"), False, "Sigma PS 2000", "Sigma PS 2000")
        l_erg.Add(tmpSchienen)

        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil}, New ArtikelText("Sigma XS"), False, "Sigma XS", "Sigma XS")
        l_erg.Add(tmpSchienen)

        tmpSchienen = New Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart) From {Profilart.Modultraegerprofil}, New ArtikelText("Sigma PS 3000"), False, "Sigma PS 3000", "Sigma PS 3000")
        l_erg.Add(tmpSchienen)


        Return l_erg
    End Function

#End Region

#Region "Befestigungsmittel"


    ''' <summary>
    ''' Parses the fastener resource table into hook articles. Each row needs at least 18 fields,
    ''' and its unit is always pieces.
    ''' </summary>
    Public Function erzeugeBefestigungsmittel() As List(Of IXRATEC.Artikel.Haken)
        Dim db As New List(Of IXRATEC.Artikel.Haken)

        Dim lines As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.IXRATEC_Befestigungsmittel)

        Dim neuerHakeneintrag As IXRATEC.Artikel.Haken
        Dim elements() As String

        For Each eintrag In lines
            elements = eintrag.Split(";")

            If elements.GetLength(0) >= 18 Then
                neuerHakeneintrag = New IXRATEC.Artikel.Haken
                neuerHakeneintrag.Artikelnummer = elements(0).Trim()
                If elements(1) = "X" Then
                    neuerHakeneintrag.ArtikelIstVerfuegbar = True
                Else
                    neuerHakeneintrag.ArtikelIstVerfuegbar = False
                End If

                neuerHakeneintrag.Beschreibung1 = New ArtikelText(elements(2), elements(3), elements(4), elements(5), elements(6))
                neuerHakeneintrag.Beschreibung2 = New ArtikelText(elements(7), elements(8), elements(9), elements(10), elements(11))

                neuerHakeneintrag.BestellNummer = neuerHakeneintrag.Artikelnummer

                neuerHakeneintrag.Einheit = Unit.STUECK

                neuerHakeneintrag.Hersteller = elements(13)
                neuerHakeneintrag.IstEigenerArtikel = False


                neuerHakeneintrag.Verpackungseinheit = elements(14)


                neuerHakeneintrag.UpdateDatum = elements(15)

                neuerHakeneintrag.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)

                ' Column 16 lists the suitable roof coverings, separated by "@" and trimmed one by
                ' one. For example, "Biberschwanz@ Schiefer" adds BIBERSCHWANZ and SCHIEFER. Names
                ' without a Case, and empty parts from a doubled "@", add nothing, and repeated
                ' names are added again.
                Dim dacharray() As String = elements(16).Split("@")

                For i As Integer = 0 To dacharray.GetLength(0) - 1
                    Select Case Trim(dacharray(i))
                        Case "Moench_Nonne"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.MOENCH_NONNE)
                        Case "Biberschwanz"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ)
                        Case "Trapezblech"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
                        Case "Blechfalz"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.BLECHFALZ)
                        Case "ZiegelDachPfanne"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
                        Case "KALZIPDACH"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.KALZIPDACH)
                        Case "Welleternit"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.WELLETERNIT)
                        Case "Schiefer"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(Galnelio.Typ.Dacheindeckung.SCHIEFER)
                        Case "Tegalit"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.TEGALIT)
                        Case "Bitumen"
                            neuerHakeneintrag.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.BITUMEN)
                    End Select
                Next

                ' Column 17 set to "X" marks the hook as a set, and anything else does not.
                If elements(17) = "X" Then
                    neuerHakeneintrag.istEinSet = True
                Else
                    neuerHakeneintrag.istEinSet = False
                End If

                db.Add(neuerHakeneintrag)
            End If
        Next

        Return db
    End Function


    ''' <summary>
    ''' Lazy loader for the hook cache, following the same rules and post-processing order as the
    ''' other article caches.
    ''' </summary>
    Public Function getDatabaseHakenIXRATEC() As List(Of IXRATEC.Artikel.Haken)
        If Database_IXRATECHaken Is Nothing OrElse Database_IXRATECHaken.Count = 0 Then
            Database_IXRATECHaken = New List(Of IXRATEC.Artikel.Haken)
            Galnelio.Helper.XML.Serialisation(Of List(Of IXRATEC.Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_IXRATECHaken, enumSerialisationType.Config, True)

            SetzeLive_HerstellerID(Database_IXRATECHaken)
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_IXRATECHaken, True)
                SetNeuePreiseAusDb(Database_IXRATECHaken, True)
            End If

        End If

        Return Database_IXRATECHaken
    End Function

    ''' <summary>
    ''' Returns the first cached hook with a matching article number, or Nothing. The match is the
    ''' cached object, so changes to it affect later lookups.
    ''' </summary>
    Public Function getDatabaseHakenIXRATEC(ByVal p_Artikelnummer) As IXRATEC.Artikel.Haken
        Dim tmpHaken As IXRATEC.Artikel.Haken = Nothing

        For Each tmpArtikel As IXRATEC.Artikel.Haken In getDatabaseHakenIXRATEC()
            If tmpArtikel.Artikelnummer = p_Artikelnummer Then
                tmpHaken = tmpArtikel
                Exit For
            End If
        Next

        Return tmpHaken
    End Function

#End Region

#Region "Unterkonstruktion"

    ''' <summary>
    ''' Parses the substructure resource table. Only the shared columns 0 to 15 are read, so rows
    ''' need at least 16 fields.
    ''' </summary>
    Public Function erzeugeUkArtikel() As List(Of IXRATEC.Artikel.Unterkonstruktion)
        Dim db As New List(Of IXRATEC.Artikel.Unterkonstruktion)

        Dim lines As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.IXRATEC_Unterkonstruktion)

        Dim neueUnterkonstruktion As IXRATEC.Artikel.Unterkonstruktion
        Dim elements() As String

        For Each eintrag In lines
            elements = eintrag.Split(";")
            ' Sixteen fields cover indexes 0 to 15, which are the highest ones read below.
            If elements.GetLength(0) >= 16 Then
                neueUnterkonstruktion = New IXRATEC.Artikel.Unterkonstruktion

                neueUnterkonstruktion.Artikelnummer = elements(0).Trim()
                If elements(1) = "X" Then
                    neueUnterkonstruktion.ArtikelIstVerfuegbar = True
                Else
                    neueUnterkonstruktion.ArtikelIstVerfuegbar = False
                End If

                neueUnterkonstruktion.Beschreibung1 = New ArtikelText(elements(2), elements(3), elements(4), elements(5), elements(6))
                neueUnterkonstruktion.Beschreibung2 = New ArtikelText(elements(7), elements(8), elements(9), elements(10), elements(11))

                neueUnterkonstruktion.BestellNummer = neueUnterkonstruktion.Artikelnummer

                If elements(12) = "Stück" Then
                    neueUnterkonstruktion.Einheit = Unit.STUECK
                ElseIf elements(12) = "dreiNKST/m" Then
                    neueUnterkonstruktion.Einheit = Unit.METER_DREI_NKST
                End If

                neueUnterkonstruktion.Hersteller = elements(13)
                neueUnterkonstruktion.IstEigenerArtikel = False

                neueUnterkonstruktion.Verpackungseinheit = elements(14)


                neueUnterkonstruktion.UpdateDatum = elements(15)

                db.Add(neueUnterkonstruktion)
            End If
        Next

        Return db
    End Function

    ''' <summary>
    ''' Lazy loader for substructure parts, with the same reload-on-empty rule and the same
    ''' availability and price handling as the other article caches.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionIXRATEC() As List(Of IXRATEC.Artikel.Unterkonstruktion)
        If Database_IXRATECUnterkonstruktion Is Nothing OrElse Database_IXRATECUnterkonstruktion.Count = 0 Then
            Database_IXRATECUnterkonstruktion = New List(Of IXRATEC.Artikel.Unterkonstruktion)
            Galnelio.Helper.XML.Serialisation(Of List(Of IXRATEC.Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_IXRATECUnterkonstruktion, enumSerialisationType.Config, True)

            SetzeLive_HerstellerID(Database_IXRATECUnterkonstruktion)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_IXRATECUnterkonstruktion, True)
                SetNeuePreiseAusDb(Database_IXRATECUnterkonstruktion, True)
            End If

        End If

        Return Database_IXRATECUnterkonstruktion
    End Function

    ''' <summary>
    ''' Returns the first cached substructure article with a matching number, or Nothing. It returns
    ''' the cached object, not a copy.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionIXRATEC(ByVal p_ArtikelNummer) As IXRATEC.Artikel.Unterkonstruktion
        Dim tmpUnterkonstruktion As IXRATEC.Artikel.Unterkonstruktion = Nothing
        For Each tmpArtikel As IXRATEC.Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionIXRATEC()
            If p_ArtikelNummer = tmpArtikel.Artikelnummer Then
                tmpUnterkonstruktion = tmpArtikel
                Exit For
            End If
        Next
        Return tmpUnterkonstruktion
    End Function
#End Region

#Region "Klemmen"

    ''' <summary>
    ''' Lazy loader for the clamp cache. It follows the same pattern, and prices and availability
    ''' are applied only when that feature is active.
    ''' </summary>
    Public Function getDatabaseKlemmenIXRATEC() As List(Of IXRATEC.Artikel.Klemme)
        If Database_IXRATECKlemmen Is Nothing OrElse Database_IXRATECKlemmen.Count = 0 Then
            Database_IXRATECKlemmen = New List(Of IXRATEC.Artikel.Klemme)
            Galnelio.Helper.XML.Serialisation(Of List(Of IXRATEC.Artikel.Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_IXRATECKlemmen, enumSerialisationType.Config, True)

            SetzeLive_HerstellerID(Database_IXRATECKlemmen)

            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_IXRATECKlemmen, True)
                SetNeuePreiseAusDb(Database_IXRATECKlemmen, True)
            End If

        End If


        Return Database_IXRATECKlemmen
    End Function

    ''' <summary>
    ''' Unlike the other category lookups, this returns the result of Copy() on the matched clamp
    ''' rather than the cached instance. It returns Nothing when no number matches.
    ''' </summary>
    Public Function getDatabaseKlemmenIXRATEC(ByVal p_ArtikelNummer) As IXRATEC.Artikel.Klemme
        If getDatabaseKlemmenIXRATEC() IsNot Nothing Then
            For Each tmpArtikel As IXRATEC.Artikel.Klemme In getDatabaseKlemmenIXRATEC()
                If tmpArtikel.Artikelnummer = p_ArtikelNummer Then
                    Return tmpArtikel.Copy()
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Selects a clamp by kind, frame type and module thickness. The first cached clamp that meets
    ''' all three conditions wins, so the order of the list decides between overlapping thickness
    ''' ranges. The result is passed through Copy(), and Nothing means no clamp fits.
    ''' </summary>
    Public Function getDatabaseKlemmeIXRATEC(ByVal p_PVModulrahmen As Galnelio.Typ.PVModulrahmen, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Galnelio.Typ.KlemmenArt) As IXRATEC.Artikel.Klemme
        Dim l_klemmenArray As List(Of IXRATEC.Artikel.Klemme)

        If getDatabaseKlemmenIXRATEC() IsNot Nothing Then
            l_klemmenArray = getDatabaseKlemmenIXRATEC()
            If l_klemmenArray IsNot Nothing Then
                For Each l_item As IXRATEC.Artikel.Klemme In l_klemmenArray
                    If l_item.KlemmenArt = p_KlemmenArt Then
                        If l_item.RahmenArt = p_PVModulrahmen Then
                            ' Both bounds are inclusive. A clamp with minimum 30 and maximum 50
                            ' matches modules of 30, 40 or 50 mm, but not 29.5 or 50.5 mm.
                            If l_item.MinModulDicke_mm <= p_PVModulDicke_mm Then
                                If l_item.MaxModulDicke_mm >= p_PVModulDicke_mm Then
                                    Return l_item.Copy()
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Parses the clamp resource table, which needs at least 23 fields per row. The unit is always
    ''' pieces.
    ''' </summary>
    Public Function erzeugeKlemmen() As List(Of IXRATEC.Artikel.Klemme)
        Dim db As New List(Of IXRATEC.Artikel.Klemme)

        Dim lines As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.IXRATEC_Klemmen)

        Dim neueKlemme As IXRATEC.Artikel.Klemme
        Dim elements() As String

        For Each eintrag In lines
            elements = eintrag.Split(";")
            If elements.GetLength(0) >= 23 Then
                neueKlemme = New IXRATEC.Artikel.Klemme
                neueKlemme.Artikelnummer = elements(0).Trim()
                If elements(1) = "X" Then
                    neueKlemme.ArtikelIstVerfuegbar = True
                Else
                    neueKlemme.ArtikelIstVerfuegbar = False
                End If

                neueKlemme.Beschreibung1 = New ArtikelText(elements(2), elements(3), elements(4), elements(5), elements(6))
                neueKlemme.Beschreibung2 = New ArtikelText(elements(7), elements(8), elements(9), elements(10), elements(11))

                neueKlemme.BestellNummer = neueKlemme.Artikelnummer

                neueKlemme.Einheit = Unit.STUECK

                neueKlemme.Hersteller = elements(13)
                neueKlemme.IstEigenerArtikel = False


                neueKlemme.Verpackungseinheit = elements(14)


                neueKlemme.UpdateDatum = elements(15)

                ' The module gap in column 16 is assigned straight from the text cell.
                neueKlemme.AbstandPVModule_mm = elements(16)

                If elements(17) = "X" Then
                    neueKlemme.Eloxiert = True
                Else
                    neueKlemme.Eloxiert = False
                End If

                ' Anything other than "Endklemme" or "Mittelklemme" becomes UNBEKANNT. Such a
                ' clamp is never chosen by getDatabaseKlemmeIXRATEC for an end or middle clamp
                ' request.
                If elements(18) = "Endklemme" Then
                    neueKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
                ElseIf elements(18) = "Mittelklemme" Then
                    neueKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME
                Else
                    neueKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.UNBEKANNT
                End If

                ' In the clamp table the maximum thickness (column 19) comes before the minimum
                ' (column 20), so a row with the two swapped matches no thickness at all in
                ' getDatabaseKlemmeIXRATEC.
                neueKlemme.MaxModulDicke_mm = elements(19)
                neueKlemme.MinModulDicke_mm = elements(20)

                ' The earthing flag in column 21 is assigned straight from the text cell, unlike
                ' the "X" flags handled elsewhere in this parser.
                neueKlemme.MitErdung = elements(21)

                ' The frame type must read exactly "Rahmen" or "Rahmenlos". Anything else becomes
                ' UNBEKANNT, and such a clamp matches only requests made for UNBEKANNT.
                If elements(22) = "Rahmen" Then
                    neueKlemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN
                ElseIf elements(22) = "Rahmenlos" Then
                    neueKlemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS
                Else
                    neueKlemme.RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
                End If

                db.Add(neueKlemme)
            End If
        Next

        Return db
    End Function

#End Region

#Region "Tests"


    ''' <summary>
    ''' Walks every cached hook and reads its German description when Beschreibung1 is present. It
    ''' falls back to an empty list if the getter returns Nothing.
    ''' </summary>
    Public Sub hakenTest()
        Dim tmpHaken As List(Of IXRATEC.Artikel.Haken)
        If getDatabaseHakenIXRATEC() Is Nothing Then
            tmpHaken = New List(Of IXRATEC.Artikel.Haken)
        Else
            tmpHaken = getDatabaseHakenIXRATEC()
        End If

        For Each tmpHok As IXRATEC.Artikel.Haken In tmpHaken
            Dim HerstellerText As String = ""
            If Not tmpHok.Beschreibung1 Is Nothing Then
                HerstellerText = tmpHok.Beschreibung1.Beschreibung_de_DE
            End If

        Next
    End Sub

    ''' <summary>
    ''' Prints the number of static values for each rail type that has a table. Rail types without a
    ''' table are skipped.
    ''' </summary>
    Public Sub schienenTest()
        For Each unterkonstruktion As IXRATEC.Typ.Schienentyp In getDatabase_IXRATECSchienentyp()

            If Not unterkonstruktion.StatikWerteTabelle Is Nothing Then
                ' DirectCast throws if the table is not a Galnelio.Statik.StatikWerteTabelle.
                Console.WriteLine(DirectCast(unterkonstruktion.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count)
            End If

        Next
        ' Blocks until a line is entered on the console, so this routine is usable only where a
        ' console is attached.
        Console.ReadLine()
    End Sub


#End Region

    ''' <summary>
    ''' Importiert alle Datenbanken neu
    ''' </summary>
    Public Sub DatenbankenNeuImportieren()
        ' The flag stays True while all six caches are rebuilt below and is reset only after the
        ' last one completes. An exception during a load would leave it True.
        DbErzeuge = True

        ' Each cache is cleared and reloaded in turn. Screws, rails, substructure and clamps are
        ' reloaded before the rail types, so these loaders run before the rail-type list is
        ' refreshed.
        Database_IXRATECSchrauben = Nothing
        getDatabaseSchraubenIXRATEC()

        Database_IXRATECSchienen = Nothing
        getDatabaseSchieneIXRATEC()

        Database_IXRATECUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionIXRATEC()

        Database_IXRATECKlemmen = Nothing
        getDatabaseKlemmenIXRATEC()

        Database_IXRATECSchienentyp = Nothing
        getDatabase_IXRATECSchienentyp()

        Database_IXRATECHaken = Nothing
        getDatabaseHakenIXRATEC()

        DbErzeuge = False
    End Sub

    ''' <summary>
    ''' Clears and reloads all six caches in the same order as DatenbankenNeuImportieren, but
    ''' without setting DbErzeuge.
    ''' </summary>
    Public Sub reloadIXRATECDatenbanken()
        Database_IXRATECSchrauben = Nothing
        getDatabaseSchraubenIXRATEC()

        Database_IXRATECSchienen = Nothing
        getDatabaseSchieneIXRATEC()

        Database_IXRATECUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionIXRATEC()

        Database_IXRATECKlemmen = Nothing
        getDatabaseKlemmenIXRATEC()

        Database_IXRATECSchienentyp = Nothing
        getDatabase_IXRATECSchienentyp()

        Database_IXRATECHaken = Nothing
        getDatabaseHakenIXRATEC()
    End Sub

#Region "CodedUI"

#Region "Helfer"

    ''' <summary>
    ''' Liefert alle Zeilen einer Resource Datei ohne die Kopfzeile zurück
    ''' </summary>
    Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName) As System.Collections.Generic.List(Of String)

        ' p_ResourceName receives the resource text itself (a My.Resources string), not a name,
        ' and the manager fetched below is not used. The result never contains the first line.
        Dim erg As New List(Of String)
        Dim manager As Resources.ResourceManager = My.Resources.ResourceManager
        Dim Quelle As String = p_ResourceName

        ' Empty content skips reading and returns the empty list.
        If Quelle.Length > 0 Then
            Dim ArtikelNummernString As String = Quelle
            If ArtikelNummernString Is Nothing OrElse ArtikelNummernString = "" Then
                Exit Function
            End If

            Dim reader As New System.IO.StringReader(ArtikelNummernString)
            Dim line As String

            'die erste ist ja die Kopfzeile
            line = reader.ReadLine()

            ' The first read discards the header row. This second read fetches the first data row.
            line = reader.ReadLine()
            ' Reading stops at the first empty line, so a blank line inside the table drops every
            ' row after it. A table with only a header yields an empty list.
            While (Not String.IsNullOrEmpty(line))
                erg.Add(line)
                line = reader.ReadLine()
            End While

        End If
        Return erg
    End Function



#End Region

    ''' <summary>
    ''' Converter um aus einer IXRATEC Schien einen allgemeinen Solar Schmiede Artikel zu machen
    ''' </summary>
    Public Function ConvertIXRATECSchieneToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        ' Returns the argument unchanged. The only conversion is the runtime cast of the untyped
        ' parameter to Artikel, which throws if the object is not an Artikel.
        Return p_schiene
    End Function

    ''' <summary>
    ''' Converter um aus einer IXRATEC Klemme einen allgemeinen Solar Schmiede Artikel zu machen
    ''' </summary>
    Public Function ConvertIXRATECKlemmeToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        ' Same pass-through as the rail converter, applied to a clamp.
        Return p_schiene
    End Function

    ''' <summary>
    ''' Converter um aus einer IXRATEC Unterkonstruktion einen allgemeinen Solar Schmiede Artikel zu machen
    ''' </summary>
    Public Function ConvertIXRATECUnterkonstruktionToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        ' Same pass-through, applied to a substructure article.
        Return p_schiene
    End Function

    ''' <summary>
    ''' Converter um aus einer IXRATEC Schraube einen allgemeinen Solar Schmiede Artikel zu machen
    ''' </summary>
    Public Function ConvertIXRATECSchraubeToMelvaToArtikel(ByVal p_Schraube) As Galnelio.Artikel.Artikel
        ' Same pass-through, applied to a screw.
        Return p_Schraube
    End Function

    ''' <summary>
    ''' Converter um aus einem IXRATEC Hacken einen allgemeinen Solar Schmiede Artikel zu machen
    ''' </summary>
    Public Function ConvertIXRATECHackenToMelvaToArtikel(ByVal p_hacken) As Galnelio.Artikel.Artikel
        ' Same pass-through, applied to a hook.
        Return p_hacken
    End Function

#End Region

#Region "Globale Zugriffe"

    ''' <summary>
    ''' Finds an article by number across all categories. Each step runs only when the earlier ones
    ''' found nothing, and a category cache is loaded only when its step is reached.
    ''' </summary>
    Public Function getDatabaseArtikelIXRATEC(ByVal p_ArtikelNummer) As Galnelio.Artikel.Artikel
        Dim tmpArtikel As Galnelio.Artikel.Artikel = Nothing

        ' Search order is screws, rails, substructure, clamps, then hooks. If the same number
        ' exists in two categories, the earlier category wins. A clamp hit is the Copy() result,
        ' while hits in the other categories are cached instances.
        tmpArtikel = getDatabaseSchraubenIXRATEC(p_ArtikelNummer)
        If tmpArtikel Is Nothing Then
            tmpArtikel = getSchieneIXRATECAusDB(p_ArtikelNummer)
            If tmpArtikel Is Nothing Then
                tmpArtikel = getDatabaseUnterkonstruktionIXRATEC(p_ArtikelNummer)
                If tmpArtikel Is Nothing Then
                    tmpArtikel = getDatabaseKlemmenIXRATEC(p_ArtikelNummer)
                    If tmpArtikel Is Nothing Then
                        tmpArtikel = getDatabaseHakenIXRATEC(p_ArtikelNummer)
                        If tmpArtikel Is Nothing Then
                            tmpArtikel = getDatabaseSchraubenIXRATEC(p_ArtikelNummer)
                        End If
                    End If
                End If
            End If
        End If

        Return tmpArtikel
    End Function

#End Region

End Module
