' Reads a semicolon-separated text file of PV modules, chosen by the user, into a list of PVModul
' objects and stores that list as XML. Lines are read one at a time after a first line that is
' thrown away. Each line is split into columns and its required columns are checked. An accepted
' row is parsed fully and added to the list, while a rejected row only adds its identifying text
' to an error log. The list is then serialized to the paths from PfadPVModulDatenbank and
' PfadPVModulDatenbankExport and to a Datenbank subfolder next to the source file, after which the
' log and a count summary are shown.
Imports Galnelio.Datentypen
Imports Galnelio.Helper.XML
Imports Galnelio.ModSySi
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung
Imports System.IO
Imports Galnelio.Artikel
Imports Galnelio.Typ

Namespace Global
Partial Public Module ModPVscout

#Region "Import"

    ''' <summary>
    ''' Dateiauswahl für PV-Modul-Textdatei
    ''' Importieren der Datei (Prüfen der Pflichtfelder,
    ''' Herausfiltern der einzelnen Parameter)
    ''' Eintrag in Liste
    ''' Exportieren der Liste in das Datenbank-XML
    ''' </summary>
    Private Sub ImportPVModulDatenbank()
        Dim ofdData As OpenFileDialog
        Dim lstPVModule As List(Of PVModul)
        ' iZaehler counts processed lines and iZaehlerFehler counts rejected rows. Each row is
        ' counted as rejected at most once, so the final message's three numbers satisfy processed
        ' = rejected + list count.
        Dim iZaehler, iZaehlerFehler As Integer
        Dim sText As String
        Dim fiFile As FileInfo
        Dim sr As StreamReader
        Dim sZeile As String
        Dim bSkip As Boolean ' Flag, dass die Zeile fehlerhaft ist
        Dim sCellArray() As String
        Dim pvmmod As PVModul
        ' Builds the error-log entry for the current row: the columns 1 and 3 text plus one marker
        ' per failed check. It is only used when the row ends up rejected.
        Dim sLineDetection As String


        ofdData = New OpenFileDialog()
        lstPVModule = New List(Of PVModul)

        With ofdData
            .Title = "Datei auswählen"
            .Filter = "PV-Module|*.txt|Alle Dateien|*.*"

            ' *** Datei einlesen ***

            If .ShowDialog = DialogResult.OK Then

                iZaehler = 0
                iZaehlerFehler = 0

                If Not File.Exists(.FileName) Then
                    ModMsgBox.MsgBox("", MsgBoxStyle.OkOnly, "", 0UI, 0US, 0)
                    Exit Sub
                End If

                ' Passing True lets a byte order mark in the file override Encoding.Default.
                sr = New System.IO.StreamReader(.FileName, System.Text.Encoding.Default, True)
                ' Try/Finally closes the reader even when a line throws. For example, a line with
                ' fewer than 41 columns fails on an index before any XML is written, and the
                ' exception leaves the method.
                Try

                sZeile = sr.ReadLine()
                ' The first ReadLine result is overwritten before use, so the first line of the
                ' file is never imported.
                sZeile = sr.ReadLine()
                sText = String.Empty

                ' Datei auslesen
                ' Zeile um Zeile bis zum Dateiende lesen
                Do While sZeile IsNot Nothing
                    ' Matching lines are read past without raising the counter or drawing an ID.
                    If sZeile = "" Then
                        sZeile = sr.ReadLine()
                        Continue Do
                    End If
                    iZaehler += 1
                    bSkip = False

                    sCellArray = Split(sZeile, ";")

                    pvmmod = New PVModul

                    sLineDetection = sCellArray(1) & "" & sCellArray(3) & ""

                    ' An ID is drawn for every counted line, including rows that are later
                    ' rejected.
                    pvmmod.ID = NeueID()
                    pvmmod.Hersteller = sCellArray(1)
                    pvmmod.Einheit = Unit.STUECK
                    pvmmod.Artikelnummer = sCellArray(2)
                    pvmmod.Bezeichnung = New ArtikelText(sCellArray(3), String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)

                    ' Rahmen
                    If sCellArray(4) = "" Then
                        pvmmod.Rahmen = PVModulrahmen.RAHMEN
                    ElseIf sCellArray(4) = "" Then
                        pvmmod.Rahmen = PVModulrahmen.RAHMENLOS
                    Else
                        ' Any other frame value is kept as the frame material's name instead of
                        ' being mapped to a frame kind.
                        pvmmod.Rahmen = Nothing
                        pvmmod.Rahmenmaterial.Bezeichnung = sCellArray(4)
                    End If

                    ' *** Pflichtfelder prüfen ***

                    If sCellArray(9) = "" OrElse sCellArray(9) = String.Empty Then
                        ' Each failed required check sets the flag and appends a marker, so one
                        ' row can list several failures but still adds only one to the error
                        ' count.
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(11) = "" OrElse sCellArray(11) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(12) = "" OrElse sCellArray(12) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(13) = "" OrElse sCellArray(13) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(14) = "" OrElse sCellArray(14) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(15) = "" OrElse sCellArray(15) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(16) = "" OrElse sCellArray(16) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If (sCellArray(18) = "" OrElse sCellArray(18) = String.Empty) AndAlso (sCellArray(17) = "" OrElse sCellArray(17) = String.Empty) Then
                        ' Columns 17 and 18 are only rejected together, matching the fill-in below
                        ' where one current value stands in for the other. Columns 19 and 20 work
                        ' the same way for the voltages.
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If (sCellArray(20) = "" OrElse sCellArray(20) = String.Empty) AndAlso (sCellArray(19) = "" OrElse sCellArray(19) = String.Empty) Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(21) = "" OrElse sCellArray(21) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If sCellArray(22) = "" OrElse sCellArray(22) = String.Empty Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    ' Column 40 is the highest required index, so every accepted line has at least
                    ' 41 columns.
                    If sCellArray(40) = "" Then
                        bSkip = True
                        sLineDetection &= ""
                    End If

                    If bSkip Then
                        iZaehlerFehler += 1
                    End If

                    ' Only rows that passed every check get the remaining columns parsed.
                    ' TextZuDecimal is given zero as its fallback value.
                    If Not bSkip Then
                        pvmmod.Artikelnummer_Hersteller = TextBereinigen(sCellArray(5), False)

                        pvmmod.Zellen = New Zellen()
                        pvmmod.Zellen.Bezeichnung = sCellArray(6)

                        pvmmod.ZellenMaterial = New Zellenmaterial()
                        pvmmod.ZellenMaterial.Bezeichnung = sCellArray(7)

                        pvmmod.Typ_AnschlusskabelStecker = Anschluss.UNBEKANNT

                        pvmmod.Rahmenhoehe_mm = TextZuDecimal(sCellArray(9), Decimal.Zero)
                        pvmmod.Laenge_mm = TextZuDecimal(sCellArray(10), Decimal.Zero)
                        pvmmod.Breite_mm = TextZuDecimal(sCellArray(11), Decimal.Zero)
                        pvmmod.Gewicht_kg = TextZuDecimal(sCellArray(12), Decimal.Zero)
                        pvmmod.Toleranz_Minus = TextZuDecimal(sCellArray(13), Decimal.Zero)
                        pvmmod.Tollleranz = TextZuDecimal(sCellArray(14), Decimal.Zero)
                        pvmmod.VocSTC = TextZuDecimal(sCellArray(15), Decimal.Zero)
                        pvmmod.VmppSTC = TextZuDecimal(sCellArray(16), Decimal.Zero)
                        pvmmod.ImppSTC = TextZuDecimal(sCellArray(17), Decimal.Zero)
                        pvmmod.IkurzSTC = TextZuDecimal(sCellArray(18), Decimal.Zero)

                        ' fehlenden Stromwert durch den vorhandenen ersetzen
                        If pvmmod.IkurzSTC = 0 Then
                            ' Example: Impp 8.5 with Ikurz 0 stores 8.5 in both. When both are 0,
                            ' both stay 0.
                            pvmmod.IkurzSTC = pvmmod.ImppSTC
                        ElseIf pvmmod.ImppSTC = 0 Then
                            pvmmod.ImppSTC = pvmmod.IkurzSTC
                        End If

                        pvmmod.VocNOCT = TextZuDecimal(sCellArray(20), Decimal.Zero)
                        ' VmppNOCT is read from column 19 and VocNOCT from column 20, the reverse
                        ' of the column order used for the STC currents.
                        pvmmod.VmppNOCT = TextZuDecimal(sCellArray(19), Decimal.Zero)

                        ' fehlenden Spannungswert durch den vorhandenen ersetzen
                        If pvmmod.VocNOCT = 0 Then
                            ' Same fill-in rule as the STC currents: a zero NOCT voltage takes the
                            ' other NOCT voltage.
                            pvmmod.VocNOCT = pvmmod.VmppNOCT
                        ElseIf pvmmod.VmppNOCT = 0 Then
                            pvmmod.VmppNOCT = pvmmod.VocNOCT
                        End If

                        pvmmod.ImppNOCT = TextZuDecimal(sCellArray(21), Decimal.Zero)
                        pvmmod.IkurzNOCT = TextZuDecimal(sCellArray(22), Decimal.Zero)

                        ' A row rejected by this check goes to the error log and is not added to
                        ' the list; it is counted in the error total here.
                        If sCellArray(23) = "" OrElse sCellArray(23) = String.Empty Then
                            ' This check runs only inside the accepted branch, so the extra error
                            ' increment cannot double-count a row already rejected above.
                            bSkip = True
                            iZaehlerFehler += 1
                            sLineDetection &= ""
                        End If

                        pvmmod.Wirkungsgrad = TextZuDecimal(sCellArray(23), Decimal.Zero)

                        ' Nennleistung
                        If sCellArray(23) <> String.Empty AndAlso sCellArray(23) <> "" AndAlso sCellArray(24) <> String.Empty AndAlso sCellArray(24) <> "" AndAlso CDbl(sCellArray(24)) <> 1 Then
                            ' An explicit column 24 value is used as the rated power unless it
                            ' equals 1. CInt and CDbl convert using the current culture and throw
                            ' on text that is not numeric.
                            pvmmod.NennleistungWp = CInt(sCellArray(24))
                        ElseIf pvmmod.Wirkungsgrad = 0 Then
                            pvmmod.NennleistungWp = 0
                        Else
                            ' Otherwise the power is derived from column 23. Example: column 23 =
                            ' 18 gives 18 / 0.6 = 30, rounded to 30 Wp.
                            pvmmod.NennleistungWp = CInt(Math.Round(CDbl(sCellArray(23)) / 0.6, 0))
                        End If

                        pvmmod.Typ = TextBereinigen(sCellArray(25), False)

                        ' Column 27 is a percentage applied to PmppSTC. Example: -0.4 with PmppSTC
                        ' 250 gives -0.4 / 100 * 250 = -1.
                        pvmmod.Temperaturkoeffizient = TextZuDecimal(sCellArray(27), Decimal.Zero) / 100D * pvmmod.PmppSTC
                        pvmmod.Temperaturkoeffizient_lastaenderung = sCellArray(28)

                        If sCellArray(29) = "" OrElse sCellArray(29) = String.Empty Then
                            pvmmod.Temperaturkoeffizient_spannungsaenderung = ""
                        Else
                            pvmmod.Temperaturkoeffizient_spannungsaenderung = sCellArray(29)
                        End If

                        pvmmod.Mechanische_Belastbarkeit = TextZuDecimal(sCellArray(30), Decimal.Zero)
                        pvmmod.Windlast = TextZuDecimal(sCellArray(31), Decimal.Zero)
                        pvmmod.Schneelast = TextZuDecimal(sCellArray(32), Decimal.Zero)
                        pvmmod.Max_Systemspannung = TextZuDecimal(sCellArray(33), Decimal.Zero)
                        pvmmod.Max_Rueckstrom = TextZuDecimal(sCellArray(34), Decimal.Zero)
                        pvmmod.Kabellaenge_Plus = TextZuDecimal(sCellArray(35), Decimal.Zero)
                        pvmmod.Kabellaenge_Minus = TextZuDecimal(sCellArray(36), Decimal.Zero)
                        pvmmod.NOCT = TextZuDecimal(sCellArray(37), Decimal.Zero)
                        ' Example: column 39 = 0.5, Leistung_Bezug 250 and Garantiejahre 25 gives
                        ' 0.5 / 100 * 250 * 25 = 31.25.
                        pvmmod.Degradation_absolut = TextZuDecimal(sCellArray(39), Decimal.Zero) / 100D * pvmmod.Leistung_Bezug * pvmmod.Garantiejahre
                    End If

                    If bSkip Then
                        ' Rejected rows go only into the log text that FehlerprotokollAnzeigen
                        ' receives after reading.
                        sText = sText & sLineDetection & ""
                    Else
                        ' Eintragen des neuen Typs in Liste
                        lstPVModule.Add(pvmmod)
                    End If

                    ' The next line is read at the end of every pass, and the loop stops when
                    ' ReadLine returns Nothing at the end of the file.
                    sZeile = sr.ReadLine()
                Loop

                Finally
                ' Datei schließen
                sr.Close()
                End Try

                ' Eintragen der Datenbank in Datei
                XmlSerialize(Of List(Of Galnelio.Artikel.PVModul))(PfadPVModulDatenbank(), lstPVModule, enumSerialisationType.Standard, False)
                ' The same list is written twice, once per serialization type, to two different
                ' paths.
                XmlSerialize(Of List(Of Galnelio.Artikel.PVModul))(PfadPVModulDatenbankExport(), lstPVModule, enumSerialisationType.Export, False)

                FehlerprotokollAnzeigen(sText)

                ' The summary is shown after the log, using the counts gathered in the loop.
                ModMsgBox.MsgBox("" & CStr(iZaehler) & "" & CStr(iZaehlerFehler) & "" & CStr(lstPVModule.Count) & "", MsgBoxStyle.Information, "", 0UI, 0US, 0)

                ' This second write to PfadPVModulDatenbank uses the Standard form as well,
                ' so that file stays in Standard form.
                XmlSerialize(Of List(Of Galnelio.Artikel.PVModul))(PfadPVModulDatenbank(), lstPVModule, enumSerialisationType.Standard, False)

                ' The source file's folder decides the extra output path.
                fiFile = New FileInfo(.FileName)
                ' Both writes use the same file, so the second write replaces the first and the
                ' file is left in Standard form.
                XmlSerialize(Of List(Of Galnelio.Artikel.PVModul))(fiFile.Directory.FullName & "\Datenbank\Module.xml", lstPVModule, enumSerialisationType.Export, False)
                XmlSerialize(Of List(Of Galnelio.Artikel.PVModul))(fiFile.Directory.FullName & "\Datenbank\Module.xml", lstPVModule, enumSerialisationType.Standard, False)

            End If

        End With

    End Sub

#End Region

End Module
End Namespace
