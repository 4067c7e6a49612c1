' Exports the eight Calnovia article groups, each read fresh from its getDatabase…Calnovia
' function, in two ways. export_CalnoviaArtikelAdvance collects each group into one reused list
' and hands it to exportALVAVELManuelleArticle together with a group resource.
' export_CalnoviaArtikelGesamtAdvance instead passes each group to its own per-type writer, with a
' file name built from a shared prefix and that same group resource as suffix. The writers shown
' here ask for a target file through a save dialog and then write a header line and one
' separator-delimited UTF-8 line per article. Both entry points walk the groups in the same order.
Imports Calnovia.Artikel

Partial Friend Module ModDatenbankCalnovia

    ''' <summary>
    ''' Sends the eight article groups one after another to the shared article export, always in
    ''' this order. The resource passed with each group names it and matches the file-name suffix
    ''' used for the same group in export_CalnoviaArtikelGesamtAdvance.
    ''' </summary>
    Public Sub export_CalnoviaArtikelAdvance()

        Dim tempSchl_List As List(Of Calnovia.Artikel.Artikel)
        Dim tempTextDKg_List As List(Of Calnovia.Artikel.DKArtikel)
        Dim tempHaken_List As List(Of Calnovia.Artikel.Haken)
        Dim tempKlemmen_List As List(Of Calnovia.Artikel.Klemme)
        Dim tempSchienen_List As List(Of Calnovia.Artikel.Schiene)
        Dim tempSchrauben_List As List(Of Calnovia.Artikel.Schraube)
        Dim tempStützen_List As List(Of Calnovia.Artikel.Stuetze)
        Dim tempUnterkonstruktion_List As List(Of Calnovia.Artikel.Unterkonstruktion)

        ' A single list instance carries one group at a time for all eight exports, so what each
        ' export call sees depends on the Clear that follows it.
        Dim tempExport_List As List(Of Galnelio.Artikel.Artikel)

        Dim tempArtikel As Calnovia.Artikel.Artikel
        Dim tempTextDKg As Calnovia.Artikel.DKArtikel
        Dim tempSchraube As Calnovia.Artikel.Schraube
        Dim tempSchiene As Calnovia.Artikel.Schiene
        Dim tempStütze As Calnovia.Artikel.Stuetze
        Dim tempHaken As Calnovia.Artikel.Haken
        Dim tempUntergonstruktion As Calnovia.Artikel.Unterkonstruktion
        Dim tempKlemme As Calnovia.Artikel.Klemme

        tempExport_List = New List(Of Galnelio.Artikel.Artikel)

        ' Each group is read from its source only just before it is exported, not all at once up
        ' front.
        tempSchl_List = getDatabaseArtikelCalnovia()

        For Each tempArtikel In tempSchl_List
            tempExport_List.Add(tempArtikel)
        Next

        exportALVAVELManuelleArticle(My.Resources.DatenbankPreisanpassungund, tempExport_List)
        ' Clearing here means the next export gets only its own group; without it, the eighth call
        ' would also receive every article from the seven groups before it.
        tempExport_List.Clear()

        tempTextDKg_List = getDatabaseDKArtikelCalnovia()

        For Each tempTextDKg In tempTextDKg_List
            tempExport_List.Add(tempTextDKg)
        Next

        exportALVAVELManuelleArticle(My.Resources.DetaillierteBerechnungErgebnis_, tempExport_List)
        tempExport_List.Clear()

        tempSchrauben_List = getDatabaseSchraubenCalnovia()

        For Each tempSchraube In tempSchrauben_List
            tempExport_List.Add(tempSchraube)
        Next

        exportALVAVELManuelleArticle(My.Resources.DatenbankPreisanpassung, tempExport_List)
        tempExport_List.Clear()

        tempSchienen_List = getDatabaseSchieneCalnovia()

        For Each tempSchiene In tempSchienen_List
            tempExport_List.Add(tempSchiene)
        Next

        exportALVAVELManuelleArticle(My.Resources.DetaillierteBerechnungErgebnis, tempExport_List)
        tempExport_List.Clear()

        tempStützen_List = getDatabaseStuetzenCalnovia()

        For Each tempStütze In tempStützen_List
            tempExport_List.Add(tempStütze)
        Next

        exportALVAVELManuelleArticle(My.Resources.DatenbankVerschattungMultidachflaechen, tempExport_List)
        tempExport_List.Clear()

        tempHaken_List = getDatabaseHakenCalnovia()

        For Each tempHaken In tempHaken_List
            tempExport_List.Add(tempHaken)
        Next

        exportALVAVELManuelleArticle(My.Resources.FormularbemerkungHaken, tempExport_List)
        tempExport_List.Clear()

        tempUnterkonstruktion_List = getDatabaseUnterkonstruktionCalnovia()

        For Each tempUntergonstruktion In tempUnterkonstruktion_List
            tempExport_List.Add(tempUntergonstruktion)
        Next

        exportALVAVELManuelleArticle(My.Resources.DatenbankVerschattungObjekt, tempExport_List)
        tempExport_List.Clear()

        tempKlemmen_List = getDatabaseKlemmenCalnovia()

        For Each tempKlemme In tempKlemmen_List
            tempExport_List.Add(tempKlemme)
        Next

        exportALVAVELManuelleArticle(My.Resources.DatenbankCalnovia, tempExport_List)
        ' The list is cleared once more, so it is empty when the method returns.
        tempExport_List.Clear()
    End Sub


    Public Sub export_CalnoviaArtikelGesamtAdvance()
        Dim tempFilename As String

        ' The prefix is the same for every group, and only the appended suffix differs: file name
        ' = Formularbemerkung & DatenbankPreisanpassungund for the first group, and so on down the
        ' list.
        tempFilename = My.Resources.Formularbemerkung
        ' Each writer shown here opens its own save dialog, so a full run can show one dialog per
        ' group; cancelling one of them skips only that group, and the following calls still run.
        exportCalnoviaArtikel(tempFilename & My.Resources.DatenbankPreisanpassungund, getDatabaseArtikelCalnovia)
        exportCalnoviaDKArtikel(tempFilename & My.Resources.DetaillierteBerechnungErgebnis_, getDatabaseDKArtikelCalnovia)
        exportCalnoviaSchrauben(tempFilename & My.Resources.DatenbankPreisanpassung, getDatabaseSchraubenCalnovia)
        exportCalnoviaSchienen(tempFilename & My.Resources.DetaillierteBerechnungErgebnis, getDatabaseSchieneCalnovia)
        exportCalnoviaStuetzen(tempFilename & My.Resources.DatenbankVerschattungMultidachflaechen, getDatabaseStuetzenCalnovia)
        exportCalnoviaHaken(tempFilename & My.Resources.FormularbemerkungHaken, getDatabaseHakenCalnovia)
        exportCalnoviaUnterkonstruktion(tempFilename & My.Resources.DatenbankVerschattungObjekt, getDatabaseUnterkonstruktionCalnovia)
        exportCalnoviaKlemmen(tempFilename & My.Resources.DatenbankCalnovia, getDatabaseKlemmenCalnovia)

    End Sub

    ''' <summary>
    ''' Asks the user for a target file, with p_Artikelgruppe suggested as the name, and writes the
    ''' given articles to it as one header line plus one line per article. p_Artikelgruppe is an
    ''' Object that is assigned directly to the dialog's FileName, so it is converted to a string at
    ''' that point. Nothing is written unless the dialog returns OK.
    ''' </summary>
    Private Sub exportCalnoviaArtikel(ByVal p_Artikelgruppe As Object, ByVal p_List As List(Of Calnovia.Artikel.Artikel))
        Dim dialog_Export As SaveFileDialog
        Dim writer_Datei As System.IO.StreamWriter
        Dim zeile_Export As String
        Dim tempArtikel As Calnovia.Artikel.Artikel

        dialog_Export = New SaveFileDialog()
        dialog_Export.FileName = p_Artikelgruppe
        dialog_Export.Filter = My.Resources.AnzeigeExel
        dialog_Export.InitialDirectory = CStr(0)
        dialog_Export.FilterIndex = 0

        dialog_Export.OverwritePrompt = True
        ' Returning here happens before any StreamWriter is created, so a cancelled export leaves
        ' an existing file untouched.
        If Not (dialog_Export.ShowDialog() = DialogResult.OK) Then
            Exit Sub
        End If

        ' False means the file is replaced rather than appended to, which matches the overwrite
        ' confirmation the dialog has already asked for.
        writer_Datei = New System.IO.StreamWriter(dialog_Export.FileName, _
        False, _
        System.Text.Encoding.UTF8)
        ' The Try begins only after the writer exists. If the constructor throws, for example
        ' because the file is locked, the exception reaches the caller with nothing to close.
        Try
        ' There are 16 labels: ten Beschreibung labels cover Beschreibung1 and then Beschreibung2,
        ' five languages each, in the de, en, es, fr, it order used by the rows. Every label, the
        ' last one included, is followed by the separator, just as every row value is, so header
        ' and rows have the same column count.
        writer_Datei.WriteLine(My.Resources.Nummer + My.Resources.Formatierungzeichen + _
        My.Resources.Verfuegbar + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
         My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
         My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
         My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Einheit + My.Resources.Formatierungzeichen + _
         My.Resources.Hersteller + My.Resources.Formatierungzeichen + _
          My.Resources.Verpackung + My.Resources.Formatierungzeichen + _
        My.Resources.Datum + My.Resources.Formatierungzeichen)

        ' An empty list still produces a file that holds only the header line.
        For Each tempArtikel In p_List
            ' A missing Beschreibung2 is replaced with a new ArtikelText, so its five columns are
            ' written from that object's values. The replacement is stored on the article itself,
            ' so the caller's object keeps it after the export. Beschreibung1 and Einheit have no
            ' such guard: Nothing there throws part-way through, leaving the header and the
            ' earlier rows in the file.
            If tempArtikel.Beschreibung2 Is Nothing Then tempArtikel.Beschreibung2 = New Galnelio.Datentypen.ArtikelText

            ' Each of the 16 values is followed by the separator, so a row contains 16 separators,
            ' including a trailing one, and lines up column for column with the header.
            zeile_Export = tempArtikel.Artikelnummer & My.Resources.Formatierungzeichen & _
            tempArtikel.ArtikelIstVerfuegbar & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung1.Beschreibung_de_DE & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung1.Beschreibung_en_GB & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung1.Beschreibung_es_ES & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung1.Beschreibung_fr_FR & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung1.Beschreibung_it_IT & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung2.Beschreibung_de_DE & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung2.Beschreibung_en_GB & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung2.Beschreibung_es_ES & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung2.Beschreibung_fr_FR & My.Resources.Formatierungzeichen & _
            tempArtikel.Beschreibung2.Beschreibung_it_IT & My.Resources.Formatierungzeichen & _
              tempArtikel.Einheit.ToString & My.Resources.Formatierungzeichen & _
              tempArtikel.Hersteller & My.Resources.Formatierungzeichen & _
              tempArtikel.Verpackungseinheit & My.Resources.Formatierungzeichen & _
              tempArtikel.UpdateDatum & My.Resources.Formatierungzeichen

            writer_Datei.WriteLine(zeile_Export)
        Next

        Finally
            ' Because this runs in Finally, the file is closed even when a row throws, and the
            ' lines written up to that point stay in the file.
            writer_Datei.Close()
            writer_Datei.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' This is the same layout as exportCalnoviaArtikel, with the article's CultureInfo added as
    ''' the last column.
    ''' </summary>
    Private Sub exportCalnoviaDKArtikel(ByVal p_Artikelgruppe As Object, ByVal p_List As List(Of Calnovia.Artikel.DKArtikel))
        Dim dialog_Export As SaveFileDialog
        Dim writer_Datei As System.IO.StreamWriter
        Dim zeile_Export As String
        Dim tempTextDKg As Calnovia.Artikel.DKArtikel

        dialog_Export = New SaveFileDialog()
        dialog_Export.FileName = p_Artikelgruppe
        dialog_Export.Filter = My.Resources.AnzeigeExel
        dialog_Export.InitialDirectory = CStr(0)
        dialog_Export.FilterIndex = 0

        dialog_Export.OverwritePrompt = True
        If Not (dialog_Export.ShowDialog() = DialogResult.OK) Then
            Exit Sub
        End If

        writer_Datei = New System.IO.StreamWriter(dialog_Export.FileName, _
        False, _
        System.Text.Encoding.UTF8)
        Try
        ' This header has 17 labels. NationeleLOC is the extra last column, and it lines up with
        ' the CultureInfo value at the end of each row.
        writer_Datei.WriteLine(My.Resources.Nummer + My.Resources.Formatierungzeichen + _
        My.Resources.Verfuegbar + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
         My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
         My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
         My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Beschreibung + My.Resources.Formatierungzeichen + _
        My.Resources.Einheit + My.Resources.Formatierungzeichen + _
         My.Resources.Hersteller + My.Resources.Formatierungzeichen + _
          My.Resources.Verpackung + My.Resources.Formatierungzeichen + _
        My.Resources.Datum + My.Resources.Formatierungzeichen + _
        My.Resources.NationeleLOC + My.Resources.Formatierungzeichen)

        For Each tempTextDKg In p_List
            ' The same Beschreibung2 guard as in exportCalnoviaArtikel applies here, and it
            ' changes the DKArtikel object in the caller's list in the same way.
            If tempTextDKg.Beschreibung2 Is Nothing Then tempTextDKg.Beschreibung2 = New Galnelio.Datentypen.ArtikelText

            ' The row holds 17 values, each followed by the separator. CultureInfo.ToString is
            ' called without a Nothing check, so an article whose CultureInfo is Nothing stops the
            ' export at that row.
            zeile_Export = tempTextDKg.Artikelnummer & My.Resources.Formatierungzeichen & _
            tempTextDKg.ArtikelIstVerfuegbar & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung1.Beschreibung_de_DE & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung1.Beschreibung_en_GB & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung1.Beschreibung_es_ES & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung1.Beschreibung_fr_FR & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung1.Beschreibung_it_IT & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung2.Beschreibung_de_DE & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung2.Beschreibung_en_GB & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung2.Beschreibung_es_ES & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung2.Beschreibung_fr_FR & My.Resources.Formatierungzeichen & _
            tempTextDKg.Beschreibung2.Beschreibung_it_IT & My.Resources.Formatierungzeichen & _
              tempTextDKg.Einheit.ToString & My.Resources.Formatierungzeichen & _
              tempTextDKg.Hersteller & My.Resources.Formatierungzeichen & _
              tempTextDKg.Verpackungseinheit & My.Resources.Formatierungzeichen & _
              tempTextDKg.UpdateDatum & My.Resources.Formatierungzeichen & _
                tempTextDKg.CultureInfo.ToString & My.Resources.Formatierungzeichen

            writer_Datei.WriteLine(zeile_Export)
        Next

        Finally
            ' Closing in Finally keeps the rows written before any failure, the same way as in
            ' exportCalnoviaArtikel.
            writer_Datei.Close()
            writer_Datei.Dispose()
        End Try

    End Sub

End Module
