' Builds in-memory lists of Calnovia articles from semicolon-separated text stored in the
' project's resources. Each erzeuge function passes one resource to
' getAlleZeileEinerResourceDatei, which drops the header line and returns the data lines. The
' function then splits every line on ';' and copies the fields, by fixed column index, onto a new
' article object. Rows with too few fields are skipped silently, but a field that fails numeric or
' date conversion throws and ends the whole call. The leading columns up to index 15 follow one
' layout for every article kind, and hooks and clamps read further columns after that.
Imports System.IO
Imports Galnelio.Datentypen
Imports Galnelio.Typ

''' <summary>
''' Die Klasse ModCalnovia stellt die Schnittstelle zur Artikel-Datenbank der Calnovia-Produkte.
''' </summary>
Partial Friend Module ModDatenbankCalnovia

    ''' <summary>
    ''' Erzeugt eine Liste von Befestigungsmittel, die aktuell von Calnovia vertrieben werden
    ''' </summary>
    ''' <returns>Die Liste der Befestigungsmittel</returns>
    Public Function erzeugeBefestigungsmittel() As List(Of Calnovia.Artikel.Haken)
        ' A new list is built on every call and nothing is cached, so each call parses the
        ' resource again and returns new Haken objects.
        Dim _liste As List(Of Calnovia.Artikel.Haken) = New List(Of Calnovia.Artikel.Haken)
        Dim _returnValue As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_Haken)

        For Each _zeile As String In _returnValue
            Dim _zeilenSplit() As String = _zeile.Split(";"c)

            ' A hook row needs at least 47 fields, indices 0 to 46, and a shorter row is dropped
            ' without notice. A description that contains ';' produces extra fields and shifts
            ' every later column, so the row is read with misplaced values.
            If _zeilenSplit.GetLength(0) >= 47 Then
                Dim _hacken As Calnovia.Artikel.Haken = New Calnovia.Artikel.Haken

                ' Only the article number is trimmed. Every other field is used exactly as split,
                ' so an availability flag of " 1" reads as False.
                _hacken.Artikelnummer = _zeilenSplit(0).Trim
                ' Only the exact text "1" gives True. "0", an empty field or "true" all give
                ' False, and the same rule applies to the other flag columns.
                If _zeilenSplit(1) = "1" Then
                    _hacken.ArtikelIstVerfuegbar = True
                Else
                    _hacken.ArtikelIstVerfuegbar = False
                End If

                ' Columns 2 to 6 and 7 to 11 each form one ArtikelText, and the sixth constructor
                ' argument is always empty.
                _hacken.Beschreibung1 = New ArtikelText(_zeilenSplit(2), _zeilenSplit(3), _zeilenSplit(4), _zeilenSplit(5), _zeilenSplit(6), String.Empty)
                _hacken.Beschreibung2 = New ArtikelText(_zeilenSplit(7), _zeilenSplit(8), _zeilenSplit(9), _zeilenSplit(10), _zeilenSplit(11), String.Empty)
                ' The order number is not read from the file. It copies the already trimmed
                ' article number.
                _hacken.BestellNummer = _hacken.Artikelnummer
                _hacken.Einheit = Galnelio.Typ.Unit.STUECK
                _hacken.Hersteller = _zeilenSplit(13)
                _hacken.IstEigenerArtikel = False

                ' CDec, CDbl and CDate parse with the current thread culture. For example, "2,5"
                ' gives 2.5 under a German culture but 25 under an English one, where the comma is
                ' a thousands separator. An empty or non-numeric field throws InvalidCastException
                ' and discards the whole list.
                _hacken.Verpackungseinheit = CDec(_zeilenSplit(14))
                _hacken.UpdateDatum = CDate(_zeilenSplit(15))

                If _zeilenSplit(16) = "1" Then
                    _hacken.istEinSet = True
                Else
                    _hacken.istEinSet = False
                End If
                _hacken.ZulaessigesGewicht_kg = CDbl(_zeilenSplit(17))
                _hacken.MaximaleNeigung_Grad = CDbl(_zeilenSplit(18))
                ' The rack system type is not taken from the file. Every hook gets UNBEKANNT.
                _hacken.GestellsystemArt = GestellsystemArt.UNBEKANNT
                _hacken.Hakenbreite_mm = CDbl(_zeilenSplit(20))
                _hacken.Dicke_t_mm = CDbl(_zeilenSplit(21))
                _hacken.Schenkel1_mm = CDbl(_zeilenSplit(22))
                _hacken.Schenkel2Min_mm = CDbl(_zeilenSplit(23))
                _hacken.Schenkel2Max_mm = CDbl(_zeilenSplit(24))
                _hacken.Schenkel3_mm = CDbl(_zeilenSplit(25))
                _hacken.Schenkel4Min_mm = CDbl(_zeilenSplit(26))
                _hacken.Schenkel4Max_mm = CDbl(_zeilenSplit(27))
                _hacken.Fussplatte_mm = CDbl(_zeilenSplit(28))
                _hacken.E1_mm = CDbl(_zeilenSplit(29))
                _hacken.E2_mm = CDbl(_zeilenSplit(30))
                ' CInt rounds to the nearest even integer on ties, so "2.5" becomes 2 and "3.5"
                ' becomes 4, while a non-numeric value throws.
                _hacken.Schraubenanzahl_stueck = CInt(_zeilenSplit(31))
                _hacken.Neigung_grad = CDbl(_zeilenSplit(32))
                If _zeilenSplit(33) = "1" Then
                    _hacken.FussplatteGeschw = True
                Else
                    _hacken.FussplatteGeschw = False
                End If
                _hacken.Lloch_mm = CDbl(_zeilenSplit(34))
                _hacken.ElochAussen_mm = CDbl(_zeilenSplit(35))
                _hacken.Schnitt1EInnen_mm = CDbl(_zeilenSplit(36))
                _hacken.Schnitt1EAussen_mm = CDbl(_zeilenSplit(37))
                ' Column 38 is parsed as a number: 1 selects Rapid, 2 selects KlickTop, and any
                ' other number, such as 0 or 3, selects Standard. Text that is not numeric throws
                ' before any comparison.
                If CDbl(_zeilenSplit(38)) = 1 Then
                    _hacken.KlickTopVariante = Calnovia.Artikel.Haken.Variante.Rapid
                ElseIf CDbl(_zeilenSplit(38)) = 2 Then
                    _hacken.KlickTopVariante = Calnovia.Artikel.Haken.Variante.KlickTop
                Else
                    _hacken.KlickTopVariante = Calnovia.Artikel.Haken.Variante.Standard
                End If

                _hacken.KlickTopArtikelnummer = _zeilenSplit(39)
                _hacken.Trapzeblechhalter_a_mm = CDbl(_zeilenSplit(40))
                _hacken.Trapzeblechhalter_b_mm = CDbl(_zeilenSplit(41))
                _hacken.Trapzeblechhalter_c_mm = CDbl(_zeilenSplit(42))
                _hacken.Trapzeblechhalter_d_mm = CDbl(_zeilenSplit(43))
                _hacken.Wellenraster_cm = CDbl(_zeilenSplit(44))
                _hacken.SchraubenDurchmesser_mm = CDec(_zeilenSplit(45))
                _hacken.SchraubenLaenge_mm = CDec(_zeilenSplit(46))

                ' Writes one line to the console for every accepted hook, using the ArtikelText's
                ' string form.
                Console.WriteLine(_hacken.Beschreibung1)
                _liste.Add(_hacken)
            End If
        Next

        Return _liste
    End Function

    ''' <summary>
    ''' Erzeugt eine Liste von Unterkonstruktionsartikel, die aktuell von Calnovia vertrieben werden
    ''' </summary>
    ''' <returns>Die Liste der Unterkonstruktionsartikel</returns>
    Public Function erzeugeUkArtikel() As List(Of Calnovia.Artikel.Unterkonstruktion)
        ' Same parsing pattern as the hooks, but only the 16 common columns are read.
        Dim _liste As List(Of Calnovia.Artikel.Unterkonstruktion) = New List(Of Calnovia.Artikel.Unterkonstruktion)
        Dim _returnValue As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_Unterkonstruktion)
        ' Declared outside the loop but replaced with New for every row, so each list entry is a
        ' separate object.
        Dim _uka As Calnovia.Artikel.Unterkonstruktion = Nothing

        For Each _zeile As String In _returnValue
            Dim _zeilenSplit() As String = _zeile.Split(";"c)

            ' At least 16 fields, indices 0 to 15, are needed. Longer rows are accepted and their
            ' extra columns are ignored.
            If _zeilenSplit.GetLength(0) >= 16 Then
                _uka = New Calnovia.Artikel.Unterkonstruktion()

                _uka.Artikelnummer = _zeilenSplit(0).Trim
                If _zeilenSplit(1) = "1" Then
                    _uka.ArtikelIstVerfuegbar = True
                Else
                    _uka.ArtikelIstVerfuegbar = False
                End If

                _uka.Beschreibung1 = New ArtikelText(_zeilenSplit(2), _zeilenSplit(3), _zeilenSplit(4), _zeilenSplit(5), _zeilenSplit(6), String.Empty)
                _uka.Beschreibung2 = New ArtikelText(_zeilenSplit(7), _zeilenSplit(8), _zeilenSplit(9), _zeilenSplit(10), _zeilenSplit(11), String.Empty)

                _uka.BestellNummer = _uka.Artikelnummer
                _uka.Einheit = Galnelio.Typ.Unit.STUECK
                _uka.Hersteller = _zeilenSplit(13)
                _uka.IstEigenerArtikel = False

                _uka.Verpackungseinheit = CDec(_zeilenSplit(14))
                _uka.UpdateDatum = CDate(_zeilenSplit(15))
                _liste.Add(_uka)
            End If
        Next

        Return _liste
    End Function

    ''' <summary>
    ''' Erzeugt eine Liste mit Klemmen
    ''' für die Module, die aktuell von Calnovia vertrieben werden
    ''' </summary>
    ''' <returns>Die Liste der Klemmen</returns>
    Public Function erzeugeKlemmen() As List(Of Calnovia.Artikel.Klemme)
        ' Clamp rows carry the common columns plus clamp-specific columns from index 16 to 24.
        Dim _liste As List(Of Calnovia.Artikel.Klemme) = New List(Of Calnovia.Artikel.Klemme)
        Dim _returnValue As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_Klemmen)

        For Each _zeile As String In _returnValue
            Dim _zeilenSplit() As String = _zeile.Split(";"c)
            ' A clamp row with fewer than 25 fields is skipped.
            If _zeilenSplit.GetLength(0) >= 25 Then
                Dim _klemme As Calnovia.Artikel.Klemme = New Calnovia.Artikel.Klemme
                _klemme.Artikelnummer = _zeilenSplit(0).Trim
                If _zeilenSplit(1) = "1" Then
                    _klemme.ArtikelIstVerfuegbar = True
                Else
                    _klemme.ArtikelIstVerfuegbar = False
                End If

                _klemme.Beschreibung1 = New ArtikelText(_zeilenSplit(2), _zeilenSplit(3), _zeilenSplit(4), _zeilenSplit(5), _zeilenSplit(6), String.Empty)
                _klemme.Beschreibung2 = New ArtikelText(_zeilenSplit(7), _zeilenSplit(8), _zeilenSplit(9), _zeilenSplit(10), _zeilenSplit(11), String.Empty)
                _klemme.BestellNummer = _klemme.Artikelnummer
                _klemme.Einheit = Galnelio.Typ.Unit.STUECK
                _klemme.Hersteller = _zeilenSplit(13)
                _klemme.IstEigenerArtikel = False
                _klemme.Verpackungseinheit = CDec(_zeilenSplit(14))
                _klemme.UpdateDatum = CDate(_zeilenSplit(15))
                ' Column 16 is read as a Decimal, so it follows the same culture-dependent parsing
                ' as the other numeric columns.
                _klemme.AbstandPVModule_mm = CDec(_zeilenSplit(16))


                If _zeilenSplit(17) = "1" Then
                    _klemme.Eloxiert = True
                Else
                    _klemme.Eloxiert = False
                End If

                ' The clamp kind is chosen by comparing the untrimmed text. "Endklemme" and
                ' "Mittelklemme" are recognised, and any other value, including one with trailing
                ' spaces, becomes UNBEKANNT.
                If _zeilenSplit(18) = "Endklemme" Then
                    _klemme.KlemmenArt = KlemmenArt.ENDKLEMME
                ElseIf _zeilenSplit(18) = "Mittelklemme" Then
                    _klemme.KlemmenArt = KlemmenArt.MITTELKLEMME
                Else
                    _klemme.KlemmenArt = KlemmenArt.UNBEKANNT
                End If
                _klemme.MaxModulDicke_mm = CDec(_zeilenSplit(19))
                _klemme.MinModulDicke_mm = CDec(_zeilenSplit(20))
                If _zeilenSplit(21) = "1" Then
                    _klemme.MitErdung = True
                Else
                    _klemme.MitErdung = False
                End If

                ' "rahmen" maps to RAHMEN and "ohneRahmen" maps to RAHMENLOS. Anything else
                ' becomes UNBEKANNT.
                If _zeilenSplit(22) = "rahmen" Then
                    _klemme.RahmenArt = PVModulrahmen.RAHMEN
                ElseIf _zeilenSplit(22) = "ohneRahmen" Then
                    _klemme.RahmenArt = PVModulrahmen.RAHMENLOS
                Else
                    _klemme.RahmenArt = PVModulrahmen.UNBEKANNT
                End If

                _klemme.ModulUeberlapung_mm = CDec(_zeilenSplit(23))

                ' Column 24 must equal one of six fixed texts. Note that "Aluminium Profi B" maps
                ' to ALUMINIUM and "Aluminium Grid" maps to ALUGRID.
                If _zeilenSplit(24) = "Rapid" Then
                    _klemme.KlemmSystem = Calnovia.Typ.Klemmsystem.RAPID
                ElseIf _zeilenSplit(24) = "Laminat Profi B" Then
                    _klemme.KlemmSystem = Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B
                ElseIf _zeilenSplit(24) = "Laminat Eco" Then
                    _klemme.KlemmSystem = Calnovia.Typ.Klemmsystem.LAMINAT_ECO
                ElseIf _zeilenSplit(24) = "Aluminium Profi B" Then
                    _klemme.KlemmSystem = Calnovia.Typ.Klemmsystem.ALUMINIUM
                ElseIf _zeilenSplit(24) = "Aluminium Grid" Then
                    _klemme.KlemmSystem = Calnovia.Typ.Klemmsystem.ALUGRID
                ElseIf _zeilenSplit(24) = "Krallenklemme" Then
                    _klemme.KlemmSystem = Calnovia.Typ.Klemmsystem.KRALLE
                Else
                    ' An unrecognised clamp system is assigned Nothing rather than one of the
                    ' named values.
                    _klemme.KlemmSystem = Nothing
                End If

                _liste.Add(_klemme)
            End If

        Next

        Return _liste
    End Function

    ''' <summary>
    ''' Erzeugt eine Liste von Artikeln, die aktuell von Calnovia vertrieben werden.
    ''' </summary>
    ''' <returns>Die Liste der Artikel.</returns>
    Public Function erzeugeArtikelArtikel() As List(Of Calnovia.Artikel.Artikel)
        ' General articles use only the common 16-column layout, with nothing type-specific.
        Dim _liste As List(Of Calnovia.Artikel.Artikel) = New List(Of Calnovia.Artikel.Artikel)
        Dim _returnValue As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_Artikel)
        Dim _artikel As Calnovia.Artikel.Artikel

        For Each _zeile As String In _returnValue
            Dim _zeilenSplit() As String = _zeile.Split(";"c)

            ' Rows with fewer than 16 fields are skipped.
            If _zeilenSplit.GetLength(0) >= 16 Then
                _artikel = New Calnovia.Artikel.Artikel()

                _artikel.Artikelnummer = _zeilenSplit(0).Trim
                If _zeilenSplit(1) = "1" Then
                    _artikel.ArtikelIstVerfuegbar = True
                Else
                    _artikel.ArtikelIstVerfuegbar = False
                End If

                _artikel.Beschreibung1 = New ArtikelText(_zeilenSplit(2), _zeilenSplit(3), _zeilenSplit(4), _zeilenSplit(5), _zeilenSplit(6), String.Empty)
                _artikel.Beschreibung2 = New ArtikelText(_zeilenSplit(7), _zeilenSplit(8), _zeilenSplit(9), _zeilenSplit(10), _zeilenSplit(11), String.Empty)

                _artikel.BestellNummer = _artikel.Artikelnummer
                _artikel.Einheit = Galnelio.Typ.Unit.STUECK
                _artikel.Hersteller = _zeilenSplit(13)
                _artikel.IstEigenerArtikel = False

                _artikel.Verpackungseinheit = CDec(_zeilenSplit(14))
                _artikel.UpdateDatum = CDate(_zeilenSplit(15))
                _liste.Add(_artikel)
            End If

        Next

        Return _liste
    End Function

    ''' <summary>
    ''' Erzeugt eine Liste von DK-Artikeln, die aktuell von Calnovia vertrieben werden.
    ''' </summary>
    ''' <returns>Die Liste der Artikel.</returns>
    Public Function erzeugeDKArtikel() As List(Of Calnovia.Artikel.DKArtikel)
        Dim _liste As List(Of Calnovia.Artikel.DKArtikel) = New List(Of Calnovia.Artikel.DKArtikel)
        ' DK articles are read from their own resource, using the common column layout.
        Dim _returnValue As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_DKArtikel)
        Dim _artikel As Calnovia.Artikel.DKArtikel

        For Each _zeile As String In _returnValue
            Dim _zeilenSplit() As String = _zeile.Split(";"c)

            ' Requires 17 fields although only indices 0 to 15 are read, so a DK row with exactly
            ' 16 fields is dropped.
            If _zeilenSplit.GetLength(0) >= 17 Then
                _artikel = New Calnovia.Artikel.DKArtikel

                _artikel.Artikelnummer = _zeilenSplit(0).Trim
                If _zeilenSplit(1) = "1" Then
                    _artikel.ArtikelIstVerfuegbar = True
                Else
                    _artikel.ArtikelIstVerfuegbar = False
                End If

                _artikel.Beschreibung1 = New ArtikelText(_zeilenSplit(2), _zeilenSplit(3), _zeilenSplit(4), _zeilenSplit(5), _zeilenSplit(6), String.Empty)
                _artikel.Beschreibung2 = New ArtikelText(_zeilenSplit(7), _zeilenSplit(8), _zeilenSplit(9), _zeilenSplit(10), _zeilenSplit(11), String.Empty)

                _artikel.BestellNummer = _artikel.Artikelnummer
                _artikel.Einheit = Galnelio.Typ.Unit.STUECK
                _artikel.Hersteller = _zeilenSplit(13)
                _artikel.IstEigenerArtikel = False

                _artikel.Verpackungseinheit = CDec(_zeilenSplit(14))
                _artikel.UpdateDatum = CDate(_zeilenSplit(15))
                ' The culture is not read from the file. Every DK article gets the fixed text
                ' "de-DE".
                _artikel.CultureInfo = "de-DE"
                _liste.Add(_artikel)
            End If

        Next

        Return _liste
    End Function

    ''' <summary>
    ''' Erzeugt eine Liste von Stützen-Artikeln, die aktuell von Calnovia vertrieben werden.
    ''' </summary>
    ''' <returns>Die Liste der Artikel.</returns>
    Public Function erzeugeStuetzeArtikel() As List(Of Calnovia.Artikel.Stuetze)
        ' Support articles use the common 16-column layout, parsed the same way as general
        ' articles.
        Dim _liste As List(Of Calnovia.Artikel.Stuetze) = New List(Of Calnovia.Artikel.Stuetze)
        Dim _returnValue As List(Of String) = getAlleZeileEinerResourceDatei(My.Resources.Calnovia_Stuetze)
        Dim _artikel As Calnovia.Artikel.Stuetze

        For Each _zeile As String In _returnValue
            Dim _zeilenSplit() As String = _zeile.Split(";"c)

            ' Rows with fewer than 16 fields are skipped.
            If _zeilenSplit.GetLength(0) >= 16 Then
                _artikel = New Calnovia.Artikel.Stuetze()

                _artikel.Artikelnummer = _zeilenSplit(0).Trim
                If _zeilenSplit(1) = "1" Then
                    _artikel.ArtikelIstVerfuegbar = True
                Else
                    _artikel.ArtikelIstVerfuegbar = False
                End If

                _artikel.Beschreibung1 = New ArtikelText(_zeilenSplit(2), _zeilenSplit(3), _zeilenSplit(4), _zeilenSplit(5), _zeilenSplit(6), String.Empty)
                _artikel.Beschreibung2 = New ArtikelText(_zeilenSplit(7), _zeilenSplit(8), _zeilenSplit(9), _zeilenSplit(10), _zeilenSplit(11), String.Empty)

                _artikel.BestellNummer = _artikel.Artikelnummer
                _artikel.Einheit = Galnelio.Typ.Unit.STUECK
                _artikel.Hersteller = _zeilenSplit(13)
                _artikel.IstEigenerArtikel = False

                _artikel.Verpackungseinheit = CDec(_zeilenSplit(14))
                _artikel.UpdateDatum = CDate(_zeilenSplit(15))
                _liste.Add(_artikel)
            End If
        Next

        Return _liste
    End Function

    Public Sub ArtikelKontrollieren()
    End Sub

    ''' <summary>
    ''' Turns a resource value into its data lines. The first line is treated as a header and
    ''' discarded, and reading stops at the first empty line.
    ''' </summary>
    Private Function getAlleZeileEinerResourceDatei(ByVal p_ResourceName As Object) As List(Of String)
        Dim _liste As List(Of String) = New List(Of String)
        Dim _ResourceManager As System.Resources.ResourceManager = My.Resources.ResourceManager

        ' The resource is expected to be text, and CStr converts the passed object to a String
        ' before any lines are read.
        Dim _Resource As String = CStr(p_ResourceName)

        If _Resource.Length > 0 Then
            Dim _eineLeitung As String
            Dim _resourceFull As String = _Resource

            If Not String.IsNullOrEmpty(_resourceFull) Then
                ' StringReader.ReadLine accepts "\r\n", "\n" or "\r" as line ends, so the
                ' resource's line-ending style does not matter.
                Dim _sr As StringReader = New StringReader(_resourceFull)
                ' The first ReadLine result is overwritten at once, which discards the header row
                ' so it is never parsed as an article.
                _eineLeitung = _sr.ReadLine()
                _eineLeitung = _sr.ReadLine()

                ' The loop ends at the end of the text or at the first empty line. For example,
                ' "H\nA\n\nB" yields only "A", and a single trailing newline loses nothing.
                While Not String.IsNullOrEmpty(_eineLeitung)
                    _liste.Add(_eineLeitung)
                    _eineLeitung = _sr.ReadLine()
                End While
            End If
        End If


        ' Returns an empty list when the resource holds only a header or is empty, so the callers
        ' then return empty lists too.
        Return _liste
    End Function

    ''' <summary>
    ''' Konvertiert ein Calnovia Schiene Objekt in ein Galnelio Artikel
    ''' </summary>
    ''' <returns>Galnelio Artikel</returns>
    Public Function ConvertCalnoviaSchieneToMelvaToArtikel(ByVal p_schiene As Object) As Galnelio.Artikel.Artikel
        ' This is a plain cast with no conversion. An object that is not a
        ' Galnelio.Artikel.Artikel throws InvalidCastException, and Nothing is returned as
        ' Nothing.
        Return CType(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    ''' <summary>
    ''' Like ConvertCalnoviaSchieneToMelvaToArtikel, each of the following returns its argument cast
    ''' unchanged to Galnelio.Artikel.Artikel. The parameter name and the function name do not
    ''' restrict which object is accepted.
    ''' </summary>
    Public Function ConvertCalnoviaKlemmeToMelvaToArtikel(ByVal p_schiene As Object) As Galnelio.Artikel.Artikel
        Return CType(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertCalnoviaUnterkonstruktionToMelvaToArtikel(ByVal p_schiene As Object) As Galnelio.Artikel.Artikel
        Return CType(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertCalnoviaStuetzeToMelvaToArtikel(ByVal p_Stuetze As Object) As Galnelio.Artikel.Artikel
        Return CType(p_Stuetze, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertCalnoviaHackenToMelvaToArtikel(ByVal p_hacken As Object) As Galnelio.Artikel.Artikel
        Return CType(p_hacken, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertCalnoviaSchraubeToMelvaToArtikel(ByVal p_obj As Object) As Galnelio.Artikel.Artikel
        Return CType(p_obj, Galnelio.Artikel.Artikel)
    End Function

End Module
