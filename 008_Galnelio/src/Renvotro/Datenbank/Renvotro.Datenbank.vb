' Builds and caches the article lists for screws, rails, rail types, hooks, substructure parts and
' clamps, and answers lookups against them. The Erzeuge functions parse semicolon-separated text
' resources into new article objects. The GetDatabase functions instead deserialize each list from
' the database path into a module-level field on first use. They then set manufacturer IDs and,
' when prices and availability are switched on, apply those too. The lookup overloads filter these
' cached lists, and ReloadDatenbanken clears every field and loads each list again.
Imports Galnelio.Typ
Imports System.IO

Namespace Renvotro.Datenbank
Module ModDatenbank

    ''' <summary>
    ''' Each of these six fields caches one list for the getter that fills it; Nothing or an empty
    ''' list both count as not loaded, so the next getter call deserializes again.
    ''' </summary>
    Dim _Schrauben As List(Of Renvotro.Artikel.Schraube)
    Dim _Schienen As List(Of Renvotro.Artikel.Schiene)
    Dim _Klemmen As List(Of Renvotro.Artikel.Klemme)
    Dim _Haken As List(Of Renvotro.Artikel.Haken)
    Dim _Unterkonstruktion As List(Of Renvotro.Artikel.Unterkonstruktion)
    Dim _Schienentyp As List(Of Renvotro.Typ.Schienentyp)
#Region "Schrauben"

    ''' <summary>
    ''' Builds screw articles from the Renvotro_Schrauben resource text, one per row with at least
    ''' 17 fields; column 12 is never read, and Einheit is always STUECK.
    ''' </summary>
    Public Function ErzeugeSchraube() As List(Of Renvotro.Artikel.Schraube)
        Dim result As New List(Of Renvotro.Artikel.Schraube)
        Dim l As List(Of String)

        ' The helper already drops the header row and stops at the first blank line, so l holds
        ' only data rows.
        l = GetAlleZeileEinerResourceDatei(My.Resources.Renvotro_Schrauben)
        Dim s As Renvotro.Artikel.Schraube
        ' The Where clause drops rows with fewer than 17 fields without error; a row such as
        ' "123;A;a;b;c;d;e;f;g;h;i;j;k" with 13 fields yields no screw.
        For Each st In (From line In l Select arr1 = line.Split(";") Where arr1.GetLength(0) >= 17)
            s = New Renvotro.Artikel.Schraube()
            ' Field layout shared by all Erzeuge functions: 0 article number, 1 availability flag,
            ' 2–6 and 7–11 the two five-part texts, 13 manufacturer, 14 packing unit, 15 update
            ' date.
            s.Artikelnummer = st(0).Trim

            ' Only the exact text "A" marks an article as available; "a", " A" or an empty field
            ' all give False.
            If st(1) = "A" Then
                s.ArtikelIstVerfuegbar = True
            Else
                s.ArtikelIstVerfuegbar = False
            End If
            ' Each ArtikelText takes five consecutive columns, so the column order in the resource
            ' must match the constructor's parameter order.
            s.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(st(2), st(3), st(4), st(5), st(6))
            s.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(st(7), st(8), st(9), st(10), st(11))
            s.BestellNummer = s.Artikelnummer
            ' The order number is copied from the article number just above, so the two always
            ' start equal for parsed articles.
            s.Einheit = Galnelio.Typ.Unit.STUECK
            s.Hersteller = st(13)
            s.IstEigenerArtikel = False
            ' CDec and CDate convert with the current culture and throw on text they cannot read,
            ' which stops the whole build, not just this row.
            s.Verpackungseinheit = CDec(st(14))
            s.UpdateDatum = CDate(st(15))
            ' Column 16 must match one of the five type names exactly, case included; any other
            ' text, such as "holzschraube", gives Unbekannt.
            Select Case st(16)
                Case "Holzschraube"
                    s.Schraubentyp = Renvotro.Artikel.Schraube.EnumSchraubenTyp.HolzSchraube
                Case "Hammerkopfschraube"
                    s.Schraubentyp = Renvotro.Artikel.Schraube.EnumSchraubenTyp.Hammerkopfschraube
                Case "Mutter"
                    s.Schraubentyp = Renvotro.Artikel.Schraube.EnumSchraubenTyp.Mutter
                Case "Blechschraube"
                    s.Schraubentyp = Renvotro.Artikel.Schraube.EnumSchraubenTyp.Blechschraube
                Case "Zylinderkopfschraube"
                    s.Schraubentyp = Renvotro.Artikel.Schraube.EnumSchraubenTyp.Zylinderkopfschraube
                Case Else
                    s.Schraubentyp = Renvotro.Artikel.Schraube.EnumSchraubenTyp.Unbekannt
            End Select

            ' Column 17 is optional: a row with exactly 17 fields is read as if the system were
            ' empty and so gets Unbekannt.
            Select Case If(st.GetLength(0) > 17, st(17), "")
                Case "Triton"
                    s.System = Artikel.Artikel.EnumSystem.Triton
                Case "Chronos"
                    s.System = Artikel.Artikel.EnumSystem.Chronos
                Case "Standard"
                    s.System = Artikel.Artikel.EnumSystem.Standard
                Case "StandardUndChronos"
                    s.System = Artikel.Artikel.EnumSystem.StandardUndChronos
                ' "StandardChronos" is accepted as a second spelling and maps to the same value as
                ' "StandardUndChronos".
                Case "StandardChronos"
                    s.System = Artikel.Artikel.EnumSystem.StandardUndChronos
                Case Else
                    s.System = Artikel.Artikel.EnumSystem.Unbekannt
            End Select
            result.Add(s)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Loads the screw list only while the cache is Nothing or empty, and afterwards returns that
    ''' same list instance to every caller.
    ''' </summary>
    Public Function GetDatabaseSchrauben() As List(Of Renvotro.Artikel.Schraube)
        ' An empty result after deserializing leaves the count at zero, so every later call
        ' deserializes again until something is loaded.
        If _Schrauben Is Nothing OrElse _Schrauben.Count = 0 Then
            _Schrauben = New List(Of Renvotro.Artikel.Schraube)()
            ' The freshly created empty list is passed in for startDeSerialize to fill from the
            ' database directory path.
            Galnelio.Helper.XML.Serialisation(Of List(Of Renvotro.Artikel.Schraube)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), _Schrauben, Galnelio.Helper.XML.enumSerialisationType.exml, True)
            ' Manufacturer IDs are set on every load, before the optional price and availability
            ' step.
            SetzeLive_HerstellerID(_Schrauben)
            ' Availability is applied before prices, and both are skipped when
            ' PreiseUndVerfügbarkeitAktiv returns False, so the list then keeps its deserialized
            ' values.
            If PreiseUndVerfügbarkeitAktiv() = True Then
                SetzteVerfuegbarkeit(_Schrauben, True)
                SetNeuePreiseAusDb(_Schrauben, True)
            End If
        End If
        Return _Schrauben
    End Function

    ''' <summary>
    ''' Finds a screw by article number; the untyped argument goes through CStr, so 4711 and "4711"
    ''' match alike.
    ''' </summary>
    Public Function GetDatabaseSchrauben(ByVal p_ArtNum) As Renvotro.Artikel.Schraube
        Dim ArtNum As String = CStr(p_ArtNum)
        ' Equals compares case-sensitively and ignores availability; FirstOrDefault returns
        ' Nothing when no screw matches.
        Dim Schraube As Renvotro.Artikel.Schraube = (From i In GetDatabaseSchrauben() Where i.Artikelnummer.Equals(ArtNum)).FirstOrDefault
        Return Schraube
    End Function

