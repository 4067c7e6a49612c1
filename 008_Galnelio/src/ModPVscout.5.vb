' Imports module records from a delimited text file the user picks, turns them into
' Galnelio.Artikel.PVModul objects and saves the accepted ones as XML. Each non-empty data line is
' split into fields and checked for required, positive and consistent values. It then passes a
' selection filter, and its remaining fields are mapped, with missing dimensions, currents and
' temperature coefficients derived from other fields where possible. Failed checks set a per-row
' flag and add messages to a shared list, and flagged rows are counted instead of imported. After
' reading, the list is serialized twice, a summary is shown, and if any row failed the messages go
' to a log file beside the source.
Partial Public Module ModPVscout

#Region "Importfunktionen"

    ''' <summary>
    ''' Takes no parameters and returns nothing, so its only results are the serialized XML files,
    ''' the message box and the optional log file. All working state is local and rebuilt on every
    ''' call.
    ''' </summary>
    Private Sub ImportPVModulDatenbankPVForumDB()

        Dim ofd As OpenFileDialog
        ' Incremented for every non-empty data line before the selection filter runs, so rows that
        ' are filtered out still count and index can exceed fehlerAnzahl plus the imported count.
        Dim index As Integer ' Anzahl gelesener Datensätze
        ' Incremented in exactly one of two exclusive branches per row (before mapping or after
        ' it), so each row adds at most one to this total even when it produces several messages.
        Dim fehlerAnzahl As Integer
        Dim sr As IO.StreamReader
        Dim fi As IO.FileInfo
        Dim str As String
        ' One entry per failed check; a single row can add several entries, and some failure paths
        ' set the flag without adding any.
        Dim meldungen As List(Of String)
        Dim pvmoduleImport As List(Of Galnelio.Artikel.PVModul)
        Dim fehlerhaft As Boolean
        Dim words() As String
        Dim pvmodule As Galnelio.Artikel.PVModul
        Dim i As Integer
        Dim benutzerArtikelnummerGefunden As Boolean
        Dim myObject As Object
        Dim technologie As String
        Dim tkSpannung As Decimal
        Dim sw As IO.StreamWriter
        Dim currentLine As String
        ' Snapshot of the message count at the start of a row, so that messages from a row dropped
        ' by the selection filter can be removed again.
        Dim meldungenVorher As Integer

        ofd = New OpenFileDialog
        ofd.Filter = "<289880>"
        ofd.Title = "<290604>"
        ' When the dialog is cancelled nothing is read, serialized, shown or logged.
        If ofd.ShowDialog() = DialogResult.OK Then
            ' Uses the system default ANSI code page unless a byte order mark says otherwise. The
            ' reader is created before the Try, so the Finally only ever closes a reader that
            ' exists.
            sr = New IO.StreamReader(ofd.FileName, System.Text.Encoding.Default, True)
            Try
            pvmoduleImport = New List(Of Galnelio.Artikel.PVModul)

            ' Kopfzeile überspringen
            str = sr.ReadLine()
            ' This second read loads the first data line. Every path through the loop body must
            ' read the next line before looping again: the blank-line skip, the filter skip and
            ' the normal end of the body. A file holding only the header leaves str as Nothing, so
            ' the loop never runs and an empty list is still serialized.
            str = sr.ReadLine()

            meldungen = New List(Of String)
            index = 0
            fehlerAnzahl = 0

            ' Importschleife - läuft bis Ende der Datei
            Do While str IsNot Nothing
                ' Blank lines are skipped before index is incremented, so they do not appear in
                ' any count.
                If str = "" Then
                    str = sr.ReadLine()
                    Continue Do
                End If

                fehlerhaft = False
                meldungenVorher = meldungen.Count
                ' The row's field count is not checked. Indices up to 53 are read for every row,
                ' and index 207 for rows that reach the mapping. A shorter row raises an exception
                ' that ends the whole import after the Finally closes the reader, so nothing is
                ' serialized.
                words = Split(str, "<2480>")
                For i = 0 To words.Length - 1
                    ' Removes one fixed substring from every field before any field is compared or
                    ' converted.
                    words(i) = words(i).Replace("<291520>", "")
                Next

                pvmodule = New Galnelio.Artikel.PVModul()
                index += 1

                ' The article number is a fixed prefix joined to column 0, so rows with the same
                ' column 0 value get the same article number.
                pvmodule.Artikelnummer = "<291526>" & words(0)
                pvmodule.Herstellername = words(1)
                ' Column 2 is passed for the first five constructor arguments and an empty string
                ' for the sixth.
                pvmodule.ArtikelText = New Galnelio.Datentypen.ArtikelText(words(2), words(2), words(2), words(2), words(2), String.Empty)

                ' Anschluss
                If String.IsNullOrEmpty(words(5)) Then
                    ' kein Anschluss angegeben
                ElseIf words(5) = "<291554>" Or words(5) = "<291566>" Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.KLEMME
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291596>".Replace("<1120>", "").ToUpper() Or words(5).Replace("<1120>", "").ToUpper() = "<291614>".Replace("<1120>", "").ToUpper() Or words(5).Replace("<1120>", "").ToUpper() = "<291640>".Replace("<1120>", "").ToUpper() Or words(5).Replace("<1120>", "").ToUpper() = "<291666>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291686>".Replace("<1120>", "").ToUpper() Or words(5).Replace("<1120>", "").ToUpper() = "<291708>".Replace("<1120>", "").ToUpper() Or words(5).Replace("<1120>", "").ToUpper() = "<291732>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.TYCO
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291760>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.H_PLUS_S
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291760>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.H_PLUS_S
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291782>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC3
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291806>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC4
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291830>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.LUMBERG
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291848>".Replace("<1120>", "").ToUpper() Or words(5).Replace("<1120>", "").ToUpper() = "<291866>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.YUKITA
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291882>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.YUKITA
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291902>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC4
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291920>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC4
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291934>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.SUNCLIX
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291950>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC3
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<291982>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC4
                ElseIf words(5).Replace("<1120>", "").ToUpper() = "<292014>".Replace("<1120>", "").ToUpper() Then
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.MC4
                Else
                    ' Any non-empty value that matches none of the literals above ends up here.
                    pvmodule.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT
                End If

                ' Pflichtfelder prüfen
                If words(6) = String.Empty OrElse words(6) = "" OrElse TextZuDecimal(words(6), Decimal.Zero) <= 0 Then
                    ' Each failed check sets the flag and adds one message made of manufacturer,
                    ' article text, Typ and a suffix specific to the check. No check stops the
                    ' others, so one row can collect several messages.
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292066>")
                End If

                ' Tolerance columns only have to be non-empty; zero or negative values pass this
                ' check.
                If words(8) = String.Empty OrElse words(8) = "" Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292168>")
                End If

                If words(9) = String.Empty OrElse words(9) = "" Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292266>")
                End If

                If words(11) = String.Empty OrElse words(11) = "" OrElse TextZuDecimal(words(11), Decimal.Zero) <= 0 Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292366>")
                End If

                If words(12) = String.Empty OrElse words(12) = "" OrElse TextZuDecimal(words(12), Decimal.Zero) <= 0 Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292466>")
                End If

                ' The column index here is the constant c_AnzahlDatenbanken, which is later
                ' assigned to Strom; like the other columns it must be positive.
                If words(c_AnzahlDatenbanken) = String.Empty OrElse words(c_AnzahlDatenbanken) = "" OrElse TextZuDecimal(words(c_AnzahlDatenbanken), Decimal.Zero) <= 0 Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292564>")
                End If

                ' Weight is required only once: either column 22 or column 53 must be positive.
                ' This matches the fallback used in the weight mapping further down.
                If (words(22) = String.Empty OrElse words(22) = "" OrElse TextZuDecimal(words(22), Decimal.Zero) <= 0) AndAlso (words(53) = String.Empty OrElse words(53) = "" OrElse TextZuDecimal(words(53), Decimal.Zero) <= 0) Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292664>")
                End If

                If words(23) = String.Empty OrElse words(23) = "" OrElse TextZuDecimal(words(23), Decimal.Zero) <= 0 Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292790>")
                End If

                If words(24) = String.Empty OrElse words(24) = "" OrElse TextZuDecimal(words(24), Decimal.Zero) <= 0 Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292890>")
                End If

                ' Column 23 later becomes StromImMpp and column 24 KurzSchlussStrom, so the MPP
                ' current must be strictly below the short-circuit current. For example 8.5 and
                ' 9.0 pass, while 9.0 and 9.0 fail.
                If TextZuDecimal(words(23), Decimal.Zero) >= TextZuDecimal(words(24), Decimal.Zero) Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<292988>")
                End If

                ' Column 11 becomes Spannung and column 12 LeerlaufSpannung, so the operating
                ' voltage must be strictly below the open-circuit voltage. For example 30.5 and
                ' 37.8 pass.
                If TextZuDecimal(words(11), Decimal.Zero) >= TextZuDecimal(words(12), Decimal.Zero) Then
                    fehlerhaft = True
                    meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<293128>")
                End If

                pvmodule.Erstellungsdatum = Now
                ' Uses the raw column 1 text, not the Herstellername already stored on the object.
                pvmodule.Hersteller = HerstellerErmitteln(words(1))
                pvmodule.Einheit = Galnelio.Typ.Unit.STUECK
                pvmodule.Bemerkung = words(30)

                ' Nur gewünschte Module übernehmen
                If words(26) <> "<15554>" Then
                    ' The filter applies only when column 26 differs from the marker literal; the
                    ' same marker later sets Favorit, so favourite rows always pass. Any other row
                    ' is kept only if its upper-cased manufacturer name contains one of seven
                    ' literals, or if the user article number lookup returns a value equal to Typ.
                    benutzerArtikelnummerGefunden = False
                    ' The lookup result is typed Object and is compared with Typ by late binding.
                    ' CStr turns Nothing into Nothing, which IsNullOrEmpty treats as no hit.
                    myObject = BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(pvmodule.Typ, "")
                    If Not String.IsNullOrEmpty(CStr(myObject)) Then
                        If myObject = pvmodule.Typ Then
                            benutzerArtikelnummerGefunden = True
                        End If
                    End If

                    If pvmodule.Herstellername.ToUpper().IndexOf("<293244>") = -1 AndAlso
                       pvmodule.Herstellername.ToUpper().IndexOf("<293252>") = -1 AndAlso
                       pvmodule.Herstellername.ToUpper().IndexOf("<293262>") = -1 AndAlso
                       pvmodule.Herstellername.ToUpper().IndexOf("<293284>") = -1 AndAlso
                       pvmodule.Herstellername.ToUpper().IndexOf("<293302>") = -1 AndAlso
                       pvmodule.Herstellername.ToUpper().IndexOf("<293314>") = -1 AndAlso
                       pvmodule.Herstellername.ToUpper().IndexOf("<293328>") = -1 AndAlso
                       Not benutzerArtikelnummerGefunden Then
                        ' The next line must be read before Continue Do, or the loop would process
                        ' the same row forever. Messages of the skipped row are removed again.
                        meldungen.RemoveRange(meldungenVorher, meldungen.Count - meldungenVorher)
                        str = sr.ReadLine()
                        Continue Do
                    End If
                End If

                ' Rows flagged during validation are counted here and skip the whole mapping
                ' stage; their messages stay in the log.
                If fehlerhaft Then
                    fehlerAnzahl += 1
                Else

                    ' Rahmen
                    If words(3) = "<293344>" Then
                        ' An empty field or one specific literal gives UNBEKANNT, and any other
                        ' unmatched non-empty value is taken to mean the module has a frame.
                        pvmodule.RahmenTyp = Galnelio.Typ.PVModulrahmen.RAHMENLOS
                    ElseIf words(3) = "<293356>" Then
                        pvmodule.RahmenTyp = Galnelio.Typ.PVModulrahmen.GARLEREN
                    ElseIf words(3) = String.Empty OrElse words(3) = "<293386>" Then
                        pvmodule.RahmenTyp = Galnelio.Typ.PVModulrahmen.UNBEKANNT
                    Else
                        pvmodule.RahmenTyp = Galnelio.Typ.PVModulrahmen.RAHMEN
                    End If

                    ' Technologie
                    Select Case words(4)
                        ' Exact, case-sensitive matches on column 4. The same literals are matched
                        ' again below to choose the module material.
                        Case "<293402>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.POLYKRISTALLIEN
                        Case "<293414>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.MONOKRISTALLIEN
                        Case "<293426>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.CDTE
                        Case "<293438>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.TANDEM
                        Case "<293462>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.ASISINGL
                        Case "<293488>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.BIFACIALMONO
                        Case "<293518>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.CDTECDS
                        Case "<293538>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.CIGS
                        Case "<293550>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.CIS
                        Case "<293560>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.CSG
                        Case "<293570>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.EFG
                        Case "<293580>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.HIT
                        Case "<293590>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.LGBC
                        Case "<293602>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.MIS
                        Case "<293612>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.MONOPOLY
                        Case "<293634>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.PLUTOMONO
                        Case "<293658>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.PLUTOPOLY
                        Case "<293682>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.RIBBON
                        Case "<293698>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.UMGPOLY
                        Case "<293718>"
                            pvmodule.Technologie = Galnelio.Typ.Zellen.TRIJ
                        Case Else
                            ' unbekannte Technologie als Text festhalten
                            pvmodule.Technologie = Nothing
                            ' Technologie is cleared, and the text is trimmed, has a substring
                            ' replaced and is upper-cased before it goes into Merkmale. Values
                            ' that differ only in case or surrounding whitespace therefore give
                            ' the same feature string.
                            technologie = words(4)
                            technologie = technologie.Trim()
                            technologie = technologie.Replace("<1120>", "<356>")
                            technologie = technologie.ToUpper()
                            pvmodule.Merkmale.Add(technologie)
                    End Select

                    pvmodule.Leistung = TextZuDecimal(words(6), Decimal.Zero)
                    pvmodule.ToleranzMinus = TextZuDecimal(words(8), Decimal.Zero)
                    pvmodule.ToleranzPlus = TextZuDecimal(words(9), Decimal.Zero)
                    ' Column 10 had no validation above, so NOCT takes whatever TextZuDecimal
                    ' returns for it.
                    pvmodule.NOCT = TextZuDecimal(words(10), Decimal.Zero)

                    ' Modulmaterial
                    Select Case words(4)
                        ' These six literals are the ones mapped above to the two crystalline
                        ' types, the two PLUTO types, MONOPOLY and BIFACIALMONO, and all six mean
                        ' silicon. Technologies without their own branch here, such as TANDEM or
                        ' HIT, get UNBEKANNT.
                        Case "<293402>", "<293414>", "<293658>", "<293634>", "<293612>", "<293488>"
                            pvmodule.Modulmaterial = Nothing
                            pvmodule.Modulmaterial = Galnelio.Typ.Zellenmaterial.SILIZIUM
                        Case "<293426>"
                            pvmodule.Modulmaterial = Nothing
                            pvmodule.Modulmaterial = Galnelio.Typ.Zellenmaterial.CDTE
                        Case "<293518>"
                            pvmodule.Modulmaterial = Nothing
                            pvmodule.Modulmaterial = Galnelio.Typ.Zellenmaterial.CDTECDS
                        Case "<293550>"
                            pvmodule.Modulmaterial = Nothing
                            pvmodule.Modulmaterial = Galnelio.Typ.Zellenmaterial.CIS
                        Case "<293538>"
                            pvmodule.Modulmaterial = Nothing
                            pvmodule.Modulmaterial = Galnelio.Typ.Zellenmaterial.CIGS
                        Case Else
                            pvmodule.Modulmaterial = Nothing
                            pvmodule.Modulmaterial = Galnelio.Typ.Zellenmaterial.UNBEKANNT
                    End Select

                    ' Column 7 is read as a fraction and stored as a percentage; for example a
                    ' field of 0.185 gives 18.5.
                    pvmodule.Wirkungsgrad = TextZuDecimal(words(7), Decimal.Zero) * 100

                    ' Elektrische Werte
                    If words(11) = String.Empty OrElse words(11) = "" Then
                        fehlerhaft = True
                        meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<293734>")
                    Else
                        ' The first-stage check already required column 11 to be positive, so
                        ' Spannung is above zero here and can be used as a divisor below.
                        pvmodule.Spannung = TextZuDecimal(words(11), Decimal.Zero)
                    End If

                    If words(12) = String.Empty OrElse words(12) = "" OrElse TextZuDecimal(words(12), Decimal.Zero) = 0 Then
                        fehlerhaft = True
                        meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<293812>")
                    Else
                        pvmodule.LeerlaufSpannung = TextZuDecimal(words(12), Decimal.Zero)
                    End If

                    If words(23) = String.Empty OrElse words(23) = "" Then
                        fehlerhaft = True
                        meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<293888>")
                    Else
                        ' Column 23 was required to be positive in the first stage, so StromImMpp
                        ' is above zero here.
                        pvmodule.StromImMpp = TextZuDecimal(words(23), Decimal.Zero)
                    End If

                    If words(c_AnzahlDatenbanken) = String.Empty OrElse words(c_AnzahlDatenbanken) = "" Then
                        If TextZuDecimal(words(c_AnzahlDatenbanken), Decimal.Zero) = 0 AndAlso pvmodule.Leistung / pvmodule.Spannung > 0 Then
                            ' Derives the current as power over voltage; for example 250 W at 30 V
                            ' gives about 8.33.
                            pvmodule.Strom = pvmodule.Leistung / pvmodule.Spannung
                        Else
                            fehlerhaft = True
                            meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<293966>")
                        End If
                    Else
                        ' Strom comes from the same column that the first-stage check required to
                        ' be positive.
                        pvmodule.Strom = TextZuDecimal(words(c_AnzahlDatenbanken), Decimal.Zero)
                    End If

                    ' Abmessungen
                    If words(14) = String.Empty OrElse words(14) = "" Then
                        ' When column 14 is empty, the height is derived from the columns 16 and
                        ' 17 text, joined with a separator. TextZuMeter's result is scaled by
                        ' StromImMpp divided by Spannung, and both are checked for zero first so
                        ' the division cannot fail.
                        If words(16) = String.Empty OrElse words(16) = "" Then
                            fehlerhaft = True
                            meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<294044>")
                        ElseIf pvmodule.StromImMpp = 0 OrElse pvmodule.Spannung = 0 Then
                            fehlerhaft = True
                            meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<294044>")
                        Else
                            pvmodule.Modulhoehe = TextZuMeter(words(16) & "<57294>" & words(17), pvmodule.StromImMpp) * pvmodule.StromImMpp / pvmodule.Spannung
                        End If
                    Else
                        ' Columns 14 and 15 are joined with the separator and converted with
                        ' Spannung as the second argument.
                        pvmodule.Modulhoehe = TextZuMeter(words(14) & "<57294>" & words(15), pvmodule.Spannung)
                    End If

                    If words(16) = String.Empty OrElse words(16) = "" Then
                        If pvmodule.Modulhoehe = 0 Then
                            fehlerhaft = True
                            meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<294136>")
                        Else
                            ' A missing width is taken to equal the height, so the module is
                            ' treated as square.
                            pvmodule.Modulbreite = pvmodule.Modulhoehe
                        End If
                    Else
                        pvmodule.Modulbreite = TextZuMeter(words(16) & "<57294>" & words(17), pvmodule.Spannung)
                    End If

                    ' Whichever dimension is still zero copies the other. After this both are zero
                    ' only if neither source gave a value.
                    If pvmodule.Modulhoehe = 0 Then
                        pvmodule.Modulhoehe = pvmodule.Modulbreite
                    ElseIf pvmodule.Modulbreite = 0 Then
                        pvmodule.Modulbreite = pvmodule.Modulhoehe
                    End If

                    ' This failure sets the flag without a message, so fehlerAnzahl counts it but
                    ' the log has no line for it.
                    If pvmodule.Modulbreite = 0 AndAlso pvmodule.Modulhoehe = 0 Then
                        fehlerhaft = True
                    End If

                    If words(24) = String.Empty OrElse words(24) = "" OrElse TextZuDecimal(words(24), Decimal.Zero) <= 0 Then
                        fehlerhaft = True
                        meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<294226>")
                    Else
                        ' Column 24 was already required to be positive in the first stage.
                        pvmodule.KurzSchlussStrom = TextZuDecimal(words(24), Decimal.Zero)
                    End If

                    ' Temperaturkoeffizienten
                    If words(18) = String.Empty OrElse words(18) = "" OrElse TextZuDecimal(words(18), Decimal.Zero) >= 0 Then
                        ' Column 18 counts only when it is negative. Otherwise the voltage
                        ' coefficient from column 20 is converted to a power coefficient by
                        ' multiplying by LeerlaufSpannung over Leistung; for example -0.3 with
                        ' 37.5 V and 250 W gives -0.3 × 37.5 / 250 = -0.045.
                        If words(20) = String.Empty OrElse words(20) = "" OrElse TextZuDecimal(words(20), Decimal.Zero) >= 0 Then
                            fehlerhaft = True
                            meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<294302>")
                        Else
                            tkSpannung = TemperaturkoeffizientInProzent(words(20) & "<57294>" & words(21), pvmodule.LeerlaufSpannung)
                            pvmodule.TemperaturkoeffizientLeistung = tkSpannung * pvmodule.LeerlaufSpannung / pvmodule.Leistung
                        End If
                    Else
                        ' Columns 18 and 19 are joined with the separator and converted relative
                        ' to Leistung.
                        pvmodule.TemperaturkoeffizientLeistung = TemperaturkoeffizientInProzent(words(18) & "<57294>" & words(19), pvmodule.Leistung)
                    End If

                    If words(20) = String.Empty OrElse words(20) = "" OrElse TextZuDecimal(words(20), Decimal.Zero) >= 0 Then
                        If pvmodule.TemperaturkoeffizientLeistung = 0 Then
                            fehlerhaft = True
                            meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<294394>")
                        Else
                            ' This is the reverse of the conversion above. For example -0.4 with
                            ' 250 W and 37.5 V gives -0.4 × 250 / 37.5 ≈ -2.67, so each
                            ' coefficient can stand in for the other.
                            pvmodule.TemperaturkoeffizientSpannung = pvmodule.TemperaturkoeffizientLeistung * pvmodule.Leistung / pvmodule.LeerlaufSpannung
                        End If
                    Else
                        pvmodule.TemperaturkoeffizientSpannung = TemperaturkoeffizientAbsolut(words(20) & "<57294>" & words(21), pvmodule.LeerlaufSpannung)
                    End If

                    ' Gewicht
                    If words(22) = String.Empty OrElse words(22) = "" OrElse TextZuDecimal(words(22), Decimal.Zero) <= 0 Then
                        If words(53) = String.Empty OrElse words(53) = "" OrElse TextZuDecimal(words(53), Decimal.Zero) <= 0 Then
                            fehlerhaft = True
                            meldungen.Add(pvmodule.Herstellername & "<4296>" & pvmodule.ArtikelText.ToString() & "<4296>" & pvmodule.Typ & "<294484>")
                        Else
                            ' Column 53 is used only when column 22 gives no positive weight.
                            pvmodule.Gewicht = TextZuDecimal(words(53), Decimal.Zero)
                        End If
                    Else
                        pvmodule.Gewicht = TextZuDecimal(words(22), Decimal.Zero)
                    End If

                    ' Unlike the conversions above, this copies the value unchanged when one
                    ' coefficient is still zero.
                    If pvmodule.TemperaturkoeffizientLeistung = 0 Then
                        pvmodule.TemperaturkoeffizientLeistung = pvmodule.TemperaturkoeffizientSpannung
                    ElseIf pvmodule.TemperaturkoeffizientSpannung = 0 Then
                        pvmodule.TemperaturkoeffizientSpannung = pvmodule.TemperaturkoeffizientLeistung
                    End If

                    ' Sets the flag without adding a message.
                    If pvmodule.TemperaturkoeffizientSpannung = 0 AndAlso pvmodule.TemperaturkoeffizientLeistung = 0 Then
                        fehlerhaft = True
                    End If

                    ' Zellenanzahl aus der Leerlaufspannung abschätzen
                    pvmodule.ZellenInReihe = CInt(Math.Ceiling(CDbl(pvmodule.LeerlaufSpannung) / 0.6))
                    ' The series cell count is the open-circuit voltage divided by 0.6 and rounded
                    ' up, then bumped to an even number for rows not yet flagged. For example 37.5
                    ' V gives 62.5, then 63, then 64.
                    If Not fehlerhaft AndAlso pvmodule.ZellenInReihe Mod 2 > 0 Then
                        pvmodule.ZellenInReihe += 1
                    End If

                    ' Uses the same marker literal as the selection filter, so every favourite row
                    ' was imported without the manufacturer or user-number test.
                    If words(26) = "<15554>" Then
                        pvmodule.Favorit = True
                    Else
                        pvmodule.Favorit = False
                    End If

                    ' Plausibility bounds: the voltage coefficient must be non-zero and not below
                    ' -0.75, and the power coefficient non-zero and not below -0.55. A value of
                    ' -0.8 fails, positive values pass, and neither failure adds a message.
                    If pvmodule.TemperaturkoeffizientSpannung = 0 OrElse pvmodule.TemperaturkoeffizientSpannung < -0.75D Then
                        fehlerhaft = True
                    End If

                    If pvmodule.TemperaturkoeffizientLeistung = 0 OrElse pvmodule.TemperaturkoeffizientLeistung < -0.55D Then
                        fehlerhaft = True
                    End If

                    ' These remaining columns are copied without any checks.
                    pvmodule.MaximaleSystemspannung = TextZuDecimal(words(40), Decimal.Zero)
                    ' Column 32 is passed alone, whereas the voltage coefficient above joins two
                    ' columns before conversion.
                    pvmodule.TemperaturkoeffizientStrom = TemperaturkoeffizientAbsolut(words(32), pvmodule.LeerlaufSpannung)
                    pvmodule.MaximalerRueckstrom = TextZuDecimal(words(33), Decimal.Zero)
                    pvmodule.Schneelast = TextZuDecimal(words(34), Decimal.Zero)
                    pvmodule.Windlast = TextZuDecimal(words(39), Decimal.Zero)
                    ' The datasheet link is a fixed prefix joined to column 207, which is the
                    ' highest index read from a row.
                    pvmodule.DatenblattLink = "<294574>" & words(207)

                    ' Only rows that stayed unflagged through both stages reach the list; a row
                    ' flagged in this stage adds exactly one to fehlerAnzahl.
                    If Not fehlerhaft Then
                        pvmoduleImport.Add(pvmodule)
                    ElseIf fehlerhaft Then
                        fehlerAnzahl += 1
                    End If

                End If

                ' Advances to the next line on the normal path; a Nothing result ends the loop.
                str = sr.ReadLine()   ' zeile einlesen
            Loop

            Finally
            ' Also runs when a row throws. The exception then propagates past End Try, so the
            ' serialization, message box and log below do not happen.
            sr.Close()
            End Try

            ' --------------- Import fertig ------------------

            Galnelio.Helper.XML.Serialize(GetDatenbankPfad(), "<294658>", pvmoduleImport, Galnelio.Helper.XML.enumSerialisationType.XmlSerializer, False)

            ' The same list is serialized a second time under the same name into the folder of the
            ' selected source file. This happens even when the list is empty.
            fi = New IO.FileInfo(ofd.FileName)
            Galnelio.Helper.XML.Serialize(fi.Directory.FullName, "<294658>", pvmoduleImport, Galnelio.Helper.XML.enumSerialisationType.XmlSerializer, False)

            ' index includes rows dropped by the selection filter, so the three numbers need not
            ' add up.
            ModMsgBox.MsgBox("<290082>" & index & "<290094>" & fehlerAnzahl & "<290114>" & pvmoduleImport.Count & "<290586>", MsgBoxStyle.Information, "", 0UI, 0US, 0)

            ' Fehlerprotokoll schreiben
            If fehlerAnzahl > 0 Then
                ' append is False, so an existing log at this path is overwritten. The log is
                ' written only when at least one row failed, and its message count can differ from
                ' fehlerAnzahl in either direction.
                sw = New IO.StreamWriter(fi.Directory.FullName & "<294690>", False)
                ' A fixed heading line comes first, followed by one line per collected message in
                ' the order the checks ran.
                sw.WriteLine("<294726>")

                For Each currentLine In meldungen
                    sw.WriteLine(currentLine)
                Next

                ' Flushes buffered text before closing so that every message is written to the
                ' file.
                sw.Flush()
                sw.Close()
            End If

        End If

    End Sub

#End Region

End Module
