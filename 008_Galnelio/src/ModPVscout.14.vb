' Exports article lists and bills of materials to semicolon-separated CSV files chosen through
' save dialogs, and writes one DXF file per roof into a chosen folder. It also exposes small
' licence and unit queries for other parts of the program. Each export opens its dialog first and
' returns without writing anything unless the dialog is confirmed with OK. The bill-of-materials
' and CAD exports share one settings check: when g_SettingsApplication or its
' PfadStuecklistenexport is Nothing, new settings are created, saved and read back, and the export
' folder is created if missing before the dialog opens there. Both wrap their work in a Try that
' reports any exception in a message box with its stack trace.
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports Calnovia.Montagesysteme
Imports Galnelio.Lastberechnung
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Stueckliste
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.CAD
Imports Galnelio.Statik
Imports System.Drawing.Drawing2D

Partial Public Module ModPVscout

    ''' <summary>Das Trennzeichen der Spalten des Artikelexports (wie in seiner Kopfzeile).</summary>
    Private Const pvscoutEftTrenner As String = ";"

    ''' <summary>
    ''' Exportiert die Artikel aller Artikelgruppen in eine CSV-Datei.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub exportALVAVELArticle()
        Dim saveFileDialog As SaveFileDialog
        Dim sw As StreamWriter
        Dim i As Galnelio.Typ.ArtikelGruppe
        Dim available As String
        Dim anzahlWR As Integer
        Dim liste As List(Of Artikel)
        Dim artikel As Artikel
        Dim artikelgruppen() As Galnelio.Typ.ArtikelGruppe
        Dim zusatzgarantie As Boolean

        saveFileDialog = New SaveFileDialog()
        saveFileDialog.FileName = "Export_PVScout_Enterprise"
        saveFileDialog.Filter = "Text (*.csv)|*.csv"
        saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        saveFileDialog.FilterIndex = 0
        saveFileDialog.OverwritePrompt = True
        'Wenn keine Datei ausgewählt wurde, Sub verlassen.
        If saveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'Datei für Schreibvorgänge öffnen und Kopfzeile schreiben.
        sw = New StreamWriter(saveFileDialog.FileName)
        sw.WriteLine("Artikelgruppe;Artikelnummer;Beschreibung;Anzahl;Zusatzgarantie")

        ' GetValues returns every ArtikelGruppe value sorted by its underlying value, so the file
        ' is grouped in that order, and a group with no articles adds no rows.
        artikelgruppen = CType([Enum].GetValues(GetType(Galnelio.Typ.ArtikelGruppe)), Galnelio.Typ.ArtikelGruppe())

        For Each i In artikelgruppen
            ' anzahlWR and available are reset once per group, not per article, so an article that
            ' is neither Wechselrichter nor PVModul repeats the values of the last such article
            ' before it in the same group, or 0 and "false" if none came before.
            anzahlWR = 0
            available = "false"

            'Liste aller Artikel einer Artikelgruppe.
            liste = g_dlgMain_HoleArtiekelmitArtikelgruppe(i, True)

            For Each artikel In liste
                If TypeOf artikel Is Wechselrichter Then
                    ' getAnzahlkVAWR has overloads for Wechselrichter and PVModul, and the cast
                    ' chooses which one runs.
                    anzahlWR = Wechselrichter.getAnzahlkVAWR(CType(artikel, Wechselrichter))
                ElseIf TypeOf artikel Is Galnelio.Artikel.PVModul Then
                    anzahlWR = Wechselrichter.getAnzahlkVAWR(CType(artikel, Galnelio.Artikel.PVModul))
                    zusatzgarantie = NOKSolarmodul.getZusatzgarantie(CType(artikel, Galnelio.Artikel.PVModul))
                    ' Boolean.ToString gives "True" or "False", so module rows read capitalised
                    ' while the reset value written for other articles is lowercase "false".
                    available = zusatzgarantie.ToString()
                End If

                ' Fields are joined with the separator but not quoted, so the five columns of the
                ' header only line up while no field contains a semicolon.
                sw.WriteLine(i.ToString() + pvscoutEftTrenner +
                             artikel.Artikelnummer + pvscoutEftTrenner +
                             artikel.getBeschreibung1() + pvscoutEftTrenner +
                             CStr(anzahlWR) + pvscoutEftTrenner +
                             available)
            Next
        Next

        'Datei schließen.
        sw.Close()
        sw.Dispose()

    End Sub

    ''' <summary>
    ''' Exportiert die verfügbaren Artikel der übergebenen Liste in eine CSV-Datei.
    ''' </summary>
    ''' <param name="p_Artikelgruppe">Die Artikelgruppe als Zeichenkette.</param>
    ''' <param name="p_List">Die Liste der zu exportierenden Artikel.</param>
    ''' <remarks></remarks>
    Public Sub exportALVAVELManuelleArticle(ByVal p_Artikelgruppe As String, ByVal p_List As List(Of Artikel))
        Dim saveFileDialog As SaveFileDialog
        Dim sw As StreamWriter

        saveFileDialog = New SaveFileDialog()
        ' The suggested file name ends with p_Artikelgruppe, which is also written alone as the
        ' first line, before the column header.
        saveFileDialog.FileName = "Export_PVScout_Enterprise_" & p_Artikelgruppe
        saveFileDialog.Filter = "Text (*.csv)|*.csv"
        saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        saveFileDialog.FilterIndex = 0
        saveFileDialog.OverwritePrompt = True
        'Wenn keine Datei ausgewählt wurde, Sub verlassen.
        If saveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'Datei für Schreibvorgänge öffnen und Kopfzeile Schreiben.
        sw = New StreamWriter(saveFileDialog.FileName)
        sw.WriteLine(p_Artikelgruppe)
        sw.WriteLine("Artikelnummer;Beschreibung;Preis;Verfügbar")

        'Alle verfügbaren Artikel aus Übergabeliste in Datei schreiben.
        Dim article As Artikel
        For Each article In p_List
            ' Unavailable articles are skipped, so the Verfügbar column of every written row reads
            ' True.
            If article.ArtikelIstVerfuegbar = False Then
                Continue For
            Else
                ' CStr formats Preis with the current culture, so a German culture writes a
                ' decimal comma, such as 12,5.
                sw.WriteLine(article.Artikelnummer + pvscoutEftTrenner +
                article.getBeschreibung1() + pvscoutEftTrenner +
                CStr(article.Preis) + pvscoutEftTrenner +
                CStr(article.ArtikelIstVerfuegbar))
            End If
        Next
        sw.Close()
        sw.Dispose()

    End Sub

    ''' <summary>
    ''' Entry point for callers outside the module, and the same export that the event-style handler
    ''' below starts.
    ''' </summary>
    Public Sub startStuecklistenExportOutside(ByVal pExportBestellliste As Boolean)
        starteStuecklistenExport(pExportBestellliste)
    End Sub

    ''' <summary>
    ''' sender and e are ignored, and only the order-list flag is passed on.
    ''' </summary>
    Private Sub stuecklisteStuecklistenExportStart(ByVal sender As Object, ByVal e As Object, ByVal pExportBestellliste As Boolean)
        starteStuecklistenExport(pExportBestellliste)
    End Sub

    ''' <summary>
    ''' Loads either the order list or the bill of materials and numbers its items, then writes a
    ''' header and one line per item as UTF-8 text, with columns chosen by the settings.
    ''' </summary>
    Private Sub starteStuecklistenExport(ByVal pExportBestellliste As Boolean)

        Try

            Dim dlgFilespeichern As New SaveFileDialog
            ' The file types are the dialog's filter (the order list its own); the file name stays empty.
            dlgFilespeichern.Filter = Tools.StringTools.getFilterstring(11)
            If pExportBestellliste Then
                ' For the order list, this filter replaces the general one, so the dialog offers
                ' only the *_BL.csv pattern.
                dlgFilespeichern.Filter = Tools.StringTools.UeberSetzeFilterstring("CSV-Bestellliste (*_BL.csv)|*_BL.csv")
            End If
            dlgFilespeichern.FilterIndex = 0
            dlgFilespeichern.OverwritePrompt = True

            ' New settings are saved and then read back, in that order, before
            ' PfadStuecklistenexport is used for the start folder below.
            If (g_SettingsApplication Is Nothing OrElse g_SettingsApplication.PfadStuecklistenexport Is Nothing) Then
                g_SettingsApplication = New Galnelio.Settings()
                g_SettingsApplication.SaveSettings()
                g_SettingsApplication.ReadSettings()
            End If

            ' An empty or Nothing path leaves the dialog on its default folder; otherwise the
            ' folder is created first, so the dialog can open in it.
            If Not String.IsNullOrEmpty(g_SettingsApplication.PfadStuecklistenexport) Then
                If Not System.IO.Directory.Exists(g_SettingsApplication.PfadStuecklistenexport) Then
                    System.IO.Directory.CreateDirectory(g_SettingsApplication.PfadStuecklistenexport)
                End If
                dlgFilespeichern.InitialDirectory = g_SettingsApplication.PfadStuecklistenexport
            End If

            If dlgFilespeichern.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim stueckliste As BillOfMaterials
                stueckliste = Nothing
                If pExportBestellliste Then
                    stueckliste = g_projekt.getBestellStuecklisteByID(-1, -1, True)
                Else
                    stueckliste = g_projekt.getStuecklisteByID(-1, -1, True)
                End If

                ' mainSchneeBerechnung runs with the current time and c_AnzahlDatenbanken before
                ' anything is written; a missing or empty list ends the export with a notice, and
                ' no file is created.
                If Not stueckliste Is Nothing AndAlso stueckliste.Count > 0 Then
                    stueckliste.mainSchneeBerechnung(Date.Now, c_AnzahlDatenbanken)
                Else
                    ModMsgBox.MsgBox(String.Format(Tools.StringTools.UeberSetzeFilterstring("Es ist keine Stückliste für den Export vorhanden!"), dlgFilespeichern.FileName), MsgBoxStyle.Information, My.Application.Info.ProductName)
                    Exit Sub
                End If

                'Erstelle Output-Datei. Bei vorhandenem File wird Inhalt überschrieben
                Dim sw As StreamWriter
                Try
                    ' The False argument overwrites an existing file instead of appending, and
                    ' Encoding.UTF8 makes the StreamWriter start the file with a byte order mark.
                    sw = New StreamWriter(dlgFilespeichern.FileName, False, Encoding.UTF8)
                Catch ex As Exception
                    ModMsgBox.MsgBox(String.Format(Tools.StringTools.UeberSetzeFilterstring("Bestellliste konnte nicht in definierte Stückliste {0} exportiert werden. Vermutlich ist die Datei bereits vorhanden und kann nicht geschrieben werden."), dlgFilespeichern.FileName), MsgBoxStyle.Information, My.Application.Info.ProductName)
                    Exit Sub
                End Try

                Dim laufzeile As String = ""

                ' Items with a positive Anzahl get consecutive positions from 1, and all others
                ' get -1; for example, quantities 3, 0, 2 give positions 1, -1, 2.
                Dim laufnummer As Integer = 0
                For i As Integer = 1 To stueckliste.Count
                    If stueckliste.Items(i - 1).Anzahl > 0 Then
                        laufnummer += 1
                        stueckliste.Items(i - 1).Position = laufnummer
                    Else
                        stueckliste.Items(i - 1).Position = -1
                    End If
                Next

                Dim decimalseperator As String = g_SettingsApplication.DecimalnummerCSVExport

                ' Nothing becomes ",", and "," and "." both become ","; any other setting, such as
                ' ";", reaches the line helpers unchanged.
                If decimalseperator Is Nothing Then
                    decimalseperator = ","
                End If
                If decimalseperator = "," Or
                    decimalseperator = "." Then
                    decimalseperator = ","
                End If

                ' The six calls fix the column order, and each item row below repeats the same
                ' order, so header and data columns line up.
                erzeugeKopfZeileStueckliste(laufzeile, g_SettingsApplication.ZeichenkombinationAnfang, decimalseperator)
                erzeugeKopfZeileStueckliste(laufzeile, g_SettingsApplication.Menge, decimalseperator)
                erzeugeKopfZeileStueckliste(laufzeile, g_SettingsApplication.Einheit, decimalseperator)
                erzeugeKopfZeileStueckliste(laufzeile, g_SettingsApplication.Beschreibung, decimalseperator)
                erzeugeKopfZeileStueckliste(laufzeile, g_SettingsApplication.Leistung, decimalseperator)
                erzeugeKopfZeileStueckliste(laufzeile, g_SettingsApplication.ArtikelgruppeCSVExport, decimalseperator)

                ' Every line, the header included, ends with a trailing semicolon before the line
                ' break.
                laufzeile = laufzeile + ";" + vbNewLine

                For Each element As BillOfMaterialsItem In stueckliste.Items
                    ' Nothing items and items with Anzahl of 0 or less produce no line, which
                    ' matches the -1 positions given above.
                    If element Is Nothing OrElse element.Anzahl <= 0 Then

                    Else
                        erzeugeZeileStueckliste(laufzeile, g_SettingsApplication.ZeichenkombinationAnfang, decimalseperator, element)
                        erzeugeZeileStueckliste(laufzeile, g_SettingsApplication.Menge, decimalseperator, element)
                        erzeugeZeileStueckliste(laufzeile, g_SettingsApplication.Einheit, decimalseperator, element)
                        erzeugeZeileStueckliste(laufzeile, g_SettingsApplication.Beschreibung, decimalseperator, element)
                        erzeugeZeileStueckliste(laufzeile, g_SettingsApplication.Leistung, decimalseperator, element)
                        erzeugeZeileStueckliste(laufzeile, g_SettingsApplication.ArtikelgruppeCSVExport, decimalseperator, element)
                        laufzeile = laufzeile + ";" + vbNewLine
                    End If
                Next

                ' The whole text is built in laufzeile and written in one call after all items are
                ' processed.
                sw.Write(laufzeile)

                sw.Close()

            End If
            dlgFilespeichern.Dispose()

        Catch ex As Exception
            ' Any failure during dialog, list building or writing ends here and shows its message
            ' and stack trace.
            ModMsgBox.MsgBox(ex.Message & vbCrLf & "Es ist ein unerwarteter Fehler aufgetreten. Bitte versuchen Sie es noch einmal oder kontaktieren Sie uns." & vbCrLf & ex.StackTrace, MsgBoxStyle.Information, My.Application.Info.ProductName)
        End Try
    End Sub

    ''' <summary>
    ''' p_Filepath has no type, so it arrives as Object and is converted with CStr twice.
    ''' </summary>
    Private Function getFolder(ByVal p_Filepath) As String

        Dim ret As String = String.Empty

        ' Removes every occurrence of "Obrotor-Export-" followed by the last backslash-separated
        ' segment. If that text does not occur, the path comes back unchanged.
        ret = CStr(p_Filepath).Replace("Obrotor-Export-" + CStr(p_Filepath).Split("\"c).Last(), "")

        Return ret

    End Function

    ''' <summary>
    ''' Returns False without doing any work, and so does cadExportFreigeschalten below.
    ''' </summary>
    Private Function starteObrotorExport(ByVal sender As Object, ByVal e As Object) As Boolean
        Return False
    End Function

    Public Function cadExportFreigeschalten() As Boolean
        Return False
    End Function

    ''' <summary>Die Vollversion (nur mit gültiger Lizenz, Galnelio.Lizenz.LizenzInfo.istVollversion).</summary>
    Public Function IstVollversion() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>Der Ordner der Artikeldatenbanken (getPfadDatabaseInklDirectorySeparatorChar), in den das Update die Artikel schreibt.</summary>
    Public Function GetArtikelDataPath() As String
        Return ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
    End Function

    ''' <summary>Die Einheiten von Spannung, Strom und Leistung in den Spaltenköpfen der Verschaltung (V, A, W).</summary>
    Public Function getEinheitSpannung() As String
        Return "V"
    End Function

    Public Function getEinheitStrom() As String
        Return "A"
    End Function

    Public Function getEinheitLeistung() As String
        Return "W"
    End Function

    ''' <summary>Die Dachzeichnung ist Teil der Vollversion.</summary>
    Public Function istDachzeichnungLizenziert() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>Der Speicher gehört zur Vollversion und folgt dem Akku-Schalter (ohne Lizenz False).</summary>
    Public Function istSpeicherLizenziert() As Boolean
        ' AndAlso skips AkkuAktiv when there is no full licence, so the storage switch is only
        ' read for the full version.
        Return Galnelio.Lizenz.LizenzInfo.istVollversion() AndAlso ModStyleVerwaltung.AkkuAktiv()
    End Function

    ''' <summary>Die Lastgangberechnung gehört zu den Verbrauchsdaten (ModStyleVerwaltung.VerbrauchAktiv).</summary>
    Public Function istLastgangBerechnungAktiv() As Boolean
        Return ModStyleVerwaltung.VerbrauchAktiv()
    End Function

    ''' <summary>
    ''' sender and e are ignored, and the export runs the same way however it is triggered.
    ''' </summary>
    Private Sub CADExportStart(ByVal sender As Object, ByVal e As Object)
        starteCADExport()
    End Sub

    ''' <summary>
    ''' Works out one DXF file path per roof in the chosen folder, hands it to the roof and writes
    ''' the roof's DXF file there (CadExportDach).
    ''' </summary>
    Private Sub starteCADExport()

        Dim f As Dachzeichnung
        Dim filepath As Object
        Dim validPath As Boolean
        Dim _spaltenkopf As String
        Dim _kopierzeilen As Object
        Dim fileE As String

        Try

            Dim dlgFilespeichern As New FolderBrowserDialog

            ' This is the same settings check as in the bill-of-materials export, here used to
            ' preselect the folder instead of a file.
            If (g_SettingsApplication Is Nothing OrElse g_SettingsApplication.PfadStuecklistenexport Is Nothing) Then
                g_SettingsApplication = New Galnelio.Settings()
                g_SettingsApplication.SaveSettings()
                g_SettingsApplication.ReadSettings()
            End If

            If Not String.IsNullOrEmpty(g_SettingsApplication.PfadStuecklistenexport) Then
                If Not System.IO.Directory.Exists(g_SettingsApplication.PfadStuecklistenexport) Then
                    System.IO.Directory.CreateDirectory(g_SettingsApplication.PfadStuecklistenexport)
                End If

                dlgFilespeichern.SelectedPath = g_SettingsApplication.PfadStuecklistenexport

            End If

            If dlgFilespeichern.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' With no roofs, the export ends after the notice, before any path is worked out.
                If getDaecher().Count <= 0 Then
                    ModMsgBox.MsgBox(String.Format(Tools.StringTools.UeberSetzeFilterstring("Es ist kein Dach für den CAD-Export vorhanden!"), dlgFilespeichern.SelectedPath), MsgBoxStyle.Information, My.Application.Info.ProductName)
                    Exit Sub
                End If

                filepath = dlgFilespeichern.SelectedPath

                For Each f In getDaecher()
                    ' Without a project name, the file is named after the roof alone, for example
                    ' Süd.dxf.
                    _kopierzeilen = f.Name & ".dxf"

                    If g_projekt.getProjektname() IsNot Nothing Then
                        ' Dateiname des Projekts ohne Pfad und Endung
                        fileE = System.IO.Path.GetFileName(g_projekt.getProjektname())
                        ' The project file name is cut before its extension (.pvs). Example:
                        ' "C:\p\Haus.pvs" with roof "Süd" gives "Haus_Süd.dxf".
                        _kopierzeilen = fileE.Substring(0, fileE.IndexOf(ApplicationFileInfo.Dateiendung)) & "_" & f.Name & ".dxf"
                    End If

                    ' All roofs write into the one folder selected in the dialog.
                    _spaltenkopf = System.IO.Path.Combine(CStr(filepath), CStr(_kopierzeilen))

                    validPath = True
                    ' Only an existing file triggers the Yes/No prompt; answering No skips this
                    ' roof and the loop goes on with the next one.
                    If System.IO.File.Exists(_spaltenkopf) Then
                        If ModMsgBox.MsgBox(String.Format(Tools.StringTools.UeberSetzeFilterstring("Der Projekt-Ordner" & vbNewLine & "{0}" & vbNewLine & "ist nicht vorhanden. Möchten Sie ihn legen?"), _spaltenkopf), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.No Then
                            validPath = False
                        End If
                    End If

                    If validPath Then
                        ' The path is stored on the roof before CadExportDach writes the file, and
                        ' the same path is passed to both calls.
                        f.Dach_setzeCADExportPfad(_spaltenkopf)
                        CadExportDach(f, _spaltenkopf)
                    End If

                Next

            End If
            ' The dialog is disposed after the loop, on the path where no exception occurred.
            dlgFilespeichern.Dispose()

        Catch ex As Exception
            ModMsgBox.MsgBox(ex.Message & vbCrLf & "Es ist ein unerwarteter Fehler aufgetreten. Bitte versuchen Sie es noch einmal oder kontaktieren Sie uns." & vbCrLf & ex.StackTrace, MsgBoxStyle.Information, My.Application.Info.ProductName)
        End Try
    End Sub

End Module
