' Imports a semicolon-separated supplier file of prices and availabilities, stores both as XML
' databases, and can cross-check those databases against the LANDANEX article catalogue.
' ImportVerfuegbarkeitUndPreise parses the file into two lists and serializes them.
' CheckArtikelUndDerenPreiseVerfuegbarkeiten reads the stored databases back, compares them with
' the catalogue from getAlleLANDANEXArtikel, and writes a text report. The check only sees what
' the import last saved, so the import should run first.
Imports Galnelio.Artikel
Imports Galnelio.Helper.XML
Imports Galnelio.Artikel.Artikel
Imports System.IO
Imports System.Text

Namespace LANDANEX
Public Module ModImportPreise

    ''' <summary>
    ''' Reads the file line by line and builds one price list and one availability list, then saves
    ''' both lists, replacing what the database directory held before.
    ''' </summary>
    Public Sub ImportVerfuegbarkeitUndPreise(ByVal p_pathWithName As String)
        Dim L_Culture As System.Globalization.CultureInfo
        Dim lo_streamReader As IO.StreamReader
        Dim lineReadIn As String
        Dim al_preise As Object
        Dim al_verfuegbarkeiten As Object
        Dim lineSplitted() As String
        Dim ls_artNr As String
        Dim ad_Preis As Decimal
        Dim ab_verfuegbar As Boolean

        ' Fixed en-US culture, so a price written as "12.50" converts to 12.50 whatever the
        ' machine's locale is.
        L_Culture = New System.Globalization.CultureInfo("en-US")

        al_preise = New List(Of Galnelio.DbPreise)
        al_verfuegbarkeiten = New List(Of Galnelio.Verfuegbarkeit)

        ' The final True lets the reader detect a byte-order mark and switch encoding; otherwise
        ' the file is read as UTF-8.
        lo_streamReader = New StreamReader(p_pathWithName, Encoding.UTF8, True)
        Try

        Dim l_directory As Object
        l_directory = New IO.FileInfo(p_pathWithName).Directory.FullName

        lineReadIn = lo_streamReader.ReadLine

        While lineReadIn IsNot Nothing

            ls_artNr = String.Empty
            ad_Preis = 0D
            ab_verfuegbar = False

            lineSplitted = Split(lineReadIn.Trim, ";")

            ls_artNr = lineSplitted(0).Trim

            ' Only lines with exactly four fields are used: article number, an ignored second
            ' column, price, and availability. Any other line, such as one with three fields, is
            ' skipped.
            If lineSplitted.Length = 4 Then

                ' Empty article numbers are skipped, but the next line is still read, so the loop
                ' keeps moving.
                If String.IsNullOrEmpty(ls_artNr) Then
                    lineReadIn = lo_streamReader.ReadLine
                Else

                    ' Preis
                    If Not String.IsNullOrEmpty(lineSplitted(2).Trim) AndAlso IsNumeric(lineSplitted(2).Trim) Then
                        ' A price is stored only when the third field is numeric, so a line with
                        ' an empty price still yields an availability entry but no price entry.
                        ad_Preis = Convert.ToDecimal(lineSplitted(2).Trim, L_Culture)
                        al_preise.Add(New Galnelio.DbPreise(ls_artNr.Trim, ad_Preis))
                    End If

                    ' Verfügbarkeit
                    If lineSplitted(3).ToUpper = "" OrElse lineSplitted(3).ToUpper = "" Then
                        If lineSplitted(3).ToUpper = "" Then
                            ab_verfuegbar = True
                        Else
                            ab_verfuegbar = False
                        End If
                    Else
                        ' Other values go to the shared XML boolean parser, with False as the
                        ' fallback.
                        ab_verfuegbar = XMLStringToBoolean(lineSplitted(3), False)
                    End If

                    ' Every used line adds an availability entry, so the availability list can
                    ' hold more article numbers than the price list.
                    al_verfuegbarkeiten.Add(New Galnelio.Verfuegbarkeit(ls_artNr, ab_verfuegbar, 0))

                    lineReadIn = lo_streamReader.ReadLine
                End If

            Else
                lineReadIn = lo_streamReader.ReadLine
            End If

        End While
        Finally
        ' Runs in Finally, so the file is released even when a line throws during parsing.
        lo_streamReader.Close()
        lo_streamReader.Dispose()
        End Try

        If al_preise IsNot Nothing Then
            ' Both lists are created at the start and never set to Nothing, so both are saved,
            ' even when empty.
            Call Serialisation(Of List(Of Galnelio.DbPreise)).startSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), al_preise, enumSerialisationType.XML, False)
        End If

        If al_verfuegbarkeiten IsNot Nothing Then
            Call Serialisation(Of List(Of Galnelio.Verfuegbarkeit)).startSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), al_verfuegbarkeiten, enumSerialisationType.XML, False)
        End If
    End Sub

    ''' <summary>
    ''' Writes a timestamped report to the user data folder. It lists catalogue articles that have
    ''' no price or no availability, and stored prices whose articles are missing from the
    ''' catalogue.
    ''' </summary>
    Public Sub CheckArtikelUndDerenPreiseVerfuegbarkeiten()
        Try
            ' Hier prüfen wir ob die derzeitig vorhandenen Preise / Verfügbarkeiten auch vorhanden sind.

            Dim l_alleArtikel As List(Of Galnelio.Artikel.Artikel) = getAlleLANDANEXArtikel()
            Dim alDbPreise As List(Of Galnelio.DbPreise) = ModPVscout.getDbPreiseDatabase()
            Dim alVerfuegbarkeiten As List(Of Galnelio.Verfuegbarkeit) = ModPVscout.getVerfuegbarkeitDatabase()

            ' The report's first line is this fixed header, so a run that finds nothing still
            ' writes a file with one line.
            Dim alErrors As New List(Of String)(New String() {"Das Datum:"})

            ' Fehler bei Artikel ohne Preise
            ' wir gehen erst mal durch alle Artikel und prüfen ob für jeden Preise hinterlegt sind
            For Each l_artikel As Galnelio.Artikel.Artikel In l_alleArtikel

                If getDbPreiseAusDB(l_artikel.Artikelnummer) Is Nothing Then
                    Call alErrors.Add(l_artikel.Artikelnummer & " " & l_artikel.Hersteller & " " & l_artikel.getBeschreibung1() & " hat keine Preise")
                End If
                If getVerfuegbarkeitAusDB(l_artikel.Artikelnummer) Is Nothing Then
                    Call alErrors.Add(l_artikel.Artikelnummer & " " & l_artikel.Hersteller & " " & l_artikel.getBeschreibung1() & " keine Verfuegbarkeit")
                End If

            Next

            ' Fehler bei Preise die keinen Artikel haben
            For Each dbPreis As Galnelio.DbPreise In alDbPreise
                ' Prices whose articles are stored as unavailable are not reported. Prices with no
                ' availability entry are still checked.
                If getVerfuegbarkeitAusDB(dbPreis.Artikelnummer) IsNot Nothing AndAlso Not getVerfuegbarkeitAusDB(dbPreis.Artikelnummer).Verfuegbar Then
                    Continue For
                End If

                Dim isArtikelInDerListeVorhanden = False

                ' Linear search over the whole catalogue for each price; the loop does not stop at
                ' the first match.
                For Each l_artikel As Galnelio.Artikel.Artikel In l_alleArtikel
                    If l_artikel.Artikelnummer = dbPreis.Artikelnummer Then
                        isArtikelInDerListeVorhanden = True
                    End If
                Next

                If isArtikelInDerListeVorhanden = False Then
                    alErrors.Add(dbPreis.Artikelnummer & " hat Preise und ist verfügbar aber kann nicht im Artikel-Katalog gefunden werden!")
                End If

            Next

            ' The file name comes from the current tick count, so each run writes a new file.
            System.IO.File.WriteAllLines(IO.Path.Combine(ModPfadangaben.getPfadAnwenderDaten(), Now.Ticks & ".txt"), alErrors.ToArray)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Combines the five category databases into one list in a fixed order and keeps any duplicate
    ''' articles.
    ''' </summary>
    Public Function getAlleLANDANEXArtikel() As List(Of Galnelio.Artikel.Artikel)

        Dim l_listAllArtikel As New List(Of Galnelio.Artikel.Artikel)
        l_listAllArtikel.AddRange(LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken())
        l_listAllArtikel.AddRange(LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen())
        l_listAllArtikel.AddRange(LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene())
        l_listAllArtikel.AddRange(LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben())
        l_listAllArtikel.AddRange(LANDANEX.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion())

        Return l_listAllArtikel

    End Function

End Module
End Namespace
