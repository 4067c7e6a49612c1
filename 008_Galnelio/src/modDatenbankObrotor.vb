''' <summary>
''' Loads Obrotor article catalogues (screws, rails, rail types, substructure parts and clamps),
''' keeps them in module-level caches and answers lookups by article number or by technical
''' criteria. Each getDatabase…Obrotor() overload without arguments fills its cache lazily by XML
''' deserialization from the database path. When prices and availability are active, it then applies
''' availability and prices, and it always sets the live manufacturer ID. The single-item overloads
''' and getDatabaseArtikelObrotor search those caches. The erzeuge… functions build fresh lists from
''' semicolon-separated resource text instead, and the reload routines clear every cache and refill
''' it in one pass.
''' </summary>
Module modDatenbankObrotor

#Region "Attributes"
    ''' <summary>
    ''' Lazily filled caches, one per article kind. A cache that is Nothing or empty is reloaded on
    ''' the next getter call, so a source that deserializes to an empty list is read again each
    ''' time.
    ''' </summary>
    Private Database_ObrotorSchrauben As List(Of Obrotor.Artikel.Schraube)
    Private Database_ObrotorSchienen As List(Of Obrotor.Artikel.Schiene)
    Private Database_ObrotorKlemmen As List(Of Obrotor.Artikel.Klemme)
    Private Database_ObrotorUnterkonstruktion As List(Of Obrotor.Artikel.Unterkonstruktion)
    Private Database_ObrotorSchienentyp As List(Of Obrotor.Typ.Schienentyp)
    ''' <summary>
    ''' Typed as Object and only assigned by the setter further down, which also writes the value to
    ''' the user data path.
    ''' </summary>
    Private Database_ObrotorArtikelOption As Object
    Private Database_ObrotorKabelZubehoer As Object

    ''' <summary>
    ''' Is True only while DatenbankenNeuImportieren is refilling the caches.
    ''' </summary>
    Private DbErzeuge As Boolean = False
#End Region


