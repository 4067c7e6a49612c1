''' <summary>
''' Shows the license activation wizard as a modal dialog and answers the events it raises while it
''' is open. The public overloads first set module state (a caller text delegate, a culture whose
''' embedded CSV texts are loaded into a dictionary, or the Gsys flag). They then funnel into one
''' private routine that checks the product, builds the dialog with getText as its text callback,
''' wires the handlers, blocks on ShowDialog, and finally unwires and disposes the dialog. getText
''' resolves a key through the delegate if one is set, otherwise through the dictionary, otherwise
''' returns the key itself. The handlers write files, open links through the shell, check and save
''' an offline license, or close the dialog.
''' </summary>
Public Module ModFrmAktivierungsAssistent

    ''' <summary>
    ''' das Objekt des Dialogs
    ''' </summary>
    ''' <remarks></remarks>
    Private dlgAktAssi As FrmAktivierungsAssistent

    ''' <summary>
    ''' Umstellung der Mehrsprachigkeit von Reflection auf
    ''' delegate - managed
    ''' von außerhalb wird die funktion mit dem Schlüssel aufgerufen
    ''' und der Text zurückgegeben
    ''' </summary>
    Public Delegate Function delegateGetText(ByVal p_string As String) As String


    ''' <summary>
    ''' Kennzeichen für die Gestellsystemversion
    ''' </summary>
    ''' <remarks></remarks>
    Public m_GsysVersion As Boolean = False