#End Region

#Region "Schiene"

    ''' <summary>
    ''' Builds rail articles from the Renvotro_Schienen resource; rows need at least 18 fields
    ''' because column 17 holds the rail length.
    ''' </summary>
    Public Function ErzeugeSchienen() As List(Of Renvotro.Artikel.Schiene)
        Dim result As New List(Of Renvotro.Artikel.Schiene)
        Dim l As List(Of String)

        l = GetAlleZeileEinerResourceDatei(My.Resources.Renvotro_Schienen)
        Dim s As Renvotro.Artikel.Schiene
        For Each line As String In l
            Dim st() As String = line.Split(";")


            ' Shorter rows are skipped without error, the same filter as the query form used for
            ' screws.
            If st.GetLength(0) >= 18 Then
                s = New Renvotro.Artikel.Schiene()
                s.Artikelnummer = st(0).Trim

                If st(1) = "A" Then
                    s.ArtikelIstVerfuegbar = True
                Else
                    s.ArtikelIstVerfuegbar = False
                End If
                s.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(st(2), st(3), st(4), st(5), st(6))
                s.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(st(7), st(8), st(9), st(10), st(11))
                s.BestellNummer = s.Artikelnummer

                ' Column 12 sets the unit only for "paar" (STUECK) and "meter (3 Stk)"
                ' (METER_DREI_NKST); any other text leaves Einheit untouched.
                If st(12) = "paar" Then
                    s.Einheit = Galnelio.Typ.Unit.STUECK
                ElseIf st(12) = "meter (3 Stk)" Then
                    s.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
                End If

                s.Hersteller = st(13)
                s.IstEigenerArtikel = False
                s.Verpackungseinheit = CDec(st(14))
                s.UpdateDatum = CDate(st(15))
                ' Column 16 names the rail type and is resolved through the cached type list; an
                ' unknown name yields Nothing here.
                s.Schienentyp = GetDatabase_Schienentyp(st(16))
                ' The length in millimetres is what GetDatabaseSchienenVomTyp sorts by.
                s.SchienenLaenge_mm = CDbl(st(17))
                ' Column 18 is optional; only a present field equal to "A" sets IstStange.
                If st.GetLength(0) > 18 AndAlso st(18) = "A" Then
                    s.IstStange = True
                Else
                    s.IstStange = False
                End If


                result.Add(s)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Lazy loader for rails following the same pattern as GetDatabaseSchrauben: deserialize on
    ''' empty, set manufacturer IDs, then apply availability and prices when active.
    ''' </summary>
    Public Function GetDatabaseSchiene() As List(Of Renvotro.Artikel.Schiene)
        If _Schienen Is Nothing OrElse _Schienen.Count = 0 Then
            _Schienen = New List(Of Renvotro.Artikel.Schiene)()
            Galnelio.Helper.XML.Serialisation(Of List(Of Renvotro.Artikel.Schiene)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), _Schienen, Galnelio.Helper.XML.enumSerialisationType.exml, True)
            SetzeLive_HerstellerID(_Schienen)
            If PreiseUndVerfügbarkeitAktiv() = True Then
                SetzteVerfuegbarkeit(_Schienen, True)
                SetNeuePreiseAusDb(_Schienen, True)
            End If
        End If
        Return _Schienen
    End Function
    ''' <summary>
    ''' Finds a rail by article number among the cached rails.
    ''' </summary>
    Public Function GetDatabaseSchiene(ByVal p_Artikelnummer) As Renvotro.Artikel.Schiene
        Dim Schiene As Renvotro.Artikel.Schiene

        Dim Artikelnummer As String = CStr(p_Artikelnummer)
        ' Unlike the screw, hook and substructure lookups, this one also requires
        ' ArtikelIstVerfuegbar, so an unavailable rail returns Nothing even when its number
        ' exists.
        Dim query = (From i In GetDatabaseSchiene() Where String.Equals(i.Artikelnummer, Artikelnummer) AndAlso i.ArtikelIstVerfuegbar)
        Schiene = query.FirstOrDefault
        Return Schiene
    End Function

    ''' <summary>
    ''' Returns the rails of one type, longest first; the argument is cast with CType and must
    ''' already be a Schienentyp.
    ''' </summary>
    Public Function GetDatabaseSchienenVomTyp(ByVal p_Schienentyp) As List(Of Renvotro.Artikel.Schiene)
        Dim Schienentyp As Renvotro.Typ.Schienentyp = CType(p_Schienentyp, Renvotro.Typ.Schienentyp)
        Dim searchResult As List(Of Renvotro.Artikel.Schiene)

        ' The equality test uses whatever the = operator on Schienentyp defines.
        searchResult = (From s In GetDatabaseSchiene() Where s.Schienentyp = Schienentyp).ToList
        ' Zero or one match needs no ordering, so the query result is returned as is.
        If searchResult.Count > 1 Then
            Dim tmpList As New List(Of Renvotro.Artikel.Schiene)
            tmpList.AddRange(searchResult)
            Dim tmpSchiene As Renvotro.Artikel.Schiene
            ' Swap sort into descending length: lengths 2100, 4400, 3300 become 4400, 2100, 3300
            ' after the first pass and 4400, 3300, 2100 after the second.
            For asu As Integer = 0 To tmpList.Count - 2
                For asl As Integer = asu + 1 To tmpList.Count - 1
                    If tmpList(asu).SchienenLaenge_mm < tmpList(asl).SchienenLaenge_mm Then
                        tmpSchiene = tmpList(asu)
                        tmpList(asu) = tmpList(asl)
                        tmpList(asl) = tmpSchiene
                    End If
                Next
            Next
            ' Rails of equal length are not swapped by the strict less-than test.
            searchResult = tmpList
        End If

        Return searchResult
    End Function

    ''' <summary>
    ''' Loads the rail types; unlike the article lists, an empty deserialization result falls back
    ''' to the built-in list from ErzeugeSchienenTypen.
    ''' </summary>
    Public Function GetDatabase_Schienentyp() As List(Of Renvotro.Typ.Schienentyp)

        If _Schienentyp Is Nothing OrElse _Schienentyp.Count = 0 Then
            _Schienentyp = New List(Of Renvotro.Typ.Schienentyp)()
            Galnelio.Helper.XML.Serialisation(Of List(Of Renvotro.Typ.Schienentyp)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), _Schienentyp, Galnelio.Helper.XML.enumSerialisationType.exml, True)
            ' Because of this fallback the cache is never left empty after this call, so later
            ' calls skip deserializing.
            If _Schienentyp Is Nothing OrElse _Schienentyp.Count = 0 Then _Schienentyp = ErzeugeSchienenTypen()
        End If
        Return _Schienentyp

    End Function
    ''' <summary>
    ''' Finds a rail type by Bezeichnung using the = operator on strings, which under Option Compare
    ''' Binary is case-sensitive; no match gives Nothing.
    ''' </summary>
    Public Function GetDatabase_Schienentyp(ByVal p_Bezeichnung) As Renvotro.Typ.Schienentyp
        Dim Bezeichnung As String = CStr(p_Bezeichnung)
        Dim Schienentyp As Renvotro.Typ.Schienentyp = (From st In GetDatabase_Schienentyp() Where st.Bezeichnung = Bezeichnung).FirstOrDefault
        Return Schienentyp
    End Function

    ''' <summary>
    ''' Builds seven fixed rail types in code, used when the database holds none; all get Nothing as
    ''' first argument and False as fourth.
    ''' </summary>
    Public Function ErzeugeSchienenTypen() As List(Of Renvotro.Typ.Schienentyp)
        Dim st As Renvotro.Typ.Schienentyp
        Dim result As New List(Of Renvotro.Typ.Schienentyp)
        ' Chronos1, Standard and Triton allow both Basisprofil and Modultraegerprofil; the last
        ' two arguments give a key and an image file name.
        st = New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}), _
                                       New Galnelio.Datentypen.ArtikelText("Chronos1", "Chronos1", "Chronos1", "Chronos1", "Chronos1"), _
                                       False, "Chronos1", "Chronos.svg")
        result.Add(st)
        ' Titan allows only Modultraegerprofil, as does Chronos further down.
        st = New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Modultraegerprofil}), _
                                       New Galnelio.Datentypen.ArtikelText("Titan", "Titan", "Titan", "Titan", "Titan"), _
                                       False, "Titan", "Titan.svg")
        result.Add(st)
        st = New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}), _
                                       New Galnelio.Datentypen.ArtikelText("Standard", "Standard", "Standard", "Standard", "Standard"), _
                                       False, "Standard", "StandardNeige.svg")
        result.Add(st)
        st = New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}), _
                                       New Galnelio.Datentypen.ArtikelText("Triton", "Triton", "Triton", "Triton", "Triton"), _
                                       False, "Triton", "TritonNeige.svg")
        result.Add(st)
        ' The three rail types the configuration screen offers (Schienentyp.GetSchienentypen), under the
        ' database keys that class names.
        st = New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}), _
                                       New Galnelio.Datentypen.ArtikelText("TW1_45", "TW1_45", "TW1_45", "TW1_45", "TW1_45"), _
                                       False, Renvotro.Typ.Schienentyp.c_Typ_Universal, "TW1_45")
        result.Add(st)
        st = New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}), _
                                       New Galnelio.Datentypen.ArtikelText("Nemesis", "Nemesis", "Nemesis", "Nemesis", "Nemesis"), _
                                       False, Renvotro.Typ.Schienentyp.c_Typ_Medium, "Nemesis")
        result.Add(st)
        st = New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(New Galnelio.Typ.Profilart() {Galnelio.Typ.Profilart.Modultraegerprofil}), _
                                       New Galnelio.Datentypen.ArtikelText("Chronos", "Chronos", "Chronos", "Chronos", "Chronos"), _
                                       False, Renvotro.Typ.Schienentyp.c_Typ_Chronos, "Chronos")
        result.Add(st)

        Return result


    End Function
#End Region

#Region "Befestigungsmittel"
    ''' <summary>
    ''' Builds hook articles from the Renvotro_Befestigungsmittel resource; rows need at least 18
    ''' fields, and column 12 is not read.
    ''' </summary>
    Public Function ErzeugeBefestigungsmittel() As List(Of Renvotro.Artikel.Haken)
        Dim result As New List(Of Renvotro.Artikel.Haken)
        Dim s As Renvotro.Artikel.Haken

        Dim l As List(Of String)
        l = GetAlleZeileEinerResourceDatei(My.Resources.Renvotro_Befestigungsmittel)
        For Each line In l
            Dim st() As String = line.Split(";")
            ' Rows shorter than 18 fields are skipped without error.
            If st.GetLength(0) >= 18 Then
                s = New Renvotro.Artikel.Haken
                s.Artikelnummer = st(0).Trim

                If st(1) = "A" Then
                    s.ArtikelIstVerfuegbar = True
                Else
                    s.ArtikelIstVerfuegbar = False
                End If
                s.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(st(2), st(3), st(4), st(5), st(6))
                s.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(st(7), st(8), st(9), st(10), st(11))
                s.BestellNummer = s.Artikelnummer
                s.Einheit = Galnelio.Typ.Unit.STUECK
                s.Hersteller = st(13)
                s.IstEigenerArtikel = False
                s.Verpackungseinheit = CDec(st(14))
                s.UpdateDatum = CDate(st(15))
                s.GeeigneteDacheindeckungstypen = New List(Of Dacheindeckung)
                ' Column 16 lists suitable roof coverings separated by "@", for example
                ' "Dachpfanne@Biberschwanz" gives ZIEGEL_DACHPFANNE and BIBERSCHWANZ.
                Dim vArray() As String = st(16).Split("@")
                For i = 0 To vArray.GetLength(0) - 1
                    ' Each entry is trimmed before matching, so "Dachpfanne @ Schiefer" still
                    ' works; names with no Case are dropped without error, and a repeated name is
                    ' added twice.
                    Select Case Trim(vArray(i))
                        Case "Moench-Nonne"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.MOENCH_NONNE)
                        Case "Biberschwanz"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.BIBERSCHWANZ)
                        Case "Trapezblech"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.TRAPEZBLECH)
                        Case "Bleckfalz"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.BLECHFALZ)
                        Case "Dachpfanne"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.ZIEGEL_DACHPFANNE)
                        ' Both "Flachdach" and "FLACHDACH" map to KALZIPDACH.
                        Case "Flachdach", "FLACHDACH"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.KALZIPDACH)
                        Case "Welleternit"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.WELLETERNIT)
                        Case "Schiefer"
                            s.GeeigneteDacheindeckungstypen.Add(Dacheindeckung.SCHIEFER)
                        Case "Tegalit"
                            s.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.TEGALIT)
                        Case "Bitumen"
                            s.GeeigneteDacheindeckungstypen.Add(PVscout.Typ.Dacheindeckung.BITUMEN)
                    End Select
                Next
                ' Column 17 equal to "A" marks the hook as a set.
                If st(17) = "A" Then
                    s.istEinSet = True
                Else
                    s.istEinSet = False
                End If

                ' Optional column 18 only distinguishes Chronos ("A") from Unbekannt; hooks get no
                ' other system value.
                If st.GetLength(0) > 18 AndAlso st(18) = "A" Then
                    s.System = Artikel.Artikel.EnumSystem.Chronos
                Else
                    s.System = Artikel.Artikel.EnumSystem.Unbekannt
                End If
                result.Add(s)

            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Lazy loader for hooks, the same pattern as for screws and rails.
    ''' </summary>
    Public Function GetDatabaseHaken() As List(Of Renvotro.Artikel.Haken)
        If _Haken Is Nothing OrElse _Haken.Count = 0 Then
            _Haken = New List(Of Renvotro.Artikel.Haken)
            Galnelio.Helper.XML.Serialisation(Of List(Of Renvotro.Artikel.Haken)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), _Haken, Galnelio.Helper.XML.enumSerialisationType.exml, True)
            SetzeLive_HerstellerID(_Haken)
            If PreiseUndVerfügbarkeitAktiv() = True Then
                SetzteVerfuegbarkeit(_Haken, True)
                SetNeuePreiseAusDb(_Haken, True)
            End If
        End If
        Return _Haken
    End Function

    ''' <summary>
    ''' Finds a hook by article number with a loop; it stops at the first match, ignores
    ''' availability and returns Nothing when none matches.
    ''' </summary>
    Public Function GetDatabaseHaken(ByVal p_Artikelnummer) As Renvotro.Artikel.Haken
        Dim Hacken As Renvotro.Artikel.Haken = Nothing
        For Each H In GetDatabaseHaken()
            If H.Artikelnummer.Equals(CStr(p_Artikelnummer)) Then
                Hacken = H
                Exit For
            End If
        Next
        Return Hacken
    End Function