#Region "Schraube"


    ''' <summary>
    ''' Erzeugt die Datenbank und befüllt die Datenbank mit den Artikeln
    ''' </summary>
    ''' <remarks></remarks>
    Public Function erzeugeSchraube() As List(Of Obrotor.Artikel.Schraube)

        ' The result is a new list that is independent of the Database_ObrotorSchrauben cache;
        ' callers decide what to do with it.
        Dim Schraubenliste = New List(Of Obrotor.Artikel.Schraube)

        ' The list has one string per CSV data row, with the header row already dropped.
        Dim zeilenString = getAlleZeileEinerResourceDatei(My.Resources.Obrotor_Schrauben)

        Dim feld() As String
        Dim neuerArtikel As Obrotor.Artikel.Schraube
        For Each zeile As String In zeilenString
            feld = zeile.Split(CChar(";"))

            ' Rows with fewer than 17 fields are skipped silently. Field 12 is not read here,
            ' because every screw is counted in pieces.
            If feld.GetLength(0) >= 17 Then
                neuerArtikel = New Obrotor.Artikel.Schraube

                neuerArtikel.Artikelnummer = feld(0).Trim()
                ' Only the exact text "1" marks an article as available. " 1", "true" or an empty
                ' field all give False.
                If feld(1) = "1" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If

                ' Fields 2–6 and 7–11 each supply the five texts of one description; the sixth
                ' text is left empty.
                neuerArtikel.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(feld(2), feld(3), feld(4), feld(5), feld(6), String.Empty)
                neuerArtikel.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(feld(7), feld(8), feld(9), feld(10), feld(11), String.Empty)

                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer

                neuerArtikel.Einheit = Galnelio.Typ.Unit.STUECK

                neuerArtikel.Hersteller = feld(13)
                neuerArtikel.IstEigenerArtikel = False
                ' CDec and CDate parse with the current culture, and a malformed value throws,
                ' which aborts the whole import rather than skipping the row.
                neuerArtikel.Verpackungseinheit = CDec(feld(14))

                neuerArtikel.UpdateDatum = CDate(feld(15))
                ' The text must match exactly, including case. Any other value, such as
                ' "holzschraube", falls back to Unbekannt.
                Select Case (feld(16))
                    Case "Holzschraube"
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.HolzSchraube
                    Case "Inbusschraube"
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.InbusSchraube
                    Case "Mutter"
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.Mutter
                    Case "Sechskantschraube"
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.SechskantSchraube
                    Case "Spezialschraube"
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.SpezialSchraube
                    Case "Senkkopf"
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.SenkKopf
                    Case "Zylinderkopfschraube"
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.Zylinderkopfschraube
                    Case Else
                        neuerArtikel.Schraubentyp = Obrotor.Artikel.Schraube.enumSchraubenTyp.Unbekannt
                End Select

                Schraubenliste.Add(neuerArtikel)
            End If
        Next

        Return Schraubenliste
    End Function

    ''' <summary>
    ''' Holt eine Schraube aus der Datenbank
    ''' </summary>
    ''' <param name="p_ArtNum">die Artikelnummer</param>
    ''' <returns>die Schraube, wenn sie in der Datenbank enthalten ist. Sonst null</returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchraubenObrotor(ByVal p_ArtNum) As Obrotor.Artikel.Schraube

        ' Does a linear search of the cached list and returns the cached instance itself, not a
        ' copy, so changes by the caller reach the cache.
        Dim Schraube As Obrotor.Artikel.Schraube = Nothing

        ' Calling the list overload triggers the lazy load on first use.
        For Each SchraubeListe As Obrotor.Artikel.Schraube In getDatabaseSchraubenObrotor()
            ' The untyped parameter arrives as Object, and String.Equals(Object) is True only for
            ' a string with the same characters, so a numeric argument never matches.
            If SchraubeListe.Artikelnummer.Equals(p_ArtNum) Then
                Schraube = SchraubeListe
                Exit For
            End If
        Next

        Return Schraube

    End Function ' getDatabaseSchraubenObrotor

    ''' <summary>
    ''' holt die Schraubendatenbank
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDatabaseSchraubenObrotor() As List(Of Obrotor.Artikel.Schraube)

        ' The cache is rebuilt when it is missing or empty; otherwise the existing list object is
        ' returned unchanged.
        If Database_ObrotorSchrauben Is Nothing OrElse
            Database_ObrotorSchrauben.Count = 0 Then
            Database_ObrotorSchrauben = New List(Of Obrotor.Artikel.Schraube)

            ' Fills the freshly created list in place from the database directory. The steps below
            ' then work on the loaded items.
            Galnelio.Helper.XML.Serialisation(Of List(Of Obrotor.Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_ObrotorSchrauben)

            ' Availability is applied before prices whenever the price-and-availability mode is
            ' active; both are skipped when it is not.
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                Call setzteVerfuegbarkeit(Of Obrotor.Artikel.Schraube)(Database_ObrotorSchrauben, True)
                Call setNeuePreiseAusDb(Of Obrotor.Artikel.Schraube)(Database_ObrotorSchrauben, True)
            End If

            ' Runs regardless of the price mode, so every loaded article gets its live
            ' manufacturer ID.
            setzeLive_HerstellerID(Of Obrotor.Artikel.Schraube)(Database_ObrotorSchrauben)
        End If

        Return Database_ObrotorSchrauben

    End Function

#End Region

#Region "Schiene"


    ''' <summary>
    ''' Erzeugt die Datenbank und befüllt die Datenbank mit den Artikeln
    ''' </summary>
    ''' <remarks></remarks>
    Public Function erzeugeSchienen() As List(Of Obrotor.Artikel.Schiene)

        Dim SchienenListe = New List(Of Obrotor.Artikel.Schiene)

        Dim zeilenString = getAlleZeileEinerResourceDatei(My.Resources.Obrotor_Schienen)

        Dim feld() As String
        Dim neuerArtikel As Obrotor.Artikel.Schiene
        For Each zeile As String In zeilenString
            feld = zeile.Split(CChar(";"))

            ' A rail row needs at least 19 fields, because fields 16–18 carry rail type, length
            ' and bar flag.
            If feld.GetLength(0) >= 19 Then
                neuerArtikel = New Obrotor.Artikel.Schiene

                neuerArtikel.Artikelnummer = feld(0).Trim()
                If feld(1) = "1" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If
                neuerArtikel.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(feld(2), feld(3), feld(4), feld(5), feld(6), String.Empty)
                neuerArtikel.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(feld(7), feld(8), feld(9), feld(10), feld(11), String.Empty)
                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer

                ' Only "Stück" and "m" are recognised. For any other text Einheit keeps whatever
                ' value a new Schiene starts with.
                If feld(12) = "Stück" Then
                    neuerArtikel.Einheit = Galnelio.Typ.Unit.STUECK
                ElseIf feld(12) = "m" Then
                    neuerArtikel.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
                End If


                neuerArtikel.Hersteller = feld(13)
                neuerArtikel.IstEigenerArtikel = False
                neuerArtikel.Verpackungseinheit = CDec(feld(14))

                neuerArtikel.UpdateDatum = CDate(feld(15))
                ' Resolves the type by its exact Bezeichnung through the rail-type cache, loading
                ' it if needed. An unknown name leaves Schienentyp as Nothing.
                neuerArtikel.Schienentyp = getDatabase_ObrotorSchienentyp(feld(16))
                ' CDbl follows the current culture, so a value like "4200,5" is read according to
                ' the running locale's decimal separator.
                neuerArtikel.SchienenLaenge_mm = CDbl(feld(17))
                If feld(18) = "1" Then
                    neuerArtikel.IstStange = True
                Else
                    neuerArtikel.IstStange = False
                End If

                SchienenListe.Add(neuerArtikel)
            End If
        Next

        Return SchienenListe
    End Function

    ''' <summary>
    ''' This is the same lazy load-and-enrich pattern as for screws, applied to rails.
    ''' </summary>
    Public Function getDatabaseSchieneObrotor() As List(Of Obrotor.Artikel.Schiene)

        If Database_ObrotorSchienen Is Nothing OrElse
            Database_ObrotorSchienen.Count = 0 Then
            Database_ObrotorSchienen = New List(Of Obrotor.Artikel.Schiene)

            Galnelio.Helper.XML.Serialisation(Of List(Of Obrotor.Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_ObrotorSchienen)

            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                Call setzteVerfuegbarkeit(Of Obrotor.Artikel.Schiene)(Database_ObrotorSchienen, True)
                Call setNeuePreiseAusDb(Of Obrotor.Artikel.Schiene)(Database_ObrotorSchienen, True)
            End If

            setzeLive_HerstellerID(Of Obrotor.Artikel.Schiene)(Database_ObrotorSchienen)
        End If

        Return Database_ObrotorSchienen

    End Function

    ''' <summary>
    ''' Returns the first cached rail whose article number matches, or Nothing. The instance is
    ''' shared with the cache.
    ''' </summary>
    Public Function getDatabaseSchieneObrotor(ByVal p_artNum) As Obrotor.Artikel.Schiene
        Dim Schiene As Obrotor.Artikel.Schiene = Nothing

        For Each SchieneInListe As Obrotor.Artikel.Schiene In getDatabaseSchieneObrotor()

            If String.Equals(SchieneInListe.Artikelnummer, p_artNum) Then
                Schiene = SchieneInListe
                Exit For
            End If
        Next

        Return Schiene

    End Function

    ''' <summary>
    ''' holt die Schiene aus der zentralen Datenbank
    ''' </summary>
    ''' <param name="p_Artikelnummer">die Artikelnummer</param>
    ''' <returns>die Schiene, oder Nothing falls nicht vorhanden</returns>
    ''' <remarks></remarks>
    Public Function getSchieneObrotorAusDB(ByVal p_Artikelnummer) As PVscout.Interfaces.ITraegerprofil
        ' The Obrotor rail is returned as ITraegerprofil, so Schiene has to implement that
        ' interface.
        Return getDatabaseSchieneObrotor(p_Artikelnummer)
    End Function


    ''' <summary>
    ''' Collects every cached rail of the given type and returns them longest first. For example,
    ''' lengths 2100, 4200 and 3150 come back as 4200, 3150, 2100.
    ''' </summary>
    Public Function bex(ByVal p_Schienentyp) As List(Of Obrotor.Artikel.Schiene)
        Dim ergebnisListe As List(Of Obrotor.Artikel.Schiene) = New List(Of Obrotor.Artikel.Schiene)

        For Each Schiene As Obrotor.Artikel.Schiene In getDatabaseSchieneObrotor()
            If Schiene.Schienentyp = p_Schienentyp Then
                ergebnisListe.Add(Schiene)
            End If
        Next

        ' Lists with zero or one entry are returned as collected, with no sorting step.
        If ergebnisListe.Count > 1 Then
            Dim sortierteListe As List(Of Obrotor.Artikel.Schiene) = New List(Of Obrotor.Artikel.Schiene)
            sortierteListe.AddRange(ergebnisListe)
            Dim Zwischenspeicher As Obrotor.Artikel.Schiene
            ' Exchange sort: after pass i, position i holds the longest remaining rail. Rails of
            ' equal length are never swapped with each other.
            For i As Integer = 0 To sortierteListe.Count - 2
                For j As Integer = i + 1 To sortierteListe.Count - 1
                    If sortierteListe.Item(i).SchienenLaenge_mm < sortierteListe.Item(j).SchienenLaenge_mm Then
                        Zwischenspeicher = sortierteListe.Item(i)
                        sortierteListe.Item(i) = sortierteListe.Item(j)
                        sortierteListe.Item(j) = Zwischenspeicher
                    End If
                Next j
            Next i
            ergebnisListe = sortierteListe
        End If

        Return ergebnisListe
    End Function

#End Region

#Region "Schienentyp"

    ''' <summary>
    ''' Rail types are only deserialized; unlike the article caches, no availability, price or
    ''' manufacturer step is applied.
    ''' </summary>
    Public Function getDatabase_ObrotorSchienentyp() As List(Of Obrotor.Typ.Schienentyp)
        If Database_ObrotorSchienentyp Is Nothing OrElse
            Database_ObrotorSchienentyp.Count = 0 Then
            Database_ObrotorSchienentyp = New List(Of Obrotor.Typ.Schienentyp)

            Galnelio.Helper.XML.Serialisation(Of List(Of Obrotor.Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_ObrotorSchienentyp)

        End If

        Return Database_ObrotorSchienentyp
    End Function

    ''' <summary>
    ''' Compares Bezeichnung with =, so the first type whose name equals the argument wins. Returns
    ''' Nothing if none matches.
    ''' </summary>
    Public Function getDatabase_ObrotorSchienentyp(ByVal p_Bezeichnung) As Obrotor.Typ.Schienentyp
        Dim ergebnis As Obrotor.Typ.Schienentyp = Nothing

        For Each Schienentyp As Obrotor.Typ.Schienentyp In getDatabase_ObrotorSchienentyp()
            If Schienentyp.Bezeichnung = p_Bezeichnung Then
                ergebnis = Schienentyp
                Exit For
            End If
        Next

        Return ergebnis
    End Function

    ''' <summary>
    ''' Erzeugt die Datenbank und befüllt die Datenbank mit den Artikeln
    ''' </summary>
    ''' <remarks></remarks>
    Public Function erzeugeSchienenTypen() As List(Of Obrotor.Typ.Schienentyp)

        ' Rail types are defined in code rather than read from a resource; two are built, both
        ' usable as module carrier and base profiles.
        Dim SchienenTypenListe = New List(Of Obrotor.Typ.Schienentyp)

        Dim neuerTyp As Obrotor.Typ.Schienentyp
        Dim proFilArten() As Galnelio.Typ.Profilart
        ' ReDim supplies a fresh two-element array (indices 0 and 1) before each type is filled.
        ReDim proFilArten(1)
        proFilArten(0) = Galnelio.Typ.Profilart.Modultraegerprofil
        proFilArten(1) = Galnelio.Typ.Profilart.Basisprofil

        ' Passes Nothing as the first constructor argument. The name "MVT-S" serves as description
        ' text and as the last two string arguments.
        neuerTyp = New Obrotor.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(proFilArten), New Galnelio.Datentypen.ArtikelText("MVT-S", "", "", "", "", String.Empty), False, "MVT-S", "MVT-S")
        SchienenTypenListe.Add(neuerTyp)

        ReDim proFilArten(1)
        proFilArten(0) = Galnelio.Typ.Profilart.Modultraegerprofil
        proFilArten(1) = Galnelio.Typ.Profilart.Basisprofil

        neuerTyp = New Obrotor.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(proFilArten), New Galnelio.Datentypen.ArtikelText("MVT-S XL", "", "", "", "", String.Empty), False, "MVT-S XL", "MVT-S XL")
        SchienenTypenListe.Add(neuerTyp)


        Return SchienenTypenListe
    End Function