#Region "multilanguage"
    ''' <summary>
    ''' Caller-supplied text lookup; when set, getText hands every key to it and ignores the
    ''' dictionary. Only the delegate overload assigns it and nothing clears it, so after one such
    ''' call later calls through the CultureInfo overload still resolve texts through this delegate.
    ''' </summary>
    Private m_funcGetText As delegateGetText = Nothing

    ''' <summary>
    ''' globale Variable zur Sprachversorgung
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GewaehlteCultureInfo As Globalization.CultureInfo = Nothing

    ''' <summary>
    ''' das Dictionary mit den Items aus den verschiedenen Sprachdateien
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DicLanguageItems As Dictionary(Of String, String)
#End Region

#Region "öffentliche Funktionen"
    ''' <summary>
    ''' Common path of all public overloads; it reads the text and Gsys state those overloads left
    ''' in the module fields, so they must be set before this runs. The dialog is held in the module
    ''' field only for the duration of the modal call.
    ''' </summary>
    Private Sub showFrmAktivierungsAssistent(ByVal p_Titel As String, _
                          ByVal p_Icon As System.Drawing.Icon, _
                          ByVal p_WebProxy As Net.WebProxy, _
                          ByVal p_Telefon As String, _
                          ByVal p_TelefonnummerKostenHinweise As String, _
                          ByVal p_Fax As String, _
                          ByVal p_Email As String, _
                        ByVal p_ProduktFirma As String, _
                       ByVal p_ProduktName As String, _
                     ByVal p_Produktversion As String, _
                   ByVal p_InstallationsDatum As DateTime, _
                   ByVal p_RestlicheTageBisEndeTest As Integer, _
                   ByVal p_MusterSeriennummer As String, _
                        ByVal p_WebShopLink As String, _
                        ByVal p_ErlaubeLizenzDeaktivierung As Boolean)
        ' The product check runs before any dialog is created, so a failed check throws
        ' MaxAttemptsWrongActivationKeyException without showing or allocating the wizard.
        If Not ModAllgemein.checkErrors(p_ProduktName) Then
            Throw New MaxAttemptsWrongActivationKeyException
        End If

        ' getText is passed as the dialog's text callback, so every text the wizard shows goes
        ' through the delegate or dictionary state set by the calling overload.
        dlgAktAssi = New FrmAktivierungsAssistent(p_Titel, p_Icon, p_ProduktFirma, _
                                                  p_ProduktName, p_Produktversion, p_InstallationsDatum, _
                                                  p_RestlicheTageBisEndeTest, p_ErlaubeLizenzDeaktivierung, AddressOf getText)
        ' m_GsysVersion is only set by the Gsys overload and never reset here, so a True from an
        ' earlier Gsys call still shows the Gsys info on later calls through the other overloads.
        If m_GsysVersion Then
            dlgAktAssi.AssistentLizenzGueltig1.showGsysToVollInfo()
        Else
            dlgAktAssi.AssistentLizenzGueltig1.HideGsysToVollInfo()
        End If

        'die Serien - Nummer aus den Muster nehmen
        If Not String.IsNullOrEmpty(p_MusterSeriennummer) Then
            ' A null or empty sample serial number leaves the dialog's serial number fields as the
            ' constructor set them.
            dlgAktAssi.initSeriennummerMuster(p_MusterSeriennummer)
        End If

        ' Proxy, contact data and shop link are pushed into the dialog before it is shown so its
        ' pages can use them from the first page on.
        dlgAktAssi.initProxyServer(p_WebProxy)
        dlgAktAssi.initKontaktdaten(p_Telefon, p_TelefonnummerKostenHinweise, p_Fax, p_Email)
        dlgAktAssi.initWebShopLink(p_WebShopLink)

        ' The handlers are attached only for the lifetime of this one dialog; each receives the
        ' dialog as sender plus the data the dialog passes with the event.
        AddHandler dlgAktAssi.GoToWebShop, AddressOf FrmAktivierungsAssistent_GoToWebShop
        AddHandler dlgAktAssi.SaveFaxToGetActivationCode, AddressOf FrmAktivierungsAssistent_SaveFaxToGetActivationCode
        AddHandler dlgAktAssi.SendEmailToGetActivationCode, AddressOf FrmAktivierungsAssistent_SendEmailToGetActivationCode
        AddHandler dlgAktAssi.StartOfflineActivation, AddressOf FrmAktivierungsAssistent_StartOfflineAktivierung
        AddHandler dlgAktAssi.WeiterTesten, AddressOf FrmAktivierungsAssistent_WeiterTesten
        AddHandler dlgAktAssi.SaveSerienNummer, AddressOf FrmAktivierungsAssistent_SaveSerienNummer

        ' Blocks until the dialog closes; all handler calls below happen on this thread while this
        ' call is waiting.
        dlgAktAssi.ShowDialog()

        ' Detaching before Dispose keeps the dialog from holding references to the module's
        ' handlers once it is gone.
        RemoveHandler dlgAktAssi.GoToWebShop, AddressOf FrmAktivierungsAssistent_GoToWebShop
        RemoveHandler dlgAktAssi.SaveFaxToGetActivationCode, AddressOf FrmAktivierungsAssistent_SaveFaxToGetActivationCode
        RemoveHandler dlgAktAssi.SendEmailToGetActivationCode, AddressOf FrmAktivierungsAssistent_SendEmailToGetActivationCode
        RemoveHandler dlgAktAssi.StartOfflineActivation, AddressOf FrmAktivierungsAssistent_StartOfflineAktivierung
        RemoveHandler dlgAktAssi.WeiterTesten, AddressOf FrmAktivierungsAssistent_WeiterTesten
        RemoveHandler dlgAktAssi.SaveSerienNummer, AddressOf FrmAktivierungsAssistent_SaveSerienNummer

        ' ShowDialog does not dispose a form, so it is released here explicitly.
        dlgAktAssi.Dispose()
    End Sub

    Public Sub showFrmAktivierungsAssistent(ByVal p_Titel As String, _
                  ByVal p_Icon As System.Drawing.Icon, _
                  ByVal p_WebProxy As Net.WebProxy, _
                  ByVal p_Telefon As String, _
                  ByVal p_TelefonnummerKostenHinweise As String, _
                  ByVal p_Fax As String, _
                  ByVal p_Email As String, _
                ByVal p_ProduktFirma As String, _
               ByVal p_ProduktName As String, _
             ByVal p_Produktversion As String, _
           ByVal p_InstallationsDatum As DateTime, _
           ByVal p_RestlicheTageBisEndeTest As Integer, _
           ByVal p_MusterSeriennummer As String, _
                ByVal p_WebShopLink As String, _
                ByVal p_ErlaubeLizenzDeaktivierung As Boolean, _
                ByVal p_funcGetText As delegateGetText)
        ' Stores the delegate before the dialog is built, because the dialog's getText callback
        ' consults it for every text.
        m_funcGetText = p_funcGetText
        showFrmAktivierungsAssistent(p_Titel, p_Icon, p_WebProxy, p_Telefon, p_TelefonnummerKostenHinweise, p_Fax, p_Email, p_ProduktFirma, p_ProduktName, p_Produktversion, p_InstallationsDatum, p_RestlicheTageBisEndeTest, p_MusterSeriennummer, p_WebShopLink, p_ErlaubeLizenzDeaktivierung)
    End Sub

    ''' <summary>
    ''' Loads the texts for the wished culture from the embedded CSV resources into the module
    ''' dictionary, then shows the dialog; no delegate is stored by this overload.
    ''' </summary>
    Public Sub showFrmAktivierungsAssistent(ByVal p_Titel As String, _
                          ByVal p_Icon As System.Drawing.Icon, _
                          ByVal p_WebProxy As Net.WebProxy, _
                          ByVal p_Telefon As String, _
                          ByVal p_TelefonnummerKostenHinweise As String, _
                          ByVal p_Fax As String, _
                          ByVal p_Email As String, _
                        ByVal p_ProduktFirma As String, _
                       ByVal p_ProduktName As String, _
                     ByVal p_Produktversion As String, _
                   ByVal p_InstallationsDatum As DateTime, _
                   ByVal p_RestlicheTageBisEndeTest As Integer, _
                   ByVal p_MusterSeriennummer As String, _
                        ByVal p_WebShopLink As String, _
                        ByVal p_ErlaubeLizenzDeaktivierung As Boolean, _
                        ByVal p_WunschCultureInfo As Globalization.CultureInfo)
        If p_WunschCultureInfo Is Nothing Then
            ' A null culture is rejected before any dialog work, with "CultureInfo" as the
            ' parameter name.
            Throw New ArgumentNullException("CultureInfo")
        Else
            ' The culture returned is the one whose file was actually used, for example de-AT
            ' comes back as de-DE; getText later uppercases keys with it.
            m_GewaehlteCultureInfo = readLanguageFile(p_WunschCultureInfo)

        End If

        showFrmAktivierungsAssistent(p_Titel, p_Icon, p_WebProxy, p_Telefon, p_TelefonnummerKostenHinweise, p_Fax, p_Email, p_ProduktFirma, p_ProduktName, p_Produktversion, p_InstallationsDatum, p_RestlicheTageBisEndeTest, p_MusterSeriennummer, p_WebShopLink, p_ErlaubeLizenzDeaktivierung)
    End Sub

    Public Sub showFrmAktivierungsAssistentGsys(ByVal p_Titel As String, _
                          ByVal p_Icon As System.Drawing.Icon, _
                          ByVal p_WebProxy As Net.WebProxy, _
                          ByVal p_Telefon As String, _
                          ByVal p_TelefonnummerKostenHinweise As String, _
                          ByVal p_Fax As String, _
                          ByVal p_Email As String, _
                        ByVal p_ProduktFirma As String, _
                       ByVal p_ProduktName As String, _
                     ByVal p_Produktversion As String, _
                   ByVal p_InstallationsDatum As DateTime, _
                   ByVal p_RestlicheTageBisEndeTest As Integer, _
                   ByVal p_MusterSeriennummer As String, _
                        ByVal p_WebShopLink As String, _
                        ByVal p_ErlaubeLizenzDeaktivierung As Boolean, _
                        ByVal p_funcGetText As delegateGetText, _
                        ByVal p_IsGestellsystemversion As Boolean)
        ' Sets the Gsys flag and then goes through the delegate overload, so this path always uses
        ' the caller's text delegate.
        m_GsysVersion = p_IsGestellsystemversion
        showFrmAktivierungsAssistent(p_Titel, p_Icon, p_WebProxy, p_Telefon, p_TelefonnummerKostenHinweise, p_Fax, p_Email, p_ProduktFirma, _
        p_ProduktName, p_Produktversion, p_InstallationsDatum, p_RestlicheTageBisEndeTest, p_MusterSeriennummer, p_WebShopLink, p_ErlaubeLizenzDeaktivierung, p_funcGetText)
    End Sub

