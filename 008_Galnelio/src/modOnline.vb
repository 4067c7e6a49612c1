Imports Galnelio.Web
Imports System.IO
Imports Galnelio.Helper.IO

Friend Module ModOnline

    Friend Function istNeueProgrammVersionImInternet(ByRef r_ver As Version) As Boolean

        'pruefen ob Internetverbindung besteht
        If Not ModWeb.InternetConnectionAvailableOverWinAPI() Then
            ' r_ver is left unchanged when offline. It is only written once the server has been
            ' asked.
            Return False
        End If

        'neue Versionsdaten vom Server auslesen
        r_ver = ModWeb.getVersion(Application.ProductName)

        'Wenn der Server keine Version liefert, ist kein Update verfuegbar
        If r_ver = New Version() Then
            Return False
        End If

        'Die aktuelle Version mit der aus dem Internet vergleichen
        If New Version(Application.ProductVersion).CompareTo(r_ver) >= 0 Then
            'es steht keine neue Version zum Download bereit
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True if any checked database is missing locally or differs from the downloaded MD5
    ''' list. Offline, a bad path or any error gives False.
    ''' </summary>
    Friend Function sindNeueDatenbankenImInternet(p_pathDatenbankenLokal As Object) As Boolean

        'pruefen ob eine Internetverbindung besteht
        If Not ModWeb.InternetConnectionAvailableOverWinAPI() Then
            Return False
        End If

        Try
            If String.IsNullOrEmpty(p_pathDatenbankenLokal) Then
                Return False
            ElseIf Not Directory.Exists(p_pathDatenbankenLokal) Then
                Return False
            End If

            'lokaler Pfad der Checkdatei
            Dim downloadPfadCheckdatei As String

            'Liste mit allen Datenbanken die aktualisiert werden sollen
            Dim Updatedateien As List(Of String)

            'Download notwendig
            Dim updatenotwendig As Boolean = False

            'Hashtable welche die Datenbankdatei als Key und die Datenbank-MD5 als Value beinhaltet
            Dim dbMd5 As Hashtable

            'der Pfad zu einer lokalen Datenbank
            Dim lokaleDB As String

            'die vom Server gelieferte Versionsinfo der Datenbanken
            Dim onlineUriDBs As String

            'Key der Hashtable und Iterator ueber die Hashtable
            Dim hashKey As String
            Dim md5s As IDictionaryEnumerator

            'der Stream welcher lesend auf die Datei der Updateinformationen zugreift
            Dim updateDateiReader As StreamReader

            'die Zeilen der Updatedaten
            Dim linie As String
            Dim keyValues As String()

            Dim downloadError As Integer

            'ob der Eintrag die Versionsinfo betrifft
            Dim istVersionsdatei As Boolean

            'ob die Versionsinfo gesondert verglichen wird
            Dim versionsdateiPruefen As Boolean

            downloadError = 0

            'downloadDatei festlegen
            downloadPfadCheckdatei = CombinePathAndFileName(p_pathDatenbankenLokal, r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(127300))

            'eine alte Checkdatei loeschen
            If File.Exists(downloadPfadCheckdatei) Then
                File.Delete(downloadPfadCheckdatei)
            End If

            'Download ausführen
            downloadError = ModWeb.downloadFileViaHTTP(FrmInternetUpdate.getDatenbankupdateCheckdatei(), downloadPfadCheckdatei, Nothing, Nothing, True, String.Empty, String.Empty, ModPVscout.getWebProxy(), 0)

            ' A non-zero download result skips the whole check, and the method returns False.
            If downloadError = 0 Then

                'Die Hashtable initialisieren
                dbMd5 = New Hashtable()

                'auf die Datei lesend zugreifen
                updateDateiReader = New StreamReader(downloadPfadCheckdatei)
                Try

                Do While updateDateiReader.Peek() <> -1

                    'die Zeile einlesen und um führende und abschliessende Leerzeichen bereinigen
                    linie = Trim(updateDateiReader.ReadLine())

                    'leere Zeilen ueberspringen
                    If String.IsNullOrEmpty(linie) Then
                        Continue Do
                    End If

                    ' A line containing either marker is skipped unless it also contains the third
                    ' string. The third test is case-sensitive, unlike the first two.
                    If linie.ToUpper().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128604).ToUpper()) <> -1 OrElse linie.ToUpper().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128626).ToUpper()) <> -1 Then
                        If linie.IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128642)) = -1 Then
                            Continue Do
                        End If
                    End If

                    If linie.ToUpper().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128672).ToUpper()) <> -1 Then
                        Continue Do
                    End If

                    If linie.ToUpper().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128704).ToUpper()) <> -1 Then
                        Continue Do
                    End If

                    'String an den Leerzeichen splitten
                    keyValues = linie.Split(New Char() {" "c})

                    'keyValues(1) beinhaltet den Dateinamen
                    hashKey = keyValues(1)

                    'Wenn sich der Key bereits in der Hashtable befindet
                    If dbMd5.ContainsKey(hashKey) Then
                        'Den Hashvalue nur eintragen wenn er nicht schon vorhanden ist
                        'Dies passiert z.B. wenn eine andere Datenbank in einer untergeordneten Ordnerstruktur
                        'über den selben Dateinamen verfügt
                        Continue Do
                    End If

                    'Key und MD5 (keyValues(0)) in die Hashtable einfügen
                    If ModStyleVerwaltung.AngebotsdatenAktiv() Then
                        dbMd5.Add(hashKey, keyValues(0))
                    Else
                        dbMd5.Add(hashKey, keyValues(0))
                    End If

                Loop

                Finally
                    updateDateiReader.Close()
                End Try

                'die Versionsinfo der Datenbanken vom Netz auslesen
                onlineUriDBs = ModWeb.getHTTPResponse(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128724), ModPVscout.getWebProxy(), Nothing, Nothing, False, "", "", 0, False)

                'die Versionsinfo bereinigen
                onlineUriDBs = onlineUriDBs.ToUpper().Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128916), "").Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128922), "").Trim()

                'die Versionsinfo in die Hashtable einfügen
                dbMd5.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128928), onlineUriDBs)

                Updatedateien = New List(Of String)

                'Die Dateien welche eine Aktualisierung brauchen ermitteln
                md5s = dbMd5.GetEnumerator()

                versionsdateiPruefen = True

                'über alle Einträge in der Hashtable laufen
                While md5s.MoveNext()

                    lokaleDB = CombinePathAndFileName(p_pathDatenbankenLokal, CStr(md5s.Key))

                    ' Only keys ending in one of the two suffixes, or containing the version-info
                    ' key, are checked. All other entries in the list are ignored.
                    If lokaleDB.EndsWith(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(153116)) OrElse lokaleDB.EndsWith(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(209546)) OrElse lokaleDB.IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128928)) <> -1 Then

                        istVersionsdatei = False
                        If lokaleDB.IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128928)) <> -1 Then
                            istVersionsdatei = True
                        End If

                        ' A missing database is reported directly. A missing version-info entry
                        ' skips this branch and is reported by the ElseIf instead. Because
                        ' versionsdateiPruefen stays True, databases are compared by the MD5 of
                        ' the file, and the version-info entry by its full text.
                        If Not File.Exists(lokaleDB) AndAlso Not istVersionsdatei Then
                            'die Datenbank fehlt lokal
                            If ModStyleVerwaltung.AngebotsdatenAktiv() Then
                                ' When AngebotsdatenAktiv is set, a missing database whose key
                                ' contains this string does not count as an update.
                                If md5s.Key.ToString().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(129070)) = -1 Then
                                    Updatedateien.Add(md5s.Key.ToString())
                                End If
                            Else
                                Updatedateien.Add(md5s.Key.ToString())
                            End If

                        ElseIf (Not versionsdateiPruefen AndAlso Not String.Equals(ModPVscout.getMD5FromFile(lokaleDB), md5s.Value.ToString(), StringComparison.CurrentCultureIgnoreCase)) _
                            OrElse (versionsdateiPruefen AndAlso lokaleDB.IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128928)) = -1 AndAlso Not String.Equals(ModPVscout.getMD5FromFile(lokaleDB), md5s.Value.ToString(), StringComparison.CurrentCultureIgnoreCase)) _
                            OrElse (versionsdateiPruefen AndAlso lokaleDB.IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128928)) <> -1 AndAlso Not File.Exists(lokaleDB)) _
                            OrElse (versionsdateiPruefen AndAlso lokaleDB.IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128928)) <> -1 AndAlso File.Exists(lokaleDB) AndAlso Not String.Equals(File.ReadAllText(lokaleDB), md5s.Value.ToString(), StringComparison.CurrentCultureIgnoreCase)) Then
                            'die lokale Datei weicht von der Onlineversion ab
                            If ModStyleVerwaltung.AngebotsdatenAktiv() Then
                                ' Keys with either marker that is skipped while reading are never
                                ' reported. This holds whether or not AngebotsdatenAktiv is set.
                                If md5s.Key.ToString().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128704)) = -1 AndAlso md5s.Key.ToString().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128672)) = -1 Then
                                    Updatedateien.Add(md5s.Key.ToString())
                                End If
                            Else
                                If md5s.Key.ToString().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128704)) = -1 AndAlso md5s.Key.ToString().IndexOf(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(128672)) = -1 Then
                                    Updatedateien.Add(md5s.Key.ToString())
                                End If
                            End If
                        End If

                    End If

                End While

                ' Only the count matters; the collected file names are not passed on.
                If Updatedateien.Count > 0 Then
                    updatenotwendig = True
                Else
                    updatenotwendig = False
                End If

            End If

            Return updatenotwendig

        Catch ex As Exception
            Console.WriteLine(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(285476))
            ' Any failure ends here and reports no update. Examples are a line without a space
            ' (keyValues(1) fails), an unreadable check file or a failed request.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Ermittelt ob neue Standorte im Internet (Online) verfügbar sind, welche lokal noch nicht vorhanden sind.
    ''' </summary>
    ''' <param name="r_anzNeueStandorteInternet">Übergabeparameter in welchem die Anzahl der Standorte zurückgegeben wird.</param>
    ''' <returns>Boolean welcher True ist, wenn Standortupdates verfügbar sind.</returns>
    Friend Function sindNeueStandorteImInternet(ByRef r_anzNeueStandorteInternet As Integer) As Boolean

        Dim anzInternet As Integer

        Try

            'pruefen ob eine Internetverbindung besteht
            If Not ModWeb.InternetConnectionAvailableOverWinAPI() Then
                ' When offline, r_anzNeueStandorteInternet is not written.
                Return False
            End If

            'Daten mitgeben
            Dim postData As New Hashtable

            'Parameter definieren
            postData.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(175978), Application.ProductName.ToString)
            postData.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(285560), Application.ProductVersion.ToString)
            postData.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(285578), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(125140))

            'Link erstellen und Daten abholen
            Dim link As String = ModWeb.getUrl(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(285588), postData)

            'Anzahl lesen
            anzInternet = CInt(ModWeb.getHTTPResponse(link, Nothing, Nothing, Nothing, False, "", "", 0, False))

            ' A non-numeric response makes CInt throw. That is caught below and leaves
            ' r_anzNeueStandorteInternet unchanged.
            If anzInternet <= 0 Then
                r_anzNeueStandorteInternet = 0
                Return False
            End If

            'Anzahl ermitteln
            r_anzNeueStandorteInternet = anzInternet - ModPVscout.getAnzahlLokaleStandorte()

            ' If more sites exist locally than online, the negative difference stays in
            ' r_anzNeueStandorteInternet.
            If r_anzNeueStandorteInternet <= 0 Then
                Return False
            End If

            Return True

        Catch ex As Exception

            Console.WriteLine(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(285676))
            Return False

        End Try

    End Function

End Module