#End Region

#Region "Unterkonstruktion"


    ''' <summary>
    ''' Erzeugt die Datenbank und befüllt die Datenbank mit den Artikeln
    ''' </summary>
    ''' <remarks></remarks>
    Public Function erzeugeUkArtikel() As List(Of Obrotor.Artikel.Unterkonstruktion)

        Dim UkListe = New List(Of Obrotor.Artikel.Unterkonstruktion)

        Dim zeilenString = getAlleZeileEinerResourceDatei(My.Resources.Obrotor_Unterkonstruktion)

        Dim feld() As String
        Dim neuerArtikel As Obrotor.Artikel.Unterkonstruktion
        For Each zeile As String In zeilenString
            feld = zeile.Split(CChar(";"))

            ' Substructure rows need 16 fields (0–15); unit field 12 is ignored and every part is
            ' counted in pieces.
            If feld.GetLength(0) >= 16 Then
                neuerArtikel = New Obrotor.Artikel.Unterkonstruktion

                neuerArtikel.Artikelnummer = feld(0).Trim()
                If feld(1) = "1" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If

                neuerArtikel.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(feld(2), feld(3), feld(4), feld(5), feld(6), String.Empty)
                neuerArtikel.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(feld(7), feld(8), feld(9), feld(10), feld(11), String.Empty)
                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer


                neuerArtikel.Einheit = Galnelio.Typ.Unit.STUECK

                neuerArtikel.Hersteller = feld(13)
                neuerArtikel.IstEigenerArtikel = False
                neuerArtikel.Verpackungseinheit = CDec(feld(14))

                neuerArtikel.UpdateDatum = CDate(feld(15))

                UkListe.Add(neuerArtikel)
            End If
        Next

        Return UkListe
    End Function


    ''' <summary>
    ''' Returns the first cached part whose article number equals the argument, or Nothing; the
    ''' cached instance is shared.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionObrotor(ByVal p_ArtikelNummer) As Obrotor.Artikel.Unterkonstruktion
        Dim Unterkonstruktion As Obrotor.Artikel.Unterkonstruktion = Nothing

        For Each UnterkonstruktionListe As Obrotor.Artikel.Unterkonstruktion In getDatabaseUnterkonstruktionObrotor()
            If String.Equals(p_ArtikelNummer, UnterkonstruktionListe.Artikelnummer) Then
                Unterkonstruktion = UnterkonstruktionListe
                Exit For
            End If
        Next

        Return Unterkonstruktion
    End Function

    Public Function getDatabaseUnterkonstruktionObrotor() As List(Of Obrotor.Artikel.Unterkonstruktion)

        If Database_ObrotorUnterkonstruktion Is Nothing OrElse
            Database_ObrotorUnterkonstruktion.Count = 0 Then
            Database_ObrotorUnterkonstruktion = New List(Of Obrotor.Artikel.Unterkonstruktion)

            Galnelio.Helper.XML.Serialisation(Of List(Of Obrotor.Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_ObrotorUnterkonstruktion)

            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                Call setzteVerfuegbarkeit(Of Obrotor.Artikel.Unterkonstruktion)(Database_ObrotorUnterkonstruktion, True)
                Call setNeuePreiseAusDb(Of Obrotor.Artikel.Unterkonstruktion)(Database_ObrotorUnterkonstruktion, True)
            End If

            setzeLive_HerstellerID(Of Obrotor.Artikel.Unterkonstruktion)(Database_ObrotorUnterkonstruktion)
        End If

        Return Database_ObrotorUnterkonstruktion
    End Function

#End Region

#Region "Klemme"


    ''' <summary>
    ''' This is the same lazy load-and-enrich pattern for clamps.
    ''' </summary>
    Public Function getDatabaseKlemmenObrotor() As List(Of Obrotor.Artikel.Klemme)

        If Database_ObrotorKlemmen Is Nothing OrElse
            Database_ObrotorKlemmen.Count = 0 Then
            Database_ObrotorKlemmen = New List(Of Obrotor.Artikel.Klemme)

            Galnelio.Helper.XML.Serialisation(Of List(Of Obrotor.Artikel.Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_ObrotorKlemmen)

            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                Call setzteVerfuegbarkeit(Of Obrotor.Artikel.Klemme)(Database_ObrotorKlemmen, True)
                Call setNeuePreiseAusDb(Of Obrotor.Artikel.Klemme)(Database_ObrotorKlemmen, True)
            End If

            setzeLive_HerstellerID(Of Obrotor.Artikel.Klemme)(Database_ObrotorKlemmen)
        End If

        Return Database_ObrotorKlemmen
    End Function

    ''' <summary>
    ''' Unlike the other single-item lookups, returns a Copy of the matching clamp, so callers can
    ''' change it without touching the cache.
    ''' </summary>
    Public Function getDatabaseKlemmenObrotor(ByVal p_ArtikelNummer) As Obrotor.Artikel.Klemme
        Dim aktKlemmenliste As New List(Of Obrotor.Artikel.Klemme)
        ' The list created on the line above is replaced at once by the cached list.
        aktKlemmenliste = getDatabaseKlemmenObrotor()

        If Not aktKlemmenliste Is Nothing Then
            For Each Klemme As Obrotor.Artikel.Klemme In aktKlemmenliste
                If Klemme.Artikelnummer = p_ArtikelNummer Then
                    Return Klemme.Copy()
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the first clamp in cache order whose clamp kind and frame kind match and whose
    ''' thickness range contains the module thickness, with both ends inclusive. For example, a 35
    ''' mm module matches a clamp with MinModulDicke_mm 30 and MaxModulDicke_mm 35 but not one with
    ''' 36–40.
    ''' </summary>
    Public Function getDatabaseKlemmeObrotor(ByVal p_PVModulrahmen As Object, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Object) As Obrotor.Artikel.Klemme
        Dim listeDerPassendenKlemmen As New List(Of Obrotor.Artikel.Klemme)
        listeDerPassendenKlemmen = getDatabaseKlemmenObrotor()

        Dim aktKlemme As Obrotor.Artikel.Klemme

        If Not listeDerPassendenKlemmen Is Nothing Then
            For Each Klemme As Obrotor.Artikel.Klemme In listeDerPassendenKlemmen
                If Klemme.MinModulDicke_mm <= p_PVModulDicke_mm AndAlso
                        Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, p_KlemmenArt) Then
                    If Klemme.MaxModulDicke_mm >= p_PVModulDicke_mm Then
                        If Galnelio.Typ.PVModulrahmen.Equals(Klemme.RahmenArt, p_PVModulrahmen) Then
                            ' Returns a copy, so the cached clamp stays unchanged. Later clamps
                            ' that also match are never considered.
                            aktKlemme = Klemme.Copy()
                            Return aktKlemme
                        End If
                    End If
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Erzeugt die Datenbank und befüllt die Datenbank mit den Artikeln
    ''' </summary>
    ''' <remarks></remarks>
    Public Function erzeugeKlemmen() As List(Of Obrotor.Artikel.Klemme)

        Dim Liste = New List(Of Obrotor.Artikel.Klemme)

        Dim zeilenString = getAlleZeileEinerResourceDatei(My.Resources.Obrotor_Klemmen)

        Dim feld() As String
        Dim neuerArtikel As Obrotor.Artikel.Klemme
        For Each zeile As String In zeilenString
            feld = zeile.Split(CChar(";"))

            ' Clamp rows need 23 fields, because fields 16–22 carry the clamp-specific data.
            If feld.GetLength(0) >= 23 Then
                neuerArtikel = New Obrotor.Artikel.Klemme

                neuerArtikel.Artikelnummer = feld(0).Trim()
                If feld(1) = "1" Then
                    neuerArtikel.ArtikelIstVerfuegbar = True
                Else
                    neuerArtikel.ArtikelIstVerfuegbar = False
                End If

                neuerArtikel.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(feld(2), feld(3), feld(4), feld(5), feld(6), String.Empty)
                neuerArtikel.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(feld(7), feld(8), feld(9), feld(10), feld(11), String.Empty)

                neuerArtikel.BestellNummer = neuerArtikel.Artikelnummer

                neuerArtikel.Einheit = Galnelio.Typ.Unit.STUECK

                neuerArtikel.Hersteller = feld(13)
                neuerArtikel.IstEigenerArtikel = False
                neuerArtikel.Verpackungseinheit = CDec(feld(14))

                neuerArtikel.UpdateDatum = CDate(feld(15))

                neuerArtikel.AbstandPVModule_mm = CDec(feld(16))
                If feld(17) = "1" Then
                    neuerArtikel.Eloxiert = True
                Else
                    neuerArtikel.Eloxiert = False
                End If
                ' Exact texts only; any other value, such as a misspelling, gives UNBEKANNT rather
                ' than an error.
                If feld(18) = "Endklemme" Then
                    neuerArtikel.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME
                ElseIf (feld(18) = "Mittelklemme") Then
                    neuerArtikel.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME
                Else
                    neuerArtikel.KlemmenArt = Galnelio.Typ.KlemmenArt.UNBEKANNT
                End If
                neuerArtikel.MaxModulDicke_mm = CDec(feld(19))
                neuerArtikel.MinModulDicke_mm = CDec(feld(20))
                ' CBool accepts "True"/"False" in any case or a number (0 is False). Other text
                ' throws and stops the import.
                neuerArtikel.MitErdung = CBool(feld(21))
                ' Exact "Rahmen" or "Rahmenlos" is needed; anything else becomes UNBEKANNT and so
                ' can never match a specific frame kind in getDatabaseKlemmeObrotor.
                If feld(22) = "Rahmen" Then
                    neuerArtikel.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN
                ElseIf feld(22) = "Rahmenlos" Then
                    neuerArtikel.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS
                Else
                    neuerArtikel.RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
                End If

                Liste.Add(neuerArtikel)
            End If
        Next

        Return Liste
    End Function
