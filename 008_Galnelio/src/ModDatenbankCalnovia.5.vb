' Writes article lists of four kinds (Schraube, Schiene, Stuetze, Haken) to semicolon-separated
' UTF-8 text files, one routine per kind, all built on the same pattern. Each routine asks for a
' target path with a SaveFileDialog and returns without writing if the dialog is not confirmed. It
' then writes one header row followed by one row per list item, and closes the writer in a Finally
' block. Null ArtikelText descriptions are replaced on the items themselves before the row is
' built, so the caller's objects keep that change after the export.
Imports System.IO
Imports Calnovia.FormelnCalnovia

Imports Galnelio.Datentypen
Imports Galnelio.Berechnung
Imports Calnovia.Artikel

Partial Module ModDatenbankCalnovia

#Region "Export"

    ''' <summary>
    ''' Exports screws with 17 header columns: the 16 shared article columns plus the screw type
    ''' name taken from Schraube.enumSchraubenTyp.
    ''' </summary>
    Private Sub exportCalnoviaSchrauben(ByVal p_Artikelgruppe As String, ByVal p_List As List(Of Schraube))
        Dim fd As New SaveFileDialog
        ' The article group name is offered as the default file name, so the user only has to
        ' choose a folder.
        fd.FileName = p_Artikelgruppe
        fd.Filter = "Dateityp (*.txt)|*.txt"
        fd.InitialDirectory = CStr(0)
        fd.FilterIndex = 0
        ' A confirmed overwrite is followed by the StreamWriter opening with append set to False,
        ' which replaces the old file contents entirely.
        fd.OverwritePrompt = True

        ' Cancel or closing the dialog leaves the routine before any file is created or opened.
        If (fd.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        ' Needed for special characters like umlauts
        Dim outStream As New System.IO.StreamWriter(fd.FileName, False, System.Text.Encoding.UTF8)
        Try

        ' Columnnames
        outStream.WriteLine("Artikelnummer;Verfügbar;Beschreibung1(de);Beschreibung1(en);Beschreibung1(es);Beschreibung1(fr);Beschreibung1(it);Beschreibung2(de);Beschreibung2(en);Beschreibung2(es);Beschreibung2(fr);Beschreibung2(it);Einheit;Hersteller;Verpackungseinheit;UpdateDatum;Schrauben_Typ")

        Dim zeile As String

        ' Each value is joined in with plain concatenation and no quoting, so a value that
        ' contains a semicolon shifts every later column of that row.
        For Each item In p_List

            ' Replacing a missing second description with an empty ArtikelText lets its five
            ' language columns be written as empty fields instead of failing on a null reference.
            ' The item in the caller's list keeps the new object.
            If (item.Beschreibung2 Is Nothing) Then
                item.Beschreibung2 = New ArtikelText()
            End If

            ' The field order here must match the header written above. Every value, including the
            ' last, is followed by a separator.
            zeile = item.Artikelnummer & ";" _
                    & item.ArtikelIstVerfuegbar & ";" _
                    & item.Beschreibung1.Beschreibung_de_DE & ";" _
                    & item.Beschreibung1.Beschreibung_en_GB & ";" _
                    & item.Beschreibung1.Beschreibung_es_ES & ";" _
                    & item.Beschreibung1.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung1.Beschreibung_it_IT & ";" _
                    & item.Beschreibung2.Beschreibung_de_DE & ";" _
                    & item.Beschreibung2.Beschreibung_en_GB & ";" _
                    & item.Beschreibung2.Beschreibung_es_ES & ";" _
                    & item.Beschreibung2.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung2.Beschreibung_it_IT & ";" _
                    & item.Einheit.ToString() & ";" _
                    & item.Hersteller & ";" _
                    & item.Verpackungseinheit & ";" _
                    & item.UpdateDatum & ";" _
                    & Galnelio.Helper.Enum.getEnumName(GetType(Schraube.enumSchraubenTyp), item.Schraubentyp) & ";"

            outStream.WriteLine(zeile)
        Next

        Finally
            ' Running in Finally means the buffered text is flushed and the file released even if
            ' building a row throws partway through the list.
            outStream.Close()
            outStream.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Exports rails with 20 header columns: the 16 shared article columns plus type, length in
    ''' millimetres, a bar flag and a set flag.
    ''' </summary>
    Private Sub exportCalnoviaSchienen(ByVal p_Artikelgruppe As String, ByVal p_List As List(Of Schiene))
        Dim fd As New SaveFileDialog
        fd.FileName = p_Artikelgruppe
        fd.Filter = "Dateityp (*.txt)|*.txt"
        fd.InitialDirectory = CStr(0)
        fd.FilterIndex = 0
        fd.OverwritePrompt = True

        If (fd.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        ' Needed for special characters like umlauts
        Dim outStream As New System.IO.StreamWriter(fd.FileName, False, System.Text.Encoding.UTF8)

        Try
        ' Columnnames
        outStream.WriteLine("Artikelnummer;Verfügbar;Beschreibung1(de);Beschreibung1(en);Beschreibung1(es);Beschreibung1(fr);Beschreibung1(it);Beschreibung2(de);Beschreibung2(en);Beschreibung2(es);Beschreibung2(fr);Beschreibung2(it);Einheit;Hersteller;Verpackungseinheit;UpdateDatum;Schiene_Typ;Schienen_Laenge;Schiene_Ist_Stange;Schiene_Ist_Set")

        Dim zeile As String

        For Each item In p_List

            If (item.Beschreibung2 Is Nothing) Then
                item.Beschreibung2 = New ArtikelText()
            End If

            ' Starts the row with the 16 shared columns, the same as the screw export, ending with
            ' a separator after UpdateDatum.
            zeile = item.Artikelnummer & ";" _
                    & item.ArtikelIstVerfuegbar & ";" _
                    & item.Beschreibung1.Beschreibung_de_DE & ";" _
                    & item.Beschreibung1.Beschreibung_en_GB & ";" _
                    & item.Beschreibung1.Beschreibung_es_ES & ";" _
                    & item.Beschreibung1.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung1.Beschreibung_it_IT & ";" _
                    & item.Beschreibung2.Beschreibung_de_DE & ";" _
                    & item.Beschreibung2.Beschreibung_en_GB & ";" _
                    & item.Beschreibung2.Beschreibung_es_ES & ";" _
                    & item.Beschreibung2.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung2.Beschreibung_it_IT & ";" _
                    & item.Einheit.ToString() & ";" _
                    & item.Hersteller & ";" _
                    & item.Verpackungseinheit & ";" _
                    & item.UpdateDatum & ";"

            ' With no rail type, nothing is appended, so the Schiene_Typ field stays empty while
            ' the separator on the next statement keeps the column count intact.
            If (item.Schienentyp Is Nothing) Then

            Else
                zeile &= item.Schienentyp.ToString()
            End If

            ' Appends the remaining three columns in header order: SchienenLaenge_mm goes under
            ' Schienen_Laenge, IstStange under Schiene_Ist_Stange and istEinSet under
            ' Schiene_Ist_Set.
            zeile &= ";" _
            & item.SchienenLaenge_mm & ";" _
            & item.IstStange & ";" _
            & item.istEinSet & ";"

            outStream.WriteLine(zeile)
        Next

        Finally
            outStream.Close()
            outStream.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Exports supports with only the 16 shared article columns and no type-specific fields.
    ''' </summary>
    Private Sub exportCalnoviaStuetzen(ByVal p_Artikelgruppe As String, ByVal p_List As List(Of Stuetze))
        Dim fd As New SaveFileDialog
        fd.FileName = p_Artikelgruppe
        fd.Filter = "Dateityp (*.txt)|*.txt"
        fd.InitialDirectory = CStr(0)
        fd.FilterIndex = 0
        fd.OverwritePrompt = True

        If (fd.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        ' Needed for special characters like umlauts
        Dim outStream As New System.IO.StreamWriter(fd.FileName, False, System.Text.Encoding.UTF8)

        Try
        ' Columnnames
        outStream.WriteLine("Artikelnummer;Verfügbar;Beschreibung1(de);Beschreibung1(en);Beschreibung1(es);Beschreibung1(fr);Beschreibung1(it);Beschreibung2(de);Beschreibung2(en);Beschreibung2(es);Beschreibung2(fr);Beschreibung2(it);Einheit;Hersteller;Verpackungseinheit;UpdateDatum")

        Dim zeile As String

        For Each item In p_List

            ' Only the second description gets a placeholder here, while Beschreibung1 is read
            ' directly.
            If (item.Beschreibung2 Is Nothing) Then
                item.Beschreibung2 = New ArtikelText()
            End If

            zeile = item.Artikelnummer & ";" _
                    & item.ArtikelIstVerfuegbar & ";" _
                    & item.Beschreibung1.Beschreibung_de_DE & ";" _
                    & item.Beschreibung1.Beschreibung_en_GB & ";" _
                    & item.Beschreibung1.Beschreibung_es_ES & ";" _
                    & item.Beschreibung1.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung1.Beschreibung_it_IT & ";" _
                    & item.Beschreibung2.Beschreibung_de_DE & ";" _
                    & item.Beschreibung2.Beschreibung_en_GB & ";" _
                    & item.Beschreibung2.Beschreibung_es_ES & ";" _
                    & item.Beschreibung2.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung2.Beschreibung_it_IT & ";" _
                    & item.Einheit.ToString() & ";" _
                    & item.Hersteller & ";" _
                    & item.Verpackungseinheit & ";" _
                    & item.UpdateDatum & ";"

            outStream.WriteLine(zeile)
        Next

        Finally
            outStream.Close()
            outStream.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Exports hooks with 47 columns: the 16 shared ones, 3 set and load columns, and 28 hook
    ''' geometry and fastening columns. Both descriptions and the unit are guarded against null.
    ''' </summary>
    Private Sub exportCalnoviaHaken(ByVal p_Artikelgruppe As String, ByVal p_List As List(Of Haken))
        Dim fd As New SaveFileDialog
        fd.FileName = p_Artikelgruppe
        fd.Filter = "Dateityp (*.txt)|*.txt"
        fd.InitialDirectory = CStr(0)
        fd.FilterIndex = 0
        fd.OverwritePrompt = True

        If (fd.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        ' Needed for special characters like umlauts
        Dim outStream As New System.IO.StreamWriter(fd.FileName, False, System.Text.Encoding.UTF8)

        Try
        ' Columnnames
        Dim zeile As String
        ' The header is assembled in segments. The counts are 16 + 3 + 9 + 6 + 6 + 7 = 47, and the
        ' value row below must produce the same 47 fields in the same order.
        zeile = "Artikelnummer;Verfügbar;Beschreibung1(de);Beschreibung1(en);Beschreibung1(es);Beschreibung1(fr);Beschreibung1(it);Beschreibung2(de);Beschreibung2(en);Beschreibung2(es);Beschreibung2(fr);Beschreibung2(it);Einheit;Hersteller;Verpackungseinheit;UpdateDatum"
        ' Two neigung columns exist: Neigung_Grad here takes MaximaleNeigung_Grad, and
        ' Neigung_grad in the later segment takes Neigung_grad. Tragfaehigkeit_kg takes
        ' ZulaessigesGewicht_kg.
        zeile &= ";is_EinSet;Tragfaehigkeit_kg;Neigung_Grad"
        zeile &= ";Typ;Hakenbreite_mm;Dicke_t_mm;Schenkel1_mm;Schenkel2Min_mm;Schenkel2Max_mm;Schenkel3_mm;Schenkel4Min_mm;Schenkel4Max_mm"
        zeile &= ";Fussplatte_mm;E1_mm;E2_mm;Schraubenanzahl_stueck;Neigung_grad;Fussplatte_geschw"
        zeile &= ";L_Loch_mm;E_LL_mm;Schnitt1_e_innen_mm;Schnitt1_e_aussen_mm;KlickTopVariante;KlickTop_Artikelnummer"
        zeile &= ";Trapzeblechhalter_a_mm;Trapzeblechhalter_b_mm;Trapzeblechhalter_c_mm;Trapzeblechhalter_d_mm;Wellenraster_cm;Schrauben_Durchmesser_mm;Schrauben_Laenge_mm"

        outStream.WriteLine(zeile)


        For Each item In p_List

            ' Unlike the other exports, the first description is also defaulted here, so an item
            ' without any texts still yields ten empty language fields.
            If (item.Beschreibung1 Is Nothing) Then
                item.Beschreibung1 = New ArtikelText()
            End If

            If (item.Beschreibung2 Is Nothing) Then
                item.Beschreibung2 = New ArtikelText()
            End If

            ' Covers the first 12 columns: the article number, availability and the ten
            ' description columns.
            zeile = item.Artikelnummer & ";" _
                    & item.ArtikelIstVerfuegbar & ";" _
                    & item.Beschreibung1.Beschreibung_de_DE & ";" _
                    & item.Beschreibung1.Beschreibung_en_GB & ";" _
                    & item.Beschreibung1.Beschreibung_es_ES & ";" _
                    & item.Beschreibung1.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung1.Beschreibung_it_IT & ";" _
                    & item.Beschreibung2.Beschreibung_de_DE & ";" _
                    & item.Beschreibung2.Beschreibung_en_GB & ";" _
                    & item.Beschreibung2.Beschreibung_es_ES & ";" _
                    & item.Beschreibung2.Beschreibung_fr_FR & ";" _
                    & item.Beschreibung2.Beschreibung_it_IT & ";"

            ' A missing unit leaves column 13 empty, and the leading separator of the next
            ' statement still closes it.
            If (item.Einheit Is Nothing) Then

            Else
                zeile &= item.Einheit.ToString()
            End If

            ' Covers columns 14 to 19: Hersteller, Verpackungseinheit, UpdateDatum, istEinSet,
            ' ZulaessigesGewicht_kg and MaximaleNeigung_Grad.
            zeile &= ";" _
                    & item.Hersteller & ";" _
                    & item.Verpackungseinheit & ";" _
                    & item.UpdateDatum & ";" _
                    & item.istEinSet & ";" _
                    & item.ZulaessigesGewicht_kg & ";" _
                    & item.MaximaleNeigung_Grad & ";"

            ' GestellsystemArt fills the Typ column (20). When it is null the field stays empty in
            ' the same way as the unit.
            If (item.GestellsystemArt Is Nothing) Then

            Else
                zeile &= item.GestellsystemArt.ToString()
            End If

            ' Covers columns 21 to 47: 27 values from Hakenbreite_mm to SchraubenLaenge_mm.
            ' ElochAussen_mm sits in the position headed E_LL_mm, so both lists must be edited
            ' together when adding or moving a field.
            zeile &= ";" _
                    & item.Hakenbreite_mm & ";" _
                    & item.Dicke_t_mm & ";" _
                    & item.Schenkel1_mm & ";" _
                    & item.Schenkel2Min_mm & ";" _
                    & item.Schenkel2Max_mm & ";" _
                    & item.Schenkel3_mm & ";" _
                    & item.Schenkel4Min_mm & ";" _
                    & item.Schenkel4Max_mm & ";" _
                    & item.Fussplatte_mm & ";" _
                    & item.E1_mm & ";" _
                    & item.E2_mm & ";" _
                    & item.Schraubenanzahl_stueck & ";" _
                    & item.Neigung_grad & ";" _
                    & item.FussplatteGeschw & ";" _
                    & item.Lloch_mm & ";" _
                    & item.ElochAussen_mm & ";" _
                    & item.Schnitt1EInnen_mm & ";" _
                    & item.Schnitt1EAussen_mm & ";" _
                    & item.KlickTopVariante & ";" _
                    & item.KlickTopArtikelnummer & ";" _
                    & item.Trapzeblechhalter_a_mm & ";" _
                    & item.Trapzeblechhalter_b_mm & ";" _
                    & item.Trapzeblechhalter_c_mm & ";" _
                    & item.Trapzeblechhalter_d_mm & ";" _
                    & item.Wellenraster_cm & ";" _
                    & item.SchraubenDurchmesser_mm & ";" _
                    & item.SchraubenLaenge_mm & ";"

            ' The row is written only after all three null-guarded fields are resolved, so every
            ' line has the same separator count whichever of them are missing.
            outStream.WriteLine(zeile)
        Next

        Finally
            outStream.Close()
            outStream.Dispose()
        End Try
    End Sub

#End Region

End Module