#End Region

#Region "Private Funktionen"
    ''' <summary>
    ''' Interface für den aktivierungsassistenten
    ''' Den Namen der Sprache aus den Texten holen.
    ''' Sollte es keinen Eintrag geben, so wird der p_text selbst zurückgegeben
    ''' </summary>
    ''' <param name="p_TextKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function getText(ByVal p_TextKey As String) As String

        ' With neither a delegate nor a loaded culture the key itself is the text, so the dialog
        ' still shows something readable before any language setup.
        If m_GewaehlteCultureInfo Is Nothing And m_funcGetText Is Nothing Then
            Return p_TextKey
        Else
            If Not m_funcGetText Is Nothing Then
                ' The delegate takes priority over the dictionary even when a culture was loaded
                ' earlier.
                Return m_funcGetText(p_TextKey)
            Else
                ' Keys are trimmed and uppercased with the chosen culture, while readLanguageFile
                ' stores keys only trimmed, so a lookup only hits entries whose keys are already
                ' uppercase in the resource; for example "msgemailerror" is looked up as
                ' "MSGEMAILERROR".
                p_TextKey = Trim(p_TextKey)
                p_TextKey = p_TextKey.ToUpper(m_GewaehlteCultureInfo)

                If p_TextKey = "Text not found!" Then
                    Return "Text not found!"
                End If

                ' No dictionary means readLanguageFile never ran, so the normalised key is
                ' returned as the text.
                If m_DicLanguageItems Is Nothing Then
                    Return p_TextKey
                Else
                    'Prüfung, ob das Item vorhanden ist 
                    If m_DicLanguageItems.ContainsKey(p_TextKey) Then
                        ' Found texts pass through replace with its default p_remove of False; a
                        ' missing key returns the uppercased key instead of an error.
                        Return replace(m_DicLanguageItems(p_TextKey))
                    Else
                        Return p_TextKey
                    End If

                End If

            End If

        End If
    End Function

    ''' <summary>
    ''' Liest die entsprechende Datei ein und gibt die Sprache zurück
    ''' </summary>
    ''' <param name="p_CultureInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function readLanguageFile(ByVal p_CultureInfo) As Globalization.CultureInfo
        ' Fills m_DicLanguageItems from the embedded resource named after the culture plus ".csv"
        ' and returns the culture that was used. The parameter is untyped, so its members are
        ' resolved late-bound at run time.
        Dim ass As System.Reflection.Assembly
        Dim sReader As System.IO.StreamReader
        Dim s As System.IO.Stream
        Dim line As String
        Dim arrValidStrings() As String
        Dim lineSplit() As String

        Try
            'Bestimme die Sprache, deren Datei geparsed werden soll
            If p_CultureInfo.ToString = New Globalization.CultureInfo("af-ZA").ToString Or _
                    p_CultureInfo.ToString = New Globalization.CultureInfo("en-US").ToString Then
                'afrikaans bzw. Standard => Fallback  
                p_CultureInfo = New Globalization.CultureInfo("en-US")
            End If

            ' de-AT has no file of its own and is mapped to de-DE, as af-ZA is mapped to en-US
            ' above.
            If p_CultureInfo.ToString = New Globalization.CultureInfo("de-AT").ToString Then
                p_CultureInfo = New Globalization.CultureInfo("de-DE")
            End If

            ' The dictionary is reused and emptied, so texts from an earlier culture never mix
            ' with the new one.
            If m_DicLanguageItems Is Nothing Then
                'Verzeichnis öffnen
                m_DicLanguageItems = New Dictionary(Of String, String)
            Else
                'cleaning
                m_DicLanguageItems.Clear()
            End If

            ' Lines are split at a space or at ".csv"; with a limit of three parts the third part
            ' keeps the rest of the line, spaces included.
            ReDim arrValidStrings(1)
            arrValidStrings(0) = " "
            arrValidStrings(1) = ".csv"

            'Ein Assembly Objekt erstellen
            ass = System.Reflection.Assembly.GetExecutingAssembly()

            ' This first stream only tests whether the culture's resource exists; the reader below
            ' opens the resource again.
            s = ass.GetManifestResourceStream(p_CultureInfo.ToString & ".csv")

            If s Is Nothing Then
                ' An unknown culture, for example ja-JP with no ja-JP.csv, falls back to en-US,
                ' and en-US is then returned to the caller.
                p_CultureInfo = New Globalization.CultureInfo("en-US")
            End If

            'Einen StreamReader für die Datei erstellen
            sReader = New System.IO.StreamReader(ass.GetManifestResourceStream(p_CultureInfo.ToString & ".csv"))

            line = sReader.ReadLine()

            'Jetzt die CSV-Datei zeilenweise parsen 
            Do Until line Is Nothing
                ' For "1 MSGEMAILERROR The mail could not be opened" the parts are "1",
                ' "MSGEMAILERROR" and "The mail could not be opened"; the first column is not used
                ' here.
                lineSplit = line.Split(arrValidStrings, 3, StringSplitOptions.None)

                ' A duplicate key or a line with fewer than three parts throws; the empty Catch
                ' below then ends parsing, the dictionary keeps the entries read so far and the
                ' culture is still returned.
                m_DicLanguageItems.Add(Trim(lineSplit(1)), Trim(lineSplit(2)))
                line = sReader.ReadLine()
            Loop

            sReader.Close()

        Catch ex As System.Exception
        End Try

        'Ausgabe
        Return p_CultureInfo
    End Function


    ''' <summary>
    ''' Ersetzen des Sonderzeichen im Kzrodnungsprozess
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <param name="p_remove"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function replace(ByVal p_str As String, Optional ByVal p_remove As Boolean = False) As String

        ' Null or empty input is returned unchanged before any Replace call.
        If String.IsNullOrEmpty(p_str) Then
            Return p_str
        End If

        ' Each listed character is replaced by the same character when p_remove is False, which is
        ' how getText calls it, and deleted when p_remove is True; CStr is needed because IIf
        ' returns Object.
        p_str = DirectCast(p_str, String).Replace("…", CStr(IIf(p_remove, "", "…")))
        p_str = DirectCast(p_str, String).Replace(ChrW(223), CStr(IIf(p_remove, "", "ß")))
        p_str = DirectCast(p_str, String).Replace(ChrW(197), CStr(IIf(p_remove, "", "Å")))
        p_str = DirectCast(p_str, String).Replace(ChrW(196), CStr(IIf(p_remove, "", "Ä")))
        p_str = DirectCast(p_str, String).Replace(ChrW(228), CStr(IIf(p_remove, "", "ä")))
        p_str = DirectCast(p_str, String).Replace(ChrW(252), CStr(IIf(p_remove, "", "ü")))
        p_str = DirectCast(p_str, String).Replace(ChrW(246), CStr(IIf(p_remove, "", "ö")))
        p_str = DirectCast(p_str, String).Replace("€", CStr(IIf(p_remove, "", "€")))
        p_str = DirectCast(p_str, String).Replace("°", CStr(IIf(p_remove, "", "°")))

        p_str = DirectCast(p_str, String).Replace(ChrW(945), CStr(IIf(p_remove, "", "α"c)))
        p_str = DirectCast(p_str, String).Replace(ChrW(946), CStr(IIf(p_remove, "", "β"c)))
        p_str = DirectCast(p_str, String).Replace(ChrW(947), CStr(IIf(p_remove, "", "γ"c)))
        p_str = DirectCast(p_str, String).Replace(ChrW(948), CStr(IIf(p_remove, "", "δ"c)))
        p_str = DirectCast(p_str, String).Replace(ChrW(916), CStr(IIf(p_remove, "", "Δ"c)))
        p_str = DirectCast(p_str, String).Replace(ChrW(937), CStr(IIf(p_remove, "", "Ω"c)))
        p_str = DirectCast(p_str, String).Replace(ChrW(216), CStr(IIf(p_remove, "", "Ø"c)))
        p_str = DirectCast(p_str, String).Replace("*", CStr(IIf(p_remove, "", "*"c)))

        Return p_str
    End Function

    ''' <summary>
    ''' Reads a three-column language file into two tables keyed by the ID column, one holding the
    ''' text and one holding the first column, and closes the reader when done.
    ''' </summary>
    Private Sub readLanguageFile3ColumnsNotCrypted(ByVal p_StreamReader As Object, ByRef p_arrReferenzID As Hashtable, ByRef p_arrReferenzStatus As Hashtable)
        Dim line As String
        Dim arrValidStrings() As String
        Dim i As Integer

        Dim arrStrings() As String
        Dim ID As String
        Dim Status As String
        Dim RefText As String

        ReDim arrValidStrings(1)
        arrValidStrings(0) = " "
        arrValidStrings(1) = ".csv"

        line = CType(p_StreamReader, System.IO.StreamReader).ReadLine()
        i = 0

        Do Until Nothing Is line
            ' Blank or whitespace-only lines are skipped and add nothing to either table.
            If Not String.IsNullOrEmpty(Trim(line)) Then
                ' For "2 BTNSTART Start now" this yields status "2", ID "BTNSTART" and text "Start
                ' now"; every nonblank line needs at least a status and an ID, or indexing the
                ' second part throws.
                arrStrings = line.Split(arrValidStrings, 3, StringSplitOptions.None)

                Status = Trim(arrStrings(0))
                ID = Trim(arrStrings(1))

                'no reference text
                RefText = String.Empty
                ' A line with only status and ID gets an empty text rather than a missing entry,
                ' so both tables always hold the same IDs.
                If arrStrings.GetLength(0) > 2 Then
                    If Not String.IsNullOrEmpty(arrStrings(2)) Then
                        RefText = Trim(arrStrings(2))
                    End If
                End If

                ' Hashtable.Add throws on a repeated ID, so each ID may occur only once per file.
                p_arrReferenzID.Add(ID, RefText)
                p_arrReferenzStatus.Add(ID, Status)

                i = i + 1
            End If

            line = CType(p_StreamReader, System.IO.StreamReader).ReadLine()
        Loop

        CType(p_StreamReader, System.IO.StreamReader).Close()

    End Sub

    ''' <summary>
    '''     Führt alle Sprachdateien zu einer gemeinsamen Datei zusammen
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub mergeAllFilesToOneFile(ByVal p_filename As String)
        ' Writes one UTF-8 file with a line per text ID holding, for each of seven embedded
        ' languages, its status and text. The ID set and sort order come from the first language
        ' only.
        Dim strLine As String = String.Empty
        Dim listTemp As List(Of String)
        Dim ass As System.Reflection.Assembly
        Dim encoding As System.Text.Encoding
        Dim objStreamWriter As System.IO.StreamWriter
        Dim arrLanguages() As String
        Dim arrLanguageColumnsID As List(Of Hashtable)
        Dim arrLanguageColumnsStatus As List(Of Hashtable)
        Dim en As IDictionaryEnumerator
        Dim delimiter As String
        Dim arrReferenzID As Hashtable
        Dim arrReferenzStatus As Hashtable
        Dim s As System.IO.Stream
        Dim iLanguageColumn As Integer

        'Alle Values generieren
        arrLanguageColumnsID = New List(Of Hashtable)
        arrLanguageColumnsStatus = New List(Of Hashtable)

        ass = System.Reflection.Assembly.GetExecutingAssembly()

        '1. in die Arrays hinzufügen
        ReDim arrLanguages(6)
        ' The array order is the column order of the output file, en-US first.
        arrLanguages(0) = "en-US"
        arrLanguages(1) = "de-DE"
        arrLanguages(2) = "cs-CZ"
        arrLanguages(3) = "nl-NL"
        arrLanguages(4) = "fr-FR"
        arrLanguages(5) = "it-IT"
        arrLanguages(6) = "es-ES"

        For Each langu As String In arrLanguages
            ' Each of the seven resources must exist; a missing one gives a null stream, and
            ' constructing the StreamReader on it throws.
            s = ass.GetManifestResourceStream(langu.ToString & ".csv")

            arrReferenzID = New Hashtable
            arrReferenzStatus = New Hashtable

            'Einen StreamReader für die Datei erstellen        
            readLanguageFile3ColumnsNotCrypted(New System.IO.StreamReader(s), arrReferenzID, arrReferenzStatus)

            ' An extra "ID" entry maps to the language code, so after sorting the "ID" line acts
            ' as the header naming each language column; its status cells stay empty.
            arrReferenzID("ID") = langu

            arrLanguageColumnsID.Add(arrReferenzID)
            arrLanguageColumnsStatus.Add(arrReferenzStatus)
        Next

        ' listTemp is created only when both lists hold at least one table; otherwise the method
        ' returns without writing a file.
        If arrLanguageColumnsID.Count > 0 Then
            If arrLanguageColumnsStatus.Count > 0 Then
                listTemp = New List(Of String)
            Else
                Return
            End If
        Else
            Return
        End If

        'Consolidating Items 
        en = arrLanguageColumnsID(0).GetEnumerator()
        ' Only keys of the en-US table are collected, so IDs that exist only in other languages
        ' are not written.
        Do While en.MoveNext()
            listTemp.Add(CStr(en.Key))
        Loop

        'Sortieren
        listTemp.Sort()

        ' This character separates the cells and also ends each line, since one follows every
        ' cell.
        delimiter = "∂"

        'Declaring the StreamWriter
        encoding = System.Text.Encoding.UTF8

        ' The target file is overwritten, not appended to.
        objStreamWriter = New System.IO.StreamWriter(p_filename, False, encoding)

        For Each key As String In listTemp
            strLine = key & delimiter

            For iLanguageColumn = 0 To arrLanguageColumnsID.Count - 1
                ' A Hashtable returns Nothing for a missing key and CStr turns it into an empty
                ' string, so an ID missing in one language yields empty cells; with seven
                ' languages each line is the ID plus fourteen cells.
                strLine &= CStr(arrLanguageColumnsStatus(iLanguageColumn)(key))
                strLine &= delimiter
                strLine &= CStr(arrLanguageColumnsID(iLanguageColumn)(key))
                strLine &= delimiter
            Next

            objStreamWriter.WriteLine(strLine)
        Next

        objStreamWriter.Close()
    End Sub