#End Region

#Region "unterkonstruktion"

    ''' <summary>
    ''' Builds substructure articles from the Renvotro_Unterkonstruktion resource; only 16 fields
    ''' are required and Einheit is always STUECK.
    ''' </summary>
    Public Function ErzeugeUkArtikel() As List(Of Renvotro.Artikel.Unterkonstruktion)
        Dim result As New List(Of Renvotro.Artikel.Unterkonstruktion)
        Dim l As List(Of String)

        l = GetAlleZeileEinerResourceDatei(My.Resources.Renvotro_Unterkonstruktion)
        Dim s As Renvotro.Artikel.Unterkonstruktion
        ' Rows with fewer than 16 fields are filtered out by the query.
        For Each st In (From line In l Select arr1 = line.Split(";") Where arr1.GetLength(0) >= 16)
            s = New Renvotro.Artikel.Unterkonstruktion()
            s.Artikelnummer = st(0).Trim

            If st(1) = "A" Then
                s.ArtikelIstVerfuegbar = True
            Else
                s.ArtikelIstVerfuegbar = False
            End If
            s.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(st(2), st(3), st(4), st(5), st(6))
            s.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(st(7), st(8), st(9), st(10), st(11))
            s.BestellNummer = s.Artikelnummer
            s.Einheit = Galnelio.Typ.Unit.STUECK
            s.Hersteller = st(13)
            s.IstEigenerArtikel = False
            s.Verpackungseinheit = CDec(st(14))
            s.UpdateDatum = CDate(st(15))
            ' Optional column 16 holds the system; unlike screws, "StandardChronos" is not
            ' accepted here and gives Unbekannt.
            Select Case If(st.GetLength(0) > 16, st(16), "")
                Case "Triton"
                    s.System = Artikel.Artikel.EnumSystem.Triton
                Case "Chronos"
                    s.System = Artikel.Artikel.EnumSystem.Chronos
                Case "Standard"
                    s.System = Artikel.Artikel.EnumSystem.Standard
                Case "StandardUndChronos"
                    s.System = Artikel.Artikel.EnumSystem.StandardUndChronos
                Case Else
                    s.System = Artikel.Artikel.EnumSystem.Unbekannt
            End Select
            result.Add(s)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Lazy loader for substructure parts, the same pattern as the other article lists.
    ''' </summary>
    Public Function GetDatabaseUnterkonstruktion() As List(Of Renvotro.Artikel.Unterkonstruktion)
        If _Unterkonstruktion Is Nothing OrElse _Unterkonstruktion.Count = 0 Then
            _Unterkonstruktion = New List(Of Renvotro.Artikel.Unterkonstruktion)()
            Galnelio.Helper.XML.Serialisation(Of List(Of Renvotro.Artikel.Unterkonstruktion)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), _Unterkonstruktion, Galnelio.Helper.XML.enumSerialisationType.exml, True)
            SetzeLive_HerstellerID(_Unterkonstruktion)
            If PreiseUndVerfügbarkeitAktiv() = True Then
                SetzteVerfuegbarkeit(_Unterkonstruktion, True)
                SetNeuePreiseAusDb(_Unterkonstruktion, True)
            End If
        End If
        Return _Unterkonstruktion
    End Function

    ''' <summary>
    ''' Finds a substructure part by article number, case-sensitive and without an availability
    ''' check.
    ''' </summary>
    Public Function GetDatabaseUnterkonstruktion(ByVal p_ArtikelNummer) As Renvotro.Artikel.Unterkonstruktion
        Dim ArtikelNummer As String = CStr(p_ArtikelNummer)
        Dim Unterkonstruktion As Renvotro.Artikel.Unterkonstruktion = (From uk In GetDatabaseUnterkonstruktion() Where String.Equals(ArtikelNummer, uk.Artikelnummer)).FirstOrDefault
        Return Unterkonstruktion
    End Function

#End Region


#Region "Klemmen"

    ''' <summary>
    ''' Lazy loader for clamps, the same pattern as the other article lists.
    ''' </summary>
    Public Function GetDatabaseKlemmen() As List(Of Renvotro.Artikel.Klemme)
        If _Klemmen Is Nothing OrElse _Klemmen.Count = 0 Then
            _Klemmen = New List(Of Renvotro.Artikel.Klemme)
            Galnelio.Helper.XML.Serialisation(Of List(Of Renvotro.Artikel.Klemme)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), _Klemmen, Galnelio.Helper.XML.enumSerialisationType.exml, True)
            SetzeLive_HerstellerID(_Klemmen)
            If PreiseUndVerfügbarkeitAktiv() = True Then
                SetzteVerfuegbarkeit(_Klemmen, True)
                SetNeuePreiseAusDb(_Klemmen, True)
            End If
        End If
        Return _Klemmen

    End Function

    ''' <summary>
    ''' Finds an available clamp by article number and returns the result of Copy on it, not the
    ''' cached instance.
    ''' </summary>
    Public Function GetDatabaseKlemmen(ByVal p_ArtikelNummer) As Renvotro.Artikel.Klemme
        Dim ArtikelNummer As String = CStr(p_ArtikelNummer)
        Dim result As List(Of Renvotro.Artikel.Klemme) = GetDatabaseKlemmen()
        ' Guards the query against a Nothing list, so callers get Nothing instead of an exception.
        If result Is Nothing Then Return Nothing
        ' The loop returns on its first match, so at most one clamp is ever copied.
        For Each k In From i In result Where i.Artikelnummer = ArtikelNummer AndAlso i.ArtikelIstVerfuegbar
            Return k.Copy
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks a clamp by frame type, module thickness and clamp kind; both enum arguments are
    ''' untyped and cast with CType.
    ''' </summary>
    Public Function GetDatabaseKlemme(ByVal p_PVModulrahmen As Object, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Object) As Renvotro.Artikel.Klemme
        Dim PVModulrahmen As Galnelio.Typ.PVModulrahmen = CType(p_PVModulrahmen, Galnelio.Typ.PVModulrahmen)
        Dim KlemmenArt As Galnelio.Typ.KlemmenArt = CType(p_KlemmenArt, Galnelio.Typ.KlemmenArt)
        Dim PVModulDickeMM As Decimal = CDec(p_PVModulDicke_mm)

        Dim result As List(Of Renvotro.Artikel.Klemme) = GetDatabaseKlemmen()
        If result Is Nothing Then Return Nothing
        ' The thickness range is inclusive at both ends: a 35 mm module matches a clamp with Min
        ' 30 and Max 40, and so do 30 mm and 40 mm modules.
        Dim selRes = From i In result Where Object.Equals(i.RahmenArt, PVModulrahmen) AndAlso i.MinModulDicke_mm <= CDbl(PVModulDickeMM) AndAlso i.MaxModulDicke_mm >= CDbl(PVModulDickeMM) AndAlso Object.Equals(i.KlemmenArt, KlemmenArt)
        ' Availability is not checked here; the first match in list order wins and is returned
        ' through Copy.
        For Each k In selRes
            Return k.Copy
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds clamp articles from the Renvotro_Klemmen resource; rows need at least 24 fields and
    ''' column 24 is optional.
    ''' </summary>
    Public Function ErzeugeKlemmen() As List(Of Renvotro.Artikel.Klemme)
        Dim result As New List(Of Renvotro.Artikel.Klemme)
        Dim s As Renvotro.Artikel.Klemme

        Dim l As List(Of String)

        l = GetAlleZeileEinerResourceDatei(My.Resources.Renvotro_Klemmen)

        For Each line In l

            Dim st() As String = line.Split(";")
            ' Shorter rows are skipped without error.
            If st.GetLength(0) >= 24 Then
                s = New Renvotro.Artikel.Klemme
                s.Artikelnummer = st(0).Trim


                If st(1) = "A" Then
                    s.ArtikelIstVerfuegbar = True
                Else
                    s.ArtikelIstVerfuegbar = False
                End If
                s.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(st(2), st(3), st(4), st(5), st(6))
                s.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(st(7), st(8), st(9), st(10), st(11))
                s.BestellNummer = s.Artikelnummer
                s.Einheit = Galnelio.Typ.Unit.STUECK
                s.Hersteller = st(13)
                s.IstEigenerArtikel = False
                s.Verpackungseinheit = CDec(st(14))
                s.UpdateDatum = CDate(st(15))

                ' Column 16 gives the gap between modules in millimetres, read with CDbl and the
                ' current culture.
                s.AbstandPVModule_mm = CDbl(st(16))

                If st(17) = "A" Then
                    s.Eloxiert = True
                Else
                    s.Eloxiert = False
                End If

                ' Only "Endklemme" and "Mittelklemme" are recognised; any other text in column 18
                ' gives UNBEKANNT.
                If st(18) = "Endklemme" Then
                    s.KlemmenArt = KlemmenArt.ENDKLEMME
                ElseIf st(18) = "Mittelklemme" Then
                    s.KlemmenArt = KlemmenArt.MITTELKLEMME
                Else
                    s.KlemmenArt = KlemmenArt.UNBEKANNT
                End If

                s.MaxModulDicke_mm = CDbl(st(19))
                s.MinModulDicke_mm = CDbl(st(20))
                ' CBool expects text such as "True", "False" or a number; other text throws and
                ' ends the whole build.
                s.MitErdung = CBool(st(21))

                If st(22) = "Rahmen" Then
                    s.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN
                ElseIf st(22) = "Rahmenlos" Then
                    s.RahmenArt = PVModulrahmen.RAHMENLOS
                Else
                    s.RahmenArt = PVModulrahmen.UNBEKANNT
                End If

                If st(23) = "A" Then
                    s.ArtikelSet = True
                Else
                    s.ArtikelSet = False
                End If

                ' Column 24 is trimmed before matching, which the other files' system columns are
                ' not.
                Select Case If(st.GetLength(0) > 24, st(24).Trim, "")
                    Case "Triton"
                        s.System = Artikel.Artikel.EnumSystem.Triton
                    Case "Chronos"
                        s.System = Artikel.Artikel.EnumSystem.Chronos
                    Case "Standard"
                        s.System = Artikel.Artikel.EnumSystem.Standard
                    Case "StandardUndChronos"
                        s.System = Artikel.Artikel.EnumSystem.StandardUndChronos
                    Case Else
                        s.System = Artikel.Artikel.EnumSystem.Unbekannt
                End Select

                result.Add(s)
            End If
        Next

        Return result
    End Function

