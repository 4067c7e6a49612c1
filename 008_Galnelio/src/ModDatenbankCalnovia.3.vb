' Exports eight article groups from the Calnovia database into one semicolon-separated file picked
' by the user. After the path is chosen, a single writer is opened and each group is fetched
' through its own getDatabase…Calnovia function. Each group is written as a header row followed by
' one row per article, in a fixed order from parts to clamps. All sections share that writer,
' which the Finally block closes.
Imports System.IO, System.Text
Imports Calnovia.Artikel

Partial Module ModDatenbankCalnovia

    Public Sub export_CalnoviaArtikel()
        Dim artikelliste As List(Of Artikel), dkListe As List(Of DKArtikel), hakenListe As List(Of Haken), klemmenListe As List(Of Klemme), schienenliste As List(Of Schiene), schraubenListe As List(Of Schraube), stuetzenliste As List(Of Stuetze), unterkonstruktionListe As List(Of Unterkonstruktion)

        Dim art As Artikel, dkart As DKArtikel, hak As Haken, kl As Klemme, sch As Schiene, schr As Schraube, stuetz As Stuetze, uk As Unterkonstruktion
        Dim speicherdia As SaveFileDialog
        Dim sr As StreamWriter

        speicherdia = New SaveFileDialog
        speicherdia.Filter = "CSV-Datei (*.csv)|*.csv"
        speicherdia.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        speicherdia.FilterIndex = 0
        speicherdia.RestoreDirectory = True
        ' Cancelling leaves before any file is created.
        If speicherdia.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' False overwrites an existing file rather than appending, and Encoding.Unicode writes
        ' UTF-16 with a byte order mark.
        sr = New StreamWriter(speicherdia.FileName, False, Encoding.Unicode)
        Try

        artikelliste = getDatabaseArtikelCalnovia()
        ' Header rows begin with a semicolon, so the section name lands in the second column while
        ' article rows put the number in the first.
        sr.WriteLine(";Teiletabelle")
        For Each art In artikelliste
            sr.WriteLine(art.Artikelnummer & ";" & art.Beschreibung & ";")
        Next

        dkListe = getDatabaseDKArtikelCalnovia()
        ' Only the set section drops its header when the list is empty; every other section writes
        ' its header even with no articles.
        If dkListe.Count > 0 Then
            sr.WriteLine(";Setztabelle")
            For Each dkart In dkListe
                sr.WriteLine(dkart.Artikelnummer & ";" & dkart.Beschreibung & ";")
            Next
        End If

        schraubenListe = getDatabaseSchraubenCalnovia()
        sr.WriteLine(";Schraubentabelle")
        For Each schr In schraubenListe
            sr.WriteLine(schr.Artikelnummer & ";" & schr.Beschreibung & ";")
        Next

        schienenliste = getDatabaseSchieneCalnovia()
        sr.WriteLine(";Schienentabelle")
        For Each sch In schienenliste
            ' A failed write for one rail shows a message and continues with the next rail; other
            ' sections lack this guard, so an exception there ends the export.
            Try
                sr.WriteLine(sch.Artikelnummer & ";" & sch.Beschreibung & "")
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show("Fehler beim Exportieren der Schiene")
            End Try
        Next

        stuetzenliste = getDatabaseStuetzenCalnovia()
        sr.WriteLine(";Stützentabelle")
        For Each stuetz In stuetzenliste
            sr.WriteLine(stuetz.Artikelnummer & ";" & stuetz.Beschreibung & ";")
        Next

        hakenListe = getDatabaseHakenCalnovia()
        sr.WriteLine(";Hakentabelle")
        For Each hak In hakenListe
            ' Hook rows add a third column with the available coverings as text.
            sr.WriteLine(hak.Artikelnummer & ";" & hak.Beschreibung & ";" & hak.verfuegbareEindeckungen.ToString & "")
        Next

        unterkonstruktionListe = getDatabaseUnterkonstruktionCalnovia()
        sr.WriteLine(";Unterkonstruktionstabelle")
        For Each uk In unterkonstruktionListe
            sr.WriteLine(uk.Artikelnummer & ";" & uk.Beschreibung & ";")
        Next

        klemmenListe = getDatabaseKlemmenCalnovia()
        sr.WriteLine(";Klemmentabelle")
        For Each kl In klemmenListe
            sr.WriteLine(kl.Artikelnummer & ";" & kl.Beschreibung & ";")
        Next

        Finally
            ' Closing here flushes buffered rows even when a database call throws, and the
            ' exception still reaches the caller.
            sr.Close()
        End Try

    End Sub

End Module