#End Region

#Region "Event Handler"
    ''' <summary>
    ''' Mit der Auswahl des Lizenz - Webshops
    ''' Button wird das Browserfenster geöffnet 
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Public Sub FrmAktivierungsAssistent_GoToWebShop(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_WebShopLink As String)
        ' An empty link does nothing; otherwise the link is handed to the shell, which opens it in
        ' the default browser.
        If Not String.IsNullOrEmpty(p_WebShopLink) Then
            'Browser aufrufen
            System.Diagnostics.Process.Start(p_WebShopLink)
        End If

    End Sub

    ''' <summary>
    ''' Button "Faxvorlage drucken" gedrückt
    ''' Aufbau der Faxvorlage, Inhalt und Speicherung im Lizenzordner
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Public Sub FrmAktivierungsAssistent_SaveFaxToGetActivationCode(ByVal p_sender As Object, ByVal p_e As EventArgs, _
                                                                       ByVal p_filenameAktivierungsFax As String, ByVal p_FaxVorlageAnzeigen As Boolean, _
                             ByVal p_strProduktname As String, ByVal p_strProduktversion As String, ByVal p_strSeriennummer As String, ByVal p_strFaxnummer As String, _
                             ByVal p_strEmail As String, ByVal p_strCPU As String, ByVal p_strMotherboard As String, ByVal p_strHDD1 As String)

        Dim objStreamWriter As System.IO.StreamWriter

        ' Overwrites the fax file with the activation text in the system's ANSI code page; only
        ' opening the file afterwards is guarded by a Try.
        objStreamWriter = New System.IO.StreamWriter(p_filenameAktivierungsFax, False, System.Text.Encoding.Default)

        objStreamWriter.WriteLine(ModAktivierungsTexte.getAktivierungsText(p_strProduktname, p_strProduktversion, p_strSeriennummer, p_strFaxnummer, p_strEmail, p_strCPU, p_strMotherboard, p_strHDD1))

        objStreamWriter.Flush()

        objStreamWriter.Close()

        ' When no program can open the file, the localized message for the key "msgfaxpathmissing"
        ' is shown with the dialog as owner.
        If p_FaxVorlageAnzeigen Then
            'Show the file 
            Try
                System.Diagnostics.Process.Start(p_filenameAktivierungsFax)

            Catch ex As System.Exception
                'Datei konnte nicht geöffnet werden
                showMsgBox(p_sender, getText("msgfaxpathmissing"), MsgBoxStyle.Critical, "")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Aktivierung per eMail bestätigt. Die E-Mail wird mit dem
    ''' Standard-Mailprogramm geöffnet.
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Public Sub FrmAktivierungsAssistent_SendEmailToGetActivationCode(ByVal p_sender As Object, ByVal p_e As EventArgs, _
                               ByVal p_strProduktname As String, ByVal p_strProduktversion As String, ByVal p_strSeriennummer As String, ByVal p_strFaxnummer As String, _
                               ByVal p_strEmail As String, ByVal p_strCPU As String, ByVal p_strMotherboard As String, ByVal p_strHDD1 As String)
        Dim strBetreff As String
        Dim strBody As String
        Dim strEmpfaenger As String
        Dim strTo As String

        ' Placeholders are recipient, subject and body; the subject is product name and version
        ' separated by a space.
        strTo = "mailto:{0}?subject={1}&body={2}"

        strEmpfaenger = p_strEmail

        strBetreff = p_strProduktname & " " & p_strProduktversion

        strBody = ModAktivierungsTexte.getAktivierungsText(p_strProduktname, p_strProduktversion, p_strSeriennummer, p_strFaxnummer, p_strEmail, p_strCPU, p_strMotherboard, p_strHDD1)

        ' Line breaks are percent-encoded so the mail program keeps them, for example "A" & vbCrLf
        ' & "B" becomes "A%0D%0AB"; no other characters are encoded.
        strBody = strBody.Replace(vbCrLf, "%0D%0A")

        Try
            ' Starting the mailto link opens the system's default mail program; any failure shows
            ' the localized "msgemailerror" message instead of throwing.
            Process.Start(String.Format(strTo, strEmpfaenger, strBetreff, strBody))
        Catch ex As System.Exception
            showMsgBox(p_sender, getText("msgemailerror"), MsgBoxStyle.Critical, "")
        End Try
    End Sub

    ''' <summary>
    ''' Der Button "Start" in der Offline Aktivierung wurde gedrückt.
    ''' Die Lizenz wird geprüft und bei Erfolg gespeichert.
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Public Sub FrmAktivierungsAssistent_StartOfflineAktivierung(ByVal p_sender As Object, ByVal p_e As EventArgs, _
                                                                ByVal p_strLicenseFileName As String, _
                                                                ByVal p_Aktivierungscode As String, _
                                                                ByVal p_Seriennummer As String, _
                                                                ByVal p_CPU As String, _
                                                                ByVal p_Motherboard As String, _
                                                                ByVal p_HDD1 As String)
        Dim newLizenz As Lizenz
        Dim state As ModLizenz.stateCheckLicense


        ' The license is built with the product name of the running application, the offline
        ' activation type and the current time, together with the entered code, serial number and
        ' hardware values.
        newLizenz = New Lizenz(My.Application.Info.ProductName, Lizenz.enumlizenzArt.lizenzArt_Offline_Aktivierung, True, Now(), p_Aktivierungscode, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1)

        state = ModLizenz.checkLicense(newLizenz, False)

        ' The license file is written only when the check returns OK; any other state leaves the
        ' file untouched and this handler reports nothing back.
        If state = ModLizenz.stateCheckLicense.OK Then
            'Lizenz ist gültig
            newLizenz.toFile(p_strLicenseFileName)
        End If

    End Sub

    ''' <summary>
    ''' Button "weiter Testen" gedrückt 
    ''' direkt dann mit weiterem Test beginnen
    ''' nur das Fenster schließen, wenn der Button gedrückt wird
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Public Sub FrmAktivierungsAssistent_WeiterTesten(ByVal p_sender As Object, ByVal p_e As EventArgs)
        ' Closing the dialog ends ShowDialog in showFrmAktivierungsAssistent, which then detaches
        ' the handlers and disposes the dialog; a sender that is not a Form is ignored.
        If TypeOf p_sender Is Form Then DirectCast(p_sender, Form).Close()
    End Sub

    ''' <summary>
    ''' Speichern der Seriennummer
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Public Sub FrmAktivierungsAssistent_SaveSerienNummer(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_filenameSerienNummer As String, _
        ByVal p_Seriennummer As String, ByVal p_SerienNummerSpeichern As Boolean)
        Dim objStreamWriter As System.IO.StreamWriter

        ' Nothing is written unless saving is requested. When it is, the file Seriennummer.txt in
        ' the given folder is overwritten with the serial number on a single line in the system's
        ' ANSI code page.
        If p_SerienNummerSpeichern Then
            objStreamWriter = New System.IO.StreamWriter(IO.Path.Combine(p_filenameSerienNummer, "Seriennummer.txt"), False, System.Text.Encoding.Default)

            objStreamWriter.WriteLine(p_Seriennummer)

            objStreamWriter.Flush()

            objStreamWriter.Close()
        End If

    End Sub
#End Region

End Module
