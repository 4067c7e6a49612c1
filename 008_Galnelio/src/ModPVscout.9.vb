' Checks the article catalogue against the stored price and availability lists, and imports new
' lists from a delimited text file. The check gathers the articles of the product databases into
' one list and compares it with the stored availability entries and prices. It writes each finding
' to the program log through logIPV. The import reads the file row by row into a price list and an
' availability list, then serializes each list in binary and XML form, both to the database folder
' and to the folder of the imported file. CheckAndImportVerfuegbarkeitUndPreise asks before each
' step and runs the check before the import, and the sun angle functions turn a latitude into
' degrees.
Imports Galnelio.Artikel
Imports Galnelio.Helper.XML
Imports System.IO

Partial Public Module ModPVscout

    ''' <summary>
    ''' Set True for the duration of CheckAndImportVerfuegbarkeitUndPreise and reset to False after
    ''' its two steps.
    ''' </summary>
    Private CheckAndImport As Boolean

    ''' <summary>
    ''' Each prompt is answered on its own, so the user can run the check, the import, both or
    ''' neither. Because the check comes first, it reports on the stored lists as they were before
    ''' this import.
    ''' </summary>
    Private Sub CheckAndImportVerfuegbarkeitUndPreise()

        CheckAndImport = True

        If MessageBox.Show(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(297446), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(297566), MessageBoxButtons.YesNo) = DialogResult.Yes Then
            CheckArtikelUndDerenPreiseVerfuegbarkeiten()
        End If

        If MessageBox.Show(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(297600), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(297846), MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ImportVerfuegbarkeitUndPreise()
        End If

        CheckAndImport = False

    End Sub

    ''' <summary>
    ''' Concatenates the article lists of fifteen sources in the order of the AddRange calls below,
    ''' with cables last. A source that returns Nothing is skipped, and duplicates across sources
    ''' are kept.
    ''' </summary>
    Private Function getArtikelFuerCheckPreiseVerfuegbarkeiten() As List(Of Artikel)
        Dim l_ArtikelListe As New List(Of Artikel)
        Dim l_CalnoviaArtikel As IEnumerable(Of Artikel) = getDatabaseArtikelCalnovia()
        Dim l_CalnoviaDachkonstruktionsArtikel As IEnumerable(Of Artikel) = getDatabaseDKArtikelCalnovia()
        Dim l_CalnoviaHakenArtikel As IEnumerable(Of Artikel) = getDatabaseHakenCalnovia()
        Dim l_CalnoviaKlemmenArtikel As IEnumerable(Of Artikel) = getDatabaseKlemmenCalnovia()
        Dim l_CalnoviaSchieneArtikel As IEnumerable(Of Artikel) = getDatabaseSchieneCalnovia()
        Dim l_CalnoviaSchraubenArtikel As IEnumerable(Of Artikel) = getDatabaseSchraubenCalnovia()
        Dim l_CalnoviaSchutzvorrichtungArtikel As IEnumerable(Of Artikel) = getDatabaseStuetzenCalnovia()
        Dim l_CalnoviaUnterkonstruktionsArtikel As IEnumerable(Of Artikel) = getDatabaseUnterkonstruktionCalnovia()
        Dim l_WechselrichterArtikel As IEnumerable(Of Artikel) = getWechselrichterDatabase()
        Dim l_PVModulArtikel = getPVModulDatabase()
        Dim l_WechselRichterPaketArtikel = getWechselrichterpakete()
        Dim l_AkkuArtikel = getAkkuDatabase()
        ' The fuse list goes into a List(Of Artikel), which requires Sicherung to be a reference
        ' type convertible to Artikel so that IEnumerable covariance applies.
        Dim l_SicherungArtikel As IEnumerable(Of Sicherung) = getSicherungDB()
        Dim l_KabelArtikel As IEnumerable(Of Artikel) = getKabelStreckenDatabase()
        Dim l_MonitoringArtikel = getMonitoringDatabasePVscout()

        If Not l_CalnoviaArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaArtikel)
        End If

        If Not l_CalnoviaDachkonstruktionsArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaDachkonstruktionsArtikel)
        End If

        If Not l_CalnoviaHakenArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaHakenArtikel)
        End If

        If Not l_CalnoviaKlemmenArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaKlemmenArtikel)
        End If

        If Not l_CalnoviaSchieneArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaSchieneArtikel)
        End If

        If Not l_CalnoviaSchraubenArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaSchraubenArtikel)
        End If

        If Not l_CalnoviaSchutzvorrichtungArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaSchutzvorrichtungArtikel)
        End If

        If Not l_CalnoviaUnterkonstruktionsArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_CalnoviaUnterkonstruktionsArtikel)
        End If

        If Not l_WechselrichterArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_WechselrichterArtikel)
        End If

        If Not l_PVModulArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_PVModulArtikel)
        End If

        If Not l_WechselRichterPaketArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_WechselRichterPaketArtikel)
        End If

        If Not l_AkkuArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_AkkuArtikel)
        End If

        If Not l_SicherungArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_SicherungArtikel)
        End If

        If Not l_MonitoringArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_MonitoringArtikel)
        End If

        If Not l_KabelArtikel Is Nothing Then
            l_ArtikelListe.AddRange(l_KabelArtikel)
        End If

        Return l_ArtikelListe
    End Function

    ''' <summary>
    ''' Linear search that returns True on the first match. The number is turned to text with CStr
    ''' before comparing, whatever its type, and an empty list gives False.
    ''' </summary>
    Private Function ArtikelVorhanden(p_Artikelnummer As Object, p_ArtikelListe As List(Of Artikel)) As Boolean
        For Each A As Artikel In p_ArtikelListe
            If A.Artikelnummer = CStr(p_Artikelnummer) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Schreibt die Preisliste in der Form p_Typ nach p_Pfad (Ordner oder Datei).
    ''' </summary>
    Private Sub saveDbPreiseDatabase(ByVal p_Pfad As String, ByVal p_Liste As List(Of Galnelio.DbPreise), ByVal p_Typ As enumSerialisationType, ByVal p_Ueberschreiben As Boolean)
        Serialisation(Of List(Of Galnelio.DbPreise)).startSerialize(p_Pfad, p_Liste, p_Typ, p_Ueberschreiben)
    End Sub

    ''' <summary>
    ''' Schreibt die Verfügbarkeiten in der Form p_Typ nach p_Pfad (Ordner oder Datei).
    ''' </summary>
    Private Sub saveVerfuegbarkeitDatabase(ByVal p_Pfad As String, ByVal p_Liste As List(Of Galnelio.Verfuegbarkeit), ByVal p_Typ As enumSerialisationType, ByVal p_Ueberschreiben As Boolean)
        Serialisation(Of List(Of Galnelio.Verfuegbarkeit)).startSerialize(p_Pfad, p_Liste, p_Typ, p_Ueberschreiben)
    End Sub

    ''' <summary>
    ''' Der Eintrag der Verfügbarkeiten zur Artikelnummer; Nothing, wenn keiner.
    ''' </summary>
    Private Function getVerfuegbarkeitByArtikelnummer(ByVal p_Artikelnummer As String) As Galnelio.Verfuegbarkeit
        ' Fetches the availability list through getVerfuegbarkeitDatabase on each call and
        ' searches it front to back. It returns the first non-null entry with a matching number,
        ' and the null checks keep a missing list or a null element from throwing.
        Dim l_Liste As List(Of Galnelio.Verfuegbarkeit) = getVerfuegbarkeitDatabase()
        If l_Liste Is Nothing Then Return Nothing
        Return l_Liste.Find(Function(v) v IsNot Nothing AndAlso v.Artikelnummer = p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Der Artikel zur Artikelnummer aus der Artikeldatenbank, auch wenn er nicht mehr verfügbar ist
    ''' (anders als getArtikelAusDB); Nothing, wenn keiner.
    ''' </summary>
    Private Function getArtikelByArtikelnummer(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' Searches the article database array front to back and returns the first match even when
        ' Ausgelaufen is set, which lets the check below read that flag.
        Dim l_Datenbank As Galnelio.Artikel.Artikel() = getArtikelDatabase()
        If l_Datenbank Is Nothing Then Return Nothing
        For Each l_Artikel As Galnelio.Artikel.Artikel In l_Datenbank
            If l_Artikel IsNot Nothing AndAlso l_Artikel.Artikelnummer() = p_Artikelnummer Then Return l_Artikel
        Next
        Return Nothing
    End Function

    Private Sub CheckArtikelUndDerenPreiseVerfuegbarkeiten()

        Dim l_ArtikelListe As List(Of Artikel) = getArtikelFuerCheckPreiseVerfuegbarkeiten()
        Dim l_Preise As List(Of Galnelio.DbPreise) = getDbPreiseDatabase()
        Dim Verfuegbarkeiten As List(Of Galnelio.Verfuegbarkeit) = getVerfuegbarkeitDatabase()

        ' The two header rows start the log block, so the list is never empty and logIPV writes
        ' them even when no article qualifies.
        Dim l_Kopfzeilen() As String
        l_Kopfzeilen = New String(1) {}
        l_Kopfzeilen(0) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(297884)
        l_Kopfzeilen(1) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298060)

        Dim l_ArtikelOhneVerfuegbarkeit As New List(Of String)(l_Kopfzeilen)

        For Each A As Artikel In l_ArtikelListe

            ' Together the three nested tests list an article only when it has no availability
            ' entry and getArtikelByArtikelnummer finds it with Ausgelaufen set. Inside the first
            ' If the availability lookup is Nothing, so the innermost test reduces to the article
            ' being found. Example: a found, expired article without an entry is listed; an
            ' article missing from the database is not.
            If getVerfuegbarkeitByArtikelnummer(A.Artikelnummer) Is Nothing Then
                If getArtikelByArtikelnummer(A.Artikelnummer) Is Nothing OrElse getArtikelByArtikelnummer(A.Artikelnummer).Ausgelaufen Then
                    If getVerfuegbarkeitByArtikelnummer(A.Artikelnummer) IsNot Nothing OrElse getArtikelByArtikelnummer(A.Artikelnummer) IsNot Nothing Then
                        ' Number, first description and manufacturer are joined with the same
                        ' separator string the import splits columns on.
                        l_ArtikelOhneVerfuegbarkeit.Add(A.Artikelnummer & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(4296) & A.getBeschreibung1() & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(4296) & A.Hersteller)
                    End If
                End If
            End If

        Next

        logIPV(g_SprachTranslations.AddText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298276)), l_ArtikelOhneVerfuegbarkeit.ToArray())

        l_Kopfzeilen = New String(1) {}
        l_Kopfzeilen(0) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298316)
        l_Kopfzeilen(1) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298518)

        Dim l_ArtikelOhnePreis As New List(Of String)(l_Kopfzeilen)

        ' A price is listed only when its article is missing from the article database or expired
        ' there, and is also absent from the combined list gathered above. A price whose article
        ' is found and not expired is never listed.
        For Each P As Galnelio.DbPreise In l_Preise
            If getArtikelByArtikelnummer(P.Artikelnummer) Is Nothing OrElse getArtikelByArtikelnummer(P.Artikelnummer).Ausgelaufen Then
                If ArtikelVorhanden(P.Artikelnummer, l_ArtikelListe) = False Then
                    l_ArtikelOhnePreis.Add(P.Artikelnummer)
                End If
            End If
        Next

        logIPV(g_SprachTranslations.AddText(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298728)), l_ArtikelOhnePreis.ToArray())

    End Sub


    Private Sub ImportVerfuegbarkeitUndPreise()

        Dim l_Dialog As OpenFileDialog
        Dim l_Verzeichnis As String
        Dim l_Preise As List(Of Galnelio.DbPreise) = Nothing
        Dim l_Verfuegbarkeiten As List(Of Galnelio.Verfuegbarkeit) = Nothing
        Dim m_stream As StreamReader
        Dim i_Artikelnummer As String
        Dim i_Spalten() As String
        Dim fArtikelnummer As String
        Dim fLagerartikleliferzeit As Integer
        Dim fPreis As Decimal
        Dim flager As Boolean

        ' If the dialog is cancelled, l_Verzeichnis stays empty and both lists stay Nothing, so
        ' nothing below is saved or reported.
        l_Dialog = New OpenFileDialog
        l_Verzeichnis = String.Empty
        l_Dialog.Filter = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(289880)
        l_Dialog.Title = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298770)

        If l_Dialog.ShowDialog() = DialogResult.OK Then

            l_Preise = New List(Of Galnelio.DbPreise)
            l_Verfuegbarkeiten = New List(Of Galnelio.Verfuegbarkeit)

            ' With byte-order-mark detection on, a file with a BOM is read in its marked encoding
            ' and any other file in Encoding.Default. The Try begins once the reader exists, so
            ' the Finally closes it even if reading the directory or a line throws.
            m_stream = New StreamReader(l_Dialog.FileName, System.Text.Encoding.Default, True)
            Try
            l_Verzeichnis = New FileInfo(l_Dialog.FileName).Directory.FullName

            ' i_Artikelnummer holds the whole current line, not only the number. Each branch reads
            ' the next line itself before the loop test.
            i_Artikelnummer = m_stream.ReadLine

            ' Only the end of the file ends the import; empty lines are skipped below.
            Do While i_Artikelnummer IsNot Nothing

                fArtikelnummer = String.Empty
                fPreis = 0D
                flager = False
                fLagerartikleliferzeit = 0

                ' Split with limit -1 keeps every column. Example: "number;price" gives two parts,
                ' padded to three. The padded entry is Nothing, which String.IsNullOrEmpty and VB
                ' string comparison treat as empty.
                i_Spalten = Split(i_Artikelnummer, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(4296), -1, CompareMethod.Binary)
                ' Missing columns 1 and 2 are read as empty.
                If i_Spalten.Length < 3 Then ReDim Preserve i_Spalten(2)

                ' Only column 0 is trimmed; the price and stock columns are used as read.
                fArtikelnummer = Trim(i_Spalten(0))

                If String.IsNullOrEmpty(fArtikelnummer) Then

                    i_Artikelnummer = m_stream.ReadLine

                Else

                    ' Rows with an article number are read as having three columns, missing ones
                    ' empty. The fourth is optional.
                    If Not String.IsNullOrEmpty(i_Spalten(1)) Then
                        ' A price entry is added for every row whose column 1 is non-empty,
                        ' whatever ToDec returns for it. A row with an empty price column adds no
                        ' price but can still add an availability entry.
                        fPreis = ToDec(i_Spalten(1), 0D)
                        l_Preise.Add(New Galnelio.DbPreise(fArtikelnummer, fPreis))
                    End If

                    ' Column 2 is lowercased and matched against two fixed words: the first sets
                    ' stock and the second clears it. Any other text goes to ToBoolean with False
                    ' as its second argument.
                    If LCase(i_Spalten(2)) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51600) OrElse LCase(i_Spalten(2)) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51608) Then

                        If LCase(i_Spalten(2)) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(51600) Then
                            flager = True
                        Else
                            flager = False
                        End If

                    Else

                        flager = ToBoolean(i_Spalten(2), False)

                    End If

                    ' Column 3 exists only when the line has four or more parts, because padding
                    ' stops at index 2. The text removed before conversion is a different fixed
                    ' string from the one tested for here.
                    If i_Spalten.Length > 3 AndAlso LCase(i_Spalten(3)).Contains(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298818)) Then
                        ' Once the marker text is removed, the rest of the column is converted
                        ' with CInt. Text that does not convert leaves 0.
                        Try
                            fLagerartikleliferzeit = CInt(LCase(i_Spalten(3)).Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298840), String.Empty))
                        Catch ex As InvalidCastException
                            fLagerartikleliferzeit = 0
                        End Try
                    End If

                    ' When column 3 holds both fixed words, the row counts as not in stock
                    ' whatever column 2 said. This runs after the delivery time is read, so one
                    ' column can supply both.
                    If i_Spalten.Length > 3 AndAlso LCase(i_Spalten(3)).Contains(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298864)) AndAlso LCase(i_Spalten(3)).Contains(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298878)) Then
                        flager = False
                    End If

                    ' Only rows not in stock get an availability entry, carrying the delivery time
                    ' from column 3 or 0. A stocked article therefore has no entry in the saved
                    ' list.
                    If Not flager Then
                        l_Verfuegbarkeiten.Add(New Galnelio.Verfuegbarkeit(fArtikelnummer, flager, fLagerartikleliferzeit))
                    End If

                    i_Artikelnummer = m_stream.ReadLine

                End If

            Loop

            Finally
            ' Close and Dispose both run in the Finally, so the file is released on every path out
            ' of the loop.
            m_stream.Close()
            m_stream.Dispose()
            End Try

        End If

        ' Each list is written four times: binary and XML into the database folder, and binary and
        ' XML into the folder of the imported file, all with p_Ueberschreiben False. Once the
        ' dialog is confirmed, even an empty list is written.
        If l_Preise IsNot Nothing Then
            saveDbPreiseDatabase(getPfadDatabaseInklDirectorySeparatorChar(), l_Preise, enumSerialisationType.Binaer, False)
            saveDbPreiseDatabase(getPfadDatabaseInklDirectorySeparatorChar(), l_Preise, enumSerialisationType.Xml, False)
            saveDbPreiseDatabase(l_Verzeichnis, l_Preise, enumSerialisationType.Binaer, False)
            saveDbPreiseDatabase(l_Verzeichnis, l_Preise, enumSerialisationType.Xml, False)

            ' The count is the number of rows with a non-empty price column. Example: 120 such
            ' rows out of 150 report 120.
            ModMsgBox.MsgBox(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(297358) & CStr(l_Preise.Count) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298884), MsgBoxStyle.Information)
        End If

        If l_Verfuegbarkeiten IsNot Nothing Then
            saveVerfuegbarkeitDatabase(getPfadDatabaseInklDirectorySeparatorChar(), l_Verfuegbarkeiten, enumSerialisationType.Binaer, False)
            saveVerfuegbarkeitDatabase(getPfadDatabaseInklDirectorySeparatorChar(), l_Verfuegbarkeiten, enumSerialisationType.Xml, False)
            saveVerfuegbarkeitDatabase(l_Verzeichnis, l_Verfuegbarkeiten, enumSerialisationType.Binaer, False)
            saveVerfuegbarkeitDatabase(l_Verzeichnis, l_Verfuegbarkeiten, enumSerialisationType.Xml, False)

            ' This count covers only the rows judged not in stock, so it is usually smaller than
            ' the number of rows in the file.
            ModMsgBox.MsgBox(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(297358) & CStr(l_Verfuegbarkeiten.Count) & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(298922), MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Below latitude 0 the result is the absolute value of getSonnenEinfallsWinkel_grad_alt at the
    ''' rounded latitude, and from 44 up it is that call's result directly. In between it is 61
    ''' minus the latitude, floored at 1. Examples: 30 gives 31; 43.5 gives CInt(17.5) = 18, since
    ''' CInt rounds halves to even; 44.5 is rounded to 44 before the call.
    ''' </summary>
    Public Function getSonnenEinfallsWinkel_grad(p_GeoBreiten_grad As Decimal) As Integer

        'Berechnung des Einfallswinkels der Sonne
        If p_GeoBreiten_grad < 0 Then
            Return CInt(Math.Abs(CDec(ModPVscout.getSonnenEinfallsWinkel_grad_alt(CInt(p_GeoBreiten_grad), 12, 12))))
        ElseIf p_GeoBreiten_grad >= 44 Then
            Return CInt(CDec(ModPVscout.getSonnenEinfallsWinkel_grad_alt(CInt(p_GeoBreiten_grad), 12, 12)))
        Else
            Return Math.Max(CInt(61 - p_GeoBreiten_grad), 1)
        End If
    End Function

    ''' <summary>
    ''' Uses the same three latitude ranges as the overload, reading the latitude of g_projekt.
    ''' Without a project or geodata it returns 1, the same floor the middle range uses.
    ''' </summary>
    Public Function getSonnenEinfallsWinkel_grad() As Integer

        If g_projekt Is Nothing Then
            Return 1
        End If

        If g_projekt.Geodaten Is Nothing Then
            Return 1
        End If

        If g_projekt.Geodaten.Geobreite < 0 Then

            Return CInt(Math.Abs(CDec(ModPVscout.getSonnenEinfallsWinkel_grad_alt(CInt(g_projekt.Geodaten.Geobreite), 12, 12))))

        ElseIf g_projekt.Geodaten.Geobreite >= 44 Then

            Return CInt(CDec(ModPVscout.getSonnenEinfallsWinkel_grad_alt(CInt(g_projekt.Geodaten.Geobreite), 12, 12)))

        Else

            Return Math.Max(CInt(61.0F - g_projekt.Geodaten.Geobreite), 1)

        End If

    End Function



    ' Used by the database check above: the texts of the check are passed on
    ' as given (AddText returns its text) ...
    Public Class Sprachsammlung
        Public Function AddText(ByVal p_Text As String) As String
            Return p_Text
        End Function
    End Class
    Private g_SprachTranslations As New Sprachsammlung

    ' ... and each heading is written to the program's log with the article numbers listed under it.
    Private Sub logIPV(ByVal p_Ueberschrift As String, ByVal p_Zeilen As String())
        Galnelio.Log.Log.Add(p_Ueberschrift)
        For Each l_Zeile As String In p_Zeilen
            Galnelio.Log.Log.Add(l_Zeile)
        Next
    End Sub

End Module