#End Region

#Region "PVscoutDatabase"


    ''' <summary>
    ''' Holt einen Obrotor Artikel aus der Datenbank
    ''' </summary>
    ''' <param name="p_ArtikelNummer">die Artikelnummer des gesuchten Artikels</param>
    ''' <returns>Artikel oder Nothing</returns>
    ''' <remarks></remarks>
    Public Function getDatabaseArtikelObrotor(ByVal p_ArtikelNummer) As Obrotor.Artikel.Artikel
        ' Searches the caches in a fixed order: screws, rails, substructure, clamps. The first hit
        ' wins, so a number present in two catalogues resolves to the earlier one.
        Dim AktObrotorArtikel As Obrotor.Artikel.Artikel

        AktObrotorArtikel = getDatabaseSchraubenObrotor(p_ArtikelNummer)


        ' The rail lookup goes through the ITraegerprofil wrapper, and the result is assigned back
        ' to an Artikel variable.
        If AktObrotorArtikel Is Nothing Then AktObrotorArtikel = getSchieneObrotorAusDB(p_ArtikelNummer)

        If AktObrotorArtikel Is Nothing Then AktObrotorArtikel = getDatabaseUnterkonstruktionObrotor(p_ArtikelNummer)

        ' Clamps are searched last. A clamp hit is a copy, while hits from the other catalogues
        ' are the cached instances.
        If AktObrotorArtikel Is Nothing Then AktObrotorArtikel = getDatabaseKlemmenObrotor(p_ArtikelNummer)


        Return AktObrotorArtikel
    End Function
