' Exports data into semicolon-separated CSV files whose path the user picks in a save dialog; if
' the dialog is not confirmed with OK, nothing is read or written. The two article exports collect
' article lists from the inverter and PV module databases and from eight catalog lookups in
' ModDatenbankCalnovia, merge the non-null lists into one list, and write a header plus one row
' per article. They differ only in the third column and in how the article number is formatted.
' The location export scans the map-data import folder for .kar files and builds a Standort from
' each. It writes one row for each Standort with identifier "15001" and takes the city name from
' g_StandortListe.
Imports System.IO
Imports Galnelio.Artikel
Imports Galnelio.Common.mdlStringExtensions
Imports Galnelio.Helper
Imports Galnelio.Standort


Partial Module ModPVscout
    ''' <summary>
    ''' Must be filled before exportALVAVELStandorte is called, because the location names are read from
    ''' it.
    ''' </summary>
    Public g_StandortListe As Galnelio.StandortListe

    ''' <summary>
    ''' Standard Methode für den Export der Artikeldatenbanken in CSV Listen
    ''' </summary>
    Public Sub exportArtikelInCSV()
        Dim x_sfd As SaveFileDialog
        Dim x_sw As StreamWriter
        Dim x_listArtikel As List(Of Artikel)

        Dim listMessageArtikel As IEnumerable(Of Artikel)
        Dim listDKArtikel As IEnumerable(Of Artikel)
        Dim listStuetzenArtikel As IEnumerable(Of Artikel)
        Dim listDachhakenArtikel As IEnumerable(Of Artikel)
        Dim listUnterkonstruktionsArtikel As IEnumerable(Of Artikel)
        Dim listKlemmenArtikel As IEnumerable(Of Artikel)
        Dim listSchienenArtikel As IEnumerable(Of Artikel)
        Dim listWechselrichterArtikel As IEnumerable(Of Artikel)
        Dim listSchraubenArtikel As IEnumerable(Of Artikel)
        Dim listPVModulArtikel As IEnumerable(Of Artikel)

        'csv Datei anlegen
        x_sfd = New SaveFileDialog
        x_sfd.Title = "Artikel exportieren"
        x_sfd.Filter = "CSV-Datei (.csv)|*.csv"
        x_sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        x_sfd.FilterIndex = 0
        x_sfd.RestoreDirectory = True

        ' Cancelling returns here, before any database is queried or any file is created.
        If x_sfd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        x_listArtikel = New List(Of Artikel)

        'mit Listen füllen
        listWechselrichterArtikel = getWechselrichterDatabase()
        listPVModulArtikel = getPVModulDatabase()
        listMessageArtikel = ModDatenbankCalnovia.getDatabaseArtikelCalnovia()
        listDKArtikel = ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia()
        listDachhakenArtikel = ModDatenbankCalnovia.getDatabaseHakenCalnovia()
        listKlemmenArtikel = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
        listSchienenArtikel = ModDatenbankCalnovia.getDatabaseSchieneCalnovia()
        listSchraubenArtikel = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()
        listStuetzenArtikel = ModDatenbankCalnovia.getDatabaseStuetzenCalnovia()
        listUnterkonstruktionsArtikel = ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia()

        'Artikel zum Export aus allen Listen zusammen suchen
        If listWechselrichterArtikel IsNot Nothing Then x_listArtikel.AddRange(listWechselrichterArtikel)
        ' Any source may return Nothing and is then skipped. The order of these calls sets the row
        ' order in the file: inverters first, then PV modules, then the eight catalog groups.
        If listPVModulArtikel IsNot Nothing Then x_listArtikel.AddRange(listPVModulArtikel)
        If listMessageArtikel IsNot Nothing Then x_listArtikel.AddRange(listMessageArtikel)
        If listDKArtikel IsNot Nothing Then x_listArtikel.AddRange(listDKArtikel)
        If listDachhakenArtikel IsNot Nothing Then x_listArtikel.AddRange(listDachhakenArtikel)
        If listKlemmenArtikel IsNot Nothing Then x_listArtikel.AddRange(listKlemmenArtikel)
        If listSchienenArtikel IsNot Nothing Then x_listArtikel.AddRange(listSchienenArtikel)
        If listSchraubenArtikel IsNot Nothing Then x_listArtikel.AddRange(listSchraubenArtikel)
        If listStuetzenArtikel IsNot Nothing Then x_listArtikel.AddRange(listStuetzenArtikel)
        If listUnterkonstruktionsArtikel IsNot Nothing Then x_listArtikel.AddRange(listUnterkonstruktionsArtikel)

        ' Opening with only a path replaces any existing file at that location.
        x_sw = New StreamWriter(x_sfd.FileName)

        ' The header names three columns to match the three fields joined by ";" in each data row.
        x_sw.WriteLine("ArtikelNummer;Name;Preis")

        For Each x_artikel As Artikel In x_listArtikel
            ' Articles without an article number produce no row. Because VB string comparison
            ' treats Nothing like an empty string, an ArtNr of Nothing is skipped too.
            If x_artikel.ArtNr <> String.Empty Then
                ' The article number passes through CStrNull with the Quavitec_BN number type,
                ' whereas exportArtikelInCSVRenriza writes ArtNr unchanged.
                x_sw.WriteLine(CStrNull(x_artikel.ArtNr, Galnelio.ERP.OrderData.enumArtNrTypen.Quavitec_BN) & ";" & x_artikel.getBeschreibung1() & ";" & x_artikel.Preis)
            End If
        Next

        x_sw.Flush()
        x_sw.Close()
    End Sub

    '''<summary>
    ''' Export der Artikeldatenbanken in eine CSV Liste
    '''</summary>
    Public Sub exportArtikelInCSVRenriza()
        Dim x_sfd As SaveFileDialog
        Dim x_sw As StreamWriter
        Dim x_listArtikel As List(Of Artikel)

        Dim listMessageArtikel As IEnumerable(Of Artikel)
        Dim listDKArtikel As IEnumerable(Of Artikel)
        Dim listStuetzenArtikel As IEnumerable(Of Artikel)
        Dim listDachhakenArtikel As IEnumerable(Of Artikel)
        Dim listUnterkonstruktionsArtikel As IEnumerable(Of Artikel)
        Dim listKlemmenArtikel As IEnumerable(Of Artikel)
        Dim listSchienenArtikel As IEnumerable(Of Artikel)
        Dim listWechselrichterArtikel As IEnumerable(Of Artikel)
        Dim listSchraubenArtikel As IEnumerable(Of Artikel)
        Dim listPVModulArtikel As IEnumerable(Of Artikel)

        'csv Datei anlegen
        x_sfd = New SaveFileDialog
        x_sfd.Title = "Artikel exportieren"
        x_sfd.Filter = "CSV-Datei (.csv)|*.csv"
        x_sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        x_sfd.FilterIndex = 0
        x_sfd.RestoreDirectory = True

        ' As in exportArtikelInCSV, cancelling leaves before any database access or file creation.
        If x_sfd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        x_listArtikel = New List(Of Artikel)

        'mit Listen füllen
        listWechselrichterArtikel = getWechselrichterDatabase()
        listPVModulArtikel = getPVModulDatabase()
        listMessageArtikel = ModDatenbankCalnovia.getDatabaseArtikelCalnovia()
        listDKArtikel = ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia()
        listDachhakenArtikel = ModDatenbankCalnovia.getDatabaseHakenCalnovia()
        listKlemmenArtikel = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
        listSchienenArtikel = ModDatenbankCalnovia.getDatabaseSchieneCalnovia()
        listSchraubenArtikel = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()
        listStuetzenArtikel = ModDatenbankCalnovia.getDatabaseStuetzenCalnovia()
        listUnterkonstruktionsArtikel = ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia()

        'Artikel zum Export aus allen Listen zusammen suchen
        If listWechselrichterArtikel IsNot Nothing Then x_listArtikel.AddRange(listWechselrichterArtikel)
        If listPVModulArtikel IsNot Nothing Then x_listArtikel.AddRange(listPVModulArtikel)
        If listMessageArtikel IsNot Nothing Then x_listArtikel.AddRange(listMessageArtikel)
        If listDKArtikel IsNot Nothing Then x_listArtikel.AddRange(listDKArtikel)
        If listDachhakenArtikel IsNot Nothing Then x_listArtikel.AddRange(listDachhakenArtikel)
        If listKlemmenArtikel IsNot Nothing Then x_listArtikel.AddRange(listKlemmenArtikel)
        If listSchienenArtikel IsNot Nothing Then x_listArtikel.AddRange(listSchienenArtikel)
        If listSchraubenArtikel IsNot Nothing Then x_listArtikel.AddRange(listSchraubenArtikel)
        If listStuetzenArtikel IsNot Nothing Then x_listArtikel.AddRange(listStuetzenArtikel)
        ' The list is assembled from the same ten sources and in the same order as in
        ' exportArtikelInCSV, so both files list articles in the same sequence.
        If listUnterkonstruktionsArtikel IsNot Nothing Then x_listArtikel.AddRange(listUnterkonstruktionsArtikel)

        x_sw = New StreamWriter(x_sfd.FileName)

        x_sw.WriteLine("ArtikelNummer;Name;Preis")

        For Each x_artikel As Artikel In x_listArtikel
            ' As in the other export, an ArtNr that is empty or Nothing is not written.
            If x_artikel.ArtNr <> String.Empty Then
                ' The third column carries BestellNummer rather than Preis, although the header
                ' line is the same as in exportArtikelInCSV.
                x_sw.WriteLine(x_artikel.ArtNr & ";" & x_artikel.getBeschreibung1() & ";" & x_artikel.BestellNummer)
            End If
        Next

        x_sw.Flush()
        x_sw.Close()
    End Sub

    'exportiert eine CSV-Liste mit Angaben zu den Standorten der Kartendaten
    Public Sub exportALVAVELStandorte()

        Dim dateinamenKartenDaten As String()
        Dim fiStandort As FileInfo
        Dim saveDialog As SaveFileDialog
        Dim sw As StreamWriter
        Dim aktStandort As Standort
        Dim zeile As String
        Dim ganzeMikro As String
        Dim mega As Decimal
        Dim micro As Decimal
        Dim summe As Decimal

        saveDialog = New SaveFileDialog
        saveDialog.Title = "Standorte exportieren"
        saveDialog.Filter = "CSV-Datei (.csv)|*.csv"
        saveDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        saveDialog.FilterIndex = 0
        saveDialog.RestoreDirectory = True

        If saveDialog.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        ' Passing False overwrites any existing file. Encoding.UTF8 writes a byte order mark at
        ' the start of the file.
        sw = New StreamWriter(saveDialog.FileName, False, System.Text.Encoding.UTF8)

        ' The Finally block closes the writer even if reading the folder or parsing a file name
        ' throws. Without a Catch, that exception still reaches the caller.
        Try
            sw.WriteLine("City;Lieferant;Micro;Summe")

            'Kartendaten auf *.kar setzen
            dateinamenKartenDaten = Directory.GetFiles(ModPaths.g_StrImportPathKartenDaten, "*.kar")

            'jeden Dateinamen einem Standort zuordnen
            For Each fiStandort In (From datei In dateinamenKartenDaten
                                    Select fi = New FileInfo(datei)
                                    Where fi.Name.EndsWith(".kar"))

                ' With a three-letter extension pattern, Directory.GetFiles also matches longer
                ' extensions such as ".kar1"; the query's EndsWith filter keeps only names that
                ' really end in ".kar". The Standort gets the folder path with a trailing
                ' backslash and the file name with every ".kar" occurrence removed.
                aktStandort = New Standort(fiStandort.DirectoryName & "\", fiStandort.Name.Replace(".kar", String.Empty))

                ' Only locations with identifier "15001" produce a row; all other files are passed
                ' over without output.
                If aktStandort.Kennung = "15001" Then
                    zeile = String.Empty
                    ganzeMikro = String.Empty
                    mega = 0
                    micro = 0
                    summe = 0

                    If fiStandort.Name.EndsWith(".kar") Then
                        zeile = zeile & g_StandortListe.getString(aktStandort.GemeindeSchluessel) & ";"
                        zeile = zeile & aktStandort.Lieferant.ToString() & ";"

                        ' Reads six characters that sit nine characters before the end of the
                        ' name, just before ".kar" and three more characters. For example, with
                        ' "ABC_123456xyz.kar" (length 17), the start is 17 - 13 = 4, giving
                        ' "123456", so mega = 12, micro = 3456 and summe = 3468. A name shorter
                        ' than 13 characters makes Substring throw. Non-numeric characters make
                        ' CDec throw.
                        ganzeMikro = fiStandort.Name.Substring(fiStandort.Name.Length - 13, 6)
                        mega = CDec(ganzeMikro.Substring(0, 2))
                        micro = CDec(ganzeMikro.Substring(2, 4))
                        summe = mega + micro

                        ' Only micro and the sum are written; mega appears in the output only as
                        ' part of summe.
                        zeile = zeile & micro & ";"
                        zeile = zeile & summe.ToString()
                    Else
                        ' This branch writes the DWD supplier with fixed values, giving Micro 1981
                        ' and Summe 20 + 1981 = 2001.
                        zeile = zeile & g_StandortListe.getString(aktStandort.GemeindeSchluessel) & ";"
                        zeile = zeile & Galnelio.Standort.Typ.Lieferant.LIEFERANT_DWD.ToString() & ";"

                        mega = 20
                        micro = 1981
                        summe = mega + micro

                        zeile = zeile & micro & ";"
                        zeile = zeile & summe.ToString()
                    End If

                    ' One row per matching file, in the order Directory.GetFiles returned the
                    ' names; that order is not guaranteed to be sorted.
                    sw.WriteLine(zeile)
                End If

            Next

            sw.Flush()
        Finally
            ' Closing here releases the output file on both normal and exceptional exit. Any rows
            ' written before an exception remain in the file.
            sw.Close()
        End Try

    End Sub

End Module