#End Region

    ''' <summary>
    ''' Writes to the console the article number of each hook whose StatikWerteTabelle is Nothing.
    ''' </summary>
    Public Sub TestHaken()
        For Each h In GetDatabaseHaken()
            If h.StatikWerteTabelle Is Nothing Then
                Console.WriteLine(h.Artikelnummer)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the number of Werte for each rail type that has a StatikWerteTabelle, then waits for
    ''' Enter.
    ''' </summary>
    Public Sub Testschienen()
        For Each st In From schienenTyp1 In GetDatabase_Schienentyp() Where schienenTyp1.StatikWerteTabelle IsNot Nothing
            Console.WriteLine(CType(st.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count)
        Next
        Console.ReadLine()
    End Sub

    ''' <summary>
    ''' Forces a fresh load of all six lists; each field is cleared just before its getter so the
    ''' getter's Nothing check triggers deserializing.
    ''' </summary>
    Public Sub ReloadDatenbanken()
        _Schrauben = Nothing
        GetDatabaseSchrauben()
        _Schienen = Nothing
        GetDatabaseSchiene()
        _Unterkonstruktion = Nothing
        GetDatabaseUnterkonstruktion()
        _Klemmen = Nothing
        GetDatabaseKlemmen()
        ' Rail types are reloaded after the rails, and their fallback to ErzeugeSchienenTypen
        ' still applies.
        _Schienentyp = Nothing
        GetDatabase_Schienentyp()
        _Haken = Nothing
        GetDatabaseHaken()
    End Sub

    ''' <summary>
    ''' liest eine Textdatei aus den Resourcen und erzeugt eine liste der Dateizeilen
    ''' </summary>
    ''' <param name="p_ResourceName">Inhalt der Textdatei aus den My.Resources</param>
    ''' <returns>System.Collection.List(Of String)</returns>
    Private Function GetAlleZeileEinerResourceDatei(ByVal p_ResourceName) As List(Of String)
        ' The argument is the resource's text content, not its name; the result holds the data
        ' lines in order.
        Dim result As New List(Of String)

        Dim ResourceName As String = p_ResourceName
        Dim line As String = String.Empty

        ' An empty resource gives an empty list, which the Erzeuge functions turn into an empty
        ' article list.
        If ResourceName.Length > 0 Then
            Dim content As String = ResourceName
            If Not String.IsNullOrEmpty(content) Then
                Dim reader As New StringReader(content)
                reader.ReadLine() 'die erste Zeile muss übersprungen werden, da dort die Spaltenüberschirften stehen

                line = reader.ReadLine()
                ' Reading stops at the first empty line as well as at the end, so any rows after a
                ' blank line are never read.
                Do Until String.IsNullOrEmpty(line)
                    result.Add(line)
                    line = reader.ReadLine()
                Loop
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Each of these five functions only casts its argument to Galnelio.Artikel.Artikel; Nothing
    ''' passes through as Nothing, and an object of an unrelated type throws InvalidCastException.
    ''' </summary>
    Public Function ConvertSchieneToMelvaToArtikel(ByVal p_Schiene) As Galnelio.Artikel.Artikel
        Return CType(p_Schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertKlemmeToMelvaToArtikel(ByVal p_Schiene) As Galnelio.Artikel.Artikel
        Return CType(p_Schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertUnterkonstruktionToMelvaToArtikel(ByVal p_Schiene) As Galnelio.Artikel.Artikel
        Return CType(p_Schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertSchraubeToMelvaToArtikel(ByVal p_Schraube) As Galnelio.Artikel.Artikel
        Return CType(p_Schraube, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertHackenToMelvaToArtikel(ByVal p_Hacken) As Galnelio.Artikel.Artikel
        Return CType(p_Hacken, Galnelio.Artikel.Artikel)
    End Function

End Module
End Namespace