#End Region


    ''' <summary>
    ''' Prints the number of static values for each rail type that has a table, then blocks until a
    ''' line is read from the console.
    ''' </summary>
    Public Sub schienenTest()
        For Each Schienentyp As Obrotor.Typ.Schienentyp In getDatabase_ObrotorSchienentyp()
            If Not Schienentyp.StatikWerteTabelle Is Nothing Then
                Console.WriteLine(Schienentyp.StatikWerteTabelle.Werte.Count)
            End If
        Next
        Console.ReadLine()
    End Sub


    ''' <summary>
    ''' Each cache is set to Nothing right before its getter, so every catalogue is deserialized and
    ''' enriched again while DbErzeuge is True.
    ''' </summary>
    Public Sub DatenbankenNeuImportieren()
        ' Datenbank neu importieren
        DbErzeuge = True
        Database_ObrotorSchrauben = Nothing
        Call getDatabaseSchraubenObrotor()
        Database_ObrotorSchienen = Nothing
        Call getDatabaseSchieneObrotor()
        Database_ObrotorUnterkonstruktion = Nothing
        Call getDatabaseUnterkonstruktionObrotor()
        Database_ObrotorKlemmen = Nothing
        Call getDatabaseKlemmenObrotor()
        Database_ObrotorSchienentyp = Nothing
        Call getDatabase_ObrotorSchienentyp()

        ' The flag is reset only on normal completion; an exception during a reload leaves it
        ' True.
        DbErzeuge = False

    End Sub

    ''' <summary>
    ''' Same refill sequence as DatenbankenNeuImportieren, without touching DbErzeuge.
    ''' </summary>
    Public Sub reloadObrotorDatenbanken()
        Database_ObrotorSchrauben = Nothing
        Call getDatabaseSchraubenObrotor()
        Database_ObrotorSchienen = Nothing
        Call getDatabaseSchieneObrotor()
        Database_ObrotorUnterkonstruktion = Nothing
        Call getDatabaseUnterkonstruktionObrotor()
        Database_ObrotorKlemmen = Nothing
        Call getDatabaseKlemmenObrotor()
        Database_ObrotorSchienentyp = Nothing
        Call getDatabase_ObrotorSchienentyp()
    End Sub

    ''' <summary>
    ''' Turns a resource text into data lines: it drops the first line as the header and collects
    ''' lines until the first empty line or the end of the text, so anything after a blank line is
    ''' ignored.
    ''' </summary>
    Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName) As List(Of String)
        Dim zeilenliste As New List(Of String)

        Dim config = My.Resources.ResourceManager

        ' DirectCast requires the argument to be a String already; any other type throws
        ' InvalidCastException.
        Dim stringWert As String = DirectCast(p_ResourceName, String)


        ' An empty resource text yields an empty list, so the erzeuge… functions return empty
        ' lists too.
        If stringWert.Length > 0 Then


            Dim csvString As String = stringWert

            If Not String.IsNullOrEmpty(csvString) Then


                Dim file = New System.IO.StringReader(csvString)
                ' The first ReadLine consumes the header. Its value is overwritten on the next
                ' line.
                Dim zeile As String = file.ReadLine()   'nicht erste Zeile
                zeile = file.ReadLine()
                While Not String.IsNullOrEmpty(zeile)

                    zeilenliste.Add(zeile)
                    zeile = file.ReadLine()
                End While

            End If

        End If

        Return zeilenliste
    End Function

    ''' <summary>
    ''' Returns the argument unchanged; the conversion to Galnelio.Artikel.Artikel happens only
    ''' through the declared return type, so an object that is not such an article fails at the
    ''' return. The same holds for the three functions below.
    ''' </summary>
    Public Function ConvertObrotorSchieneToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Public Function ConvertObrotorKlemmeToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Public Function ConvertObrotorUnterkonstruktionToMelvaToArtikel(ByVal p_schiene) As Galnelio.Artikel.Artikel
        Return p_schiene
    End Function

    Public Function ConvertObrotorSchraubeToMelvaToArtikel(ByVal p_Schraube) As Galnelio.Artikel.Artikel
        Return p_Schraube
    End Function

    ''' <summary>
    ''' Has an empty body, so calling it has no effect.
    ''' </summary>
    Public Sub ExportObrotorProjektdatei()

    End Sub

    ''' <summary>
    ''' Stores a copy made by the argument's late-bound Copy method and writes it to the user data
    ''' path. The argument needs a Copy method that returns an ArtikelOption.
    ''' </summary>
    Public Sub setDatabaseArtikelOptionObrotor(ByVal p_obj As Object)
        ' Globale öffnen
        If Database_ObrotorArtikelOption Is Nothing Then
            Database_ObrotorArtikelOption = New Obrotor.Ballastberechnung.ArtikelOption
        End If

        ' The object created in the branch above is always replaced here by the copy.
        Database_ObrotorArtikelOption = CType(p_obj.Copy(), Obrotor.Ballastberechnung.ArtikelOption)
        Call Galnelio.Helper.XML.Serialisation(Of Obrotor.Ballastberechnung.ArtikelOption).startSerialize(getPfadAnwenderDaten(), Database_ObrotorArtikelOption)

    End Sub

    ''' <summary>
    ''' Same pattern as the article-option setter, for cable accessories: copy, cache, then
    ''' serialize to the user data path.
    ''' </summary>
    Public Sub setDatabaseKabelzubehoerObrotor(ByVal p_obj As Object)
        ' Globale öffnen
        If Database_ObrotorKabelZubehoer Is Nothing Then
            Database_ObrotorKabelZubehoer = New Obrotor.Ballastberechnung.Kabelzubehoer
        End If

        Database_ObrotorKabelZubehoer = CType(p_obj.Copy(), Obrotor.Ballastberechnung.Kabelzubehoer)
        Call Galnelio.Helper.XML.Serialisation(Of Obrotor.Ballastberechnung.Kabelzubehoer).startSerialize(getPfadAnwenderDaten(), Database_ObrotorKabelZubehoer)
    End Sub

End Module
