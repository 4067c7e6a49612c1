' Saves the global project to a compressed XML file, either under its known path or under a path
' the user picks in a save dialog, and derives default file names from the project name. Both save
' routines first let the caller flush the active panel through a delegate. They then copy a roof
' drawing out of the active panel into the project before serializing, so the file holds the
' latest edits. The remaining handlers move customer data between the customer panel, the
' project's main customer and project data, and a per-user customer list that is read and
' rewritten as a whole. All of them work on the shared g_projekt and g_dlgMain.
Imports GUI.PVGenerator
Imports System.IO
Imports Galnelio.Helper.XML
Imports Galnelio.Berechnung
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Common
Imports Galnelio.Benutzer
Imports Galnelio.Lizenz
Imports Galnelio.Interface.Statik
Imports Galnelio.Kontakt
Imports Galnelio.Web
Imports Galnelio.Helper
Imports Galnelio.Interface.General
Imports Galnelio.Interface.Netzwerk
Imports Galnelio.Interface.Netzwerk.Wirtschaftlichkeit
Imports Galnelio.Interface.Netzwerk.VelterexOnline
Imports Galnelio.Interface.DatenVorUmwandlungen
Imports Galnelio.Interface.Typ
Imports Galnelio.Interface.Artikel
Imports Galnelio.Interface.Netzwerk.SolarEdge
Imports Galnelio.Interface.General.Classes
Imports Galnelio.Typ
Imports Galnelio.Lastberechnung
Imports Galnelio.Interface.Statik.Berechnung
Imports Galnelio.Common.PfadEigenschaften
Imports Galnelio.Interface.UmbauTool

Partial Public Module ModPVscout


    ''' <summary>
    ''' Set in the Finally blocks of both save routines, so it changes after each attempted write,
    ''' successful or not; a cancelled save dialog returns before that block and leaves it
    ''' unchanged.
    ''' </summary>
    Private m_Projektdateiname As String

    ''' <summary>
    ''' Speichert als...
    ''' </summary>
    ''' <param name="func">Zu speicherndes Formular</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveProjectAs(ByVal func As FrmMain.saveAktivePanel) As Boolean

        ' The delegate runs first so the active panel writes its edits into g_projekt before
        ' anything is serialized.
        If func IsNot Nothing Then
            'action panel speicher..
            func()
        End If

        ' Proposed path: the current project path, or a sanitized project name inside the storage
        ' directory; it only seeds the dialog's file name.
        Dim p_speicherort As String = getFileName()

        Dim saveFileDialog1 As New SaveFileDialog()

        Dim datei As FileInfo = New FileInfo(p_speicherort)

        Dim verzeichnis As String = GetSpeicherort()

        ' The storage directory is created only when the proposed file does not exist yet, so the
        ' dialog can open in it; if creation fails the user is told and nothing is saved.
        If Not File.Exists(p_speicherort) Then
            If Not Directory.Exists(GetSpeicherort()) Then
                Try
                    Directory.CreateDirectory(GetSpeicherort())
                Catch ex As Exception
                    Call "Das Verzeichnis konnte nicht angelegt werden".U8.MsgBox()
                    g_dlgMain.Activate()
                    Return False
                End Try
            End If
        End If

        saveFileDialog1.FileName = datei.Name
        saveFileDialog1.InitialDirectory = verzeichnis
        saveFileDialog1.Filter = ApplicationFileInfo.FileFilter

        ' Anything other than OK, such as cancel, ends without saving, and because this return
        ' lies before the Try block, m_Projektdateiname is not touched.
        If saveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            'wurde auf abbrechen gedrückt 
            g_dlgMain.Activate()
            Return False
        End If

        g_dlgMain.Refresh()

        Dim fstream As FileStream = Nothing

        Try

            'dachzeichnung speichern
            If Not g_dlgMain.Inhalt.AktivesPanel Is Nothing AndAlso TypeOf (g_dlgMain.Inhalt.AktivesPanel) Is UserDachZeichnung Then
                ' When the roof drawing is the active panel, its elements are exported into the
                ' project, because the drawing lives in the panel and would otherwise be saved in
                ' its older state.
                g_projekt.Dachzeichnung.Daten = DirectCast(g_dlgMain.Inhalt.AktivesPanel, UserDachZeichnung).Zeichnung.Exportiere(DirectCast(g_dlgMain.Inhalt.AktivesPanel, UserDachZeichnung).Zeichnung.Elemente, False, True)
            End If

            ' The change timestamp is set before serialization so that it is written into the
            ' file.
            g_projekt.ProjektDaten.LetzteAenderung = Now

            'projekt selbst speichern
            Serialisierer.Speichere(saveFileDialog1.FileName, g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False)

            ' Only after a successful write does the project adopt the new path; the title and
            ' recent-project list follow it, so later SaveProject calls go straight to this file.
            g_projekt.ProjektdateiNameMitPfad = saveFileDialog1.FileName
            g_dlgMain.setzeTitel(g_projekt.ProjektdateiNameMitPfad)
            g_dlgMain.reloadProjekverlauf(g_projekt.ProjektdateiNameMitPfad)
            g_dlgMain.Activate()

            Return True
        Catch ex As Exception
            g_dlgMain.Activate()
            ' Any failure while exporting or writing shows a critical message and returns False;
            ' the project keeps its previous path.
            Dim p As String = "SPEICHERN FEHLERAEFBHO1OH4OHSH1O4".U8
            ModMsgBox.MsgBox(p, MsgBoxStyle.Critical)
            Return False
        Finally
            g_dlgMain.Activate()
            If fstream IsNot Nothing Then fstream.Close()

            m_Projektdateiname = g_dlgMain.getProjektdateiname(saveFileDialog1.FileName)
        End Try

    End Function

    ''' <summary>
    ''' Speichert das PVScoutProjekt
    ''' </summary>
    ''' <param name="func"></param>
    ''' <param name="p_Save">Wenn False, werden die serialisierungsdaten NICHT gespeichert! >> Projekt ohne Veränderung wird übernommen</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveProject(ByVal func As FrmMain.saveAktivePanel, Optional p_Save As Boolean = True) As Boolean

        ' A project that was never saved has no path, so saving falls back to the dialog; for a
        ' new project the result of SaveProjectAs is returned.
        If String.IsNullOrEmpty(g_projekt.ProjektdateiNameMitPfad) Then
            Return SaveProjectAs(func)
        End If


        If func IsNot Nothing Then
            'dieses panel wurde geändert und soll gespeichert werden..
            func()
        End If

        Dim speicherort As FileStream = Nothing
        Try

            If Not g_dlgMain.Inhalt.AktivesPanel Is Nothing AndAlso TypeOf (g_dlgMain.Inhalt.AktivesPanel) Is UserDachZeichnung Then
                'dachzeichnung speichern
                g_projekt.Dachzeichnung.Daten = DirectCast(g_dlgMain.Inhalt.AktivesPanel, UserDachZeichnung).Zeichnung.Exportiere(DirectCast(g_dlgMain.Inhalt.AktivesPanel, UserDachZeichnung).Zeichnung.Elemente, False, True)
            End If

            g_projekt.ProjektDaten.LetzteAenderung = Now

            ' With p_Save False, the panel flush, drawing export and timestamp still update the
            ' in-memory project, but nothing is written to disk and True is returned.
            If p_Save Then
                'projekt selbst speichern
                Serialisierer.Speichere(g_projekt.ProjektdateiNameMitPfad, g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False)
            End If

            Return True
        Catch ex As Exception
            Dim s As String = "SPEICHERN FEHLERAEFBHO1OH4OHSH1O4".U8

            ModMsgBox.MsgBox(s, MsgBoxStyle.Critical)
            Return False
        Finally
            If speicherort IsNot Nothing Then speicherort.Close()

            ' This routine has no new file name, so the stored name is passed back through the
            ' main dialog.
            m_Projektdateiname = g_dlgMain.getProjektdateiname(m_Projektdateiname)
        End Try

    End Function


    Public Function getFileName() As String

        Dim returnwert As String = String.Empty

        ' A project that already has a path gets it back unchanged, extension included, and no
        ' sanitizing is done.
        If g_projekt.ProjektdateiNameMitPfad <> "" Then
            returnwert = g_projekt.ProjektdateiNameMitPfad
            Return returnwert
        End If

        If g_projekt.ProjektDaten IsNot Nothing Then
            returnwert = g_projekt.ProjektDaten.Projektname
        End If

        ' Characters not allowed in Windows file names become underscores; for example, the
        ' project name "Dach A/B: Süd" becomes "Dach A_B_ Süd" and is then placed in the storage
        ' directory.
        If returnwert <> String.Empty Then
            returnwert = returnwert.Replace("\"c, "_"c)
            returnwert = returnwert.Replace("/"c, "_"c)
            returnwert = returnwert.Replace(":"c, "_"c)
            returnwert = returnwert.Replace("*"c, "_"c)
            returnwert = returnwert.Replace("?"c, "_"c)
            returnwert = returnwert.Replace(""""c, "_"c)
            returnwert = returnwert.Replace("<"c, "_"c)
            returnwert = returnwert.Replace(">"c, "_"c)
            returnwert = returnwert.Replace("|"c, "_"c)
        Else
            ' Without a project name, the standard file name is used instead.
            returnwert = getStandardDateiname()
        End If

        returnwert = Path.Combine({GetSpeicherort(), returnwert})

        Return returnwert
    End Function

    ''' <summary>
    ''' Chooses the name the same way as getFileName, but returns it without the .pvs ending.
    ''' </summary>
    Public Function getFileNameOhneExtension() As String

        Dim returnwert As String = String.Empty

        If g_projekt.ProjektdateiNameMitPfad <> "" Then
            returnwert = g_projekt.ProjektdateiNameMitPfad
        Else
            If g_projekt.ProjektDaten IsNot Nothing Then
                returnwert = g_projekt.ProjektDaten.Projektname
            End If

            If returnwert <> String.Empty Then
                returnwert = returnwert.Replace("\"c, "_"c)
                returnwert = returnwert.Replace("/"c, "_"c)
                returnwert = returnwert.Replace(":"c, "_"c)
                returnwert = returnwert.Replace("*"c, "_"c)
                returnwert = returnwert.Replace("?"c, "_"c)
                returnwert = returnwert.Replace(""""c, "_"c)
                returnwert = returnwert.Replace("<"c, "_"c)
                returnwert = returnwert.Replace(">"c, "_"c)
                returnwert = returnwert.Replace("|"c, "_"c)
            Else
                returnwert = getStandardDateiname()
            End If

            returnwert = Path.Combine(GetSpeicherort() & returnwert)
        End If

        ' Only a name ending in .pvs is changed; Replace then removes the ".pvs" text from the
        ' string.
        If returnwert.EndsWith(".pvs") Then
            returnwert = returnwert.Replace(".pvs", String.Empty)
        End If

        Return returnwert
    End Function

    ''' <summary>
    ''' Copies the customer entered in the GUI into the project's main customer, creating an empty
    ''' one first when the project has none.
    ''' </summary>
    Public Sub g_dlgMain_UserKundenDaten_holeWerteVonGui(ByVal kundeDaten As Galnelio.Kontakt.Kundendaten)

        Try

            If g_projekt.HauptKunde Is Nothing Then
                g_projekt.HauptKunde = New Galnelio.Kontakt.Kundendaten
            End If

            ' copyFrom updates the existing object in place; when it reports failure, a copy of
            ' the entered data replaces the main customer instead, and any exception is only
            ' logged.
            If Not g_projekt.HauptKunde.copyFrom(kundeDaten) Then
                g_projekt.HauptKunde = kundeDaten.Copy()
            End If

        Catch ex As Exception
            schreibeFehlerInLogFile("Fehler in UserKundendaten.holeWerteVonGui(): " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the panel's write delegate the main customer, or a new empty customer record when none
    ''' exists, so the panel always receives an object to display.
    ''' </summary>
    Private Sub g_dlgMain_UserKundenDaten_SchreibeWerteAufGui(ByVal sender As Object, ByVal func As Object)
        If g_projekt.HauptKunde Is Nothing Then
            DirectCast(func, UserKundendaten.schreibeWerte).Invoke(New Galnelio.Kontakt.Kundendaten)
        Else
            DirectCast(func, UserKundendaten.schreibeWerte).Invoke(g_projekt.HauptKunde)
        End If

    End Sub

    Private Sub g_dlgMain_UserKundenDaten_KundenDatenZuProjektDaten(ByVal p_sender As Object, ByVal p_KontaktDaten As Object)

        ' Null contact data leaves the project unchanged.
        If p_KontaktDaten Is Nothing Then
            Exit Sub
        End If

        If g_projekt.HauptKunde Is Nothing Then
            g_projekt.HauptKunde = New Galnelio.Kontakt.Kundendaten
        End If

        g_projekt.ProjektDaten.setKontakt(p_KontaktDaten)

        ' The customer number is taken over only when the contact carries one; otherwise the
        ' project's previous number remains.
        If DirectCast(p_KontaktDaten, Kundendaten) IsNot Nothing AndAlso DirectCast(p_KontaktDaten, Kundendaten).Kundennummer IsNot Nothing Then
            g_projekt.ProjektDaten.Kundennummer = DirectCast(p_KontaktDaten, Kundendaten).Kundennummer
        End If
    End Sub


    Private Sub g_dlgmain_HoleAlleKundendaten(ByVal sender As Object, ByVal e As Object, ByVal p_func As Object)

        Dim kundendatenListe As List(Of Kundendaten) = Nothing

        ' Loads the user's stored customer list and passes it unchanged to the panel's delegate.
        kundendatenListe = getBenuterKundendatenDatabase()
        DirectCast(p_func, UserKundendaten.schreibeAlleKundendaten).Invoke(kundendatenListe)

    End Sub

    Private Sub g_dlgmain_speicherKundendatenInBenutzerDatenbank(ByVal sender As Object,
                                                                 ByVal e As Object,
                                                                 ByVal p_kundendaten As Object,
                                                                 ByVal p_func As Object)

        ' Status entry prepared for the duplicate case; it is added to the main dialog only when
        ' the name is already stored.
        Dim komp As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.KUNDENDATEN_NAMENFALSCH, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

        Dim dbkunden As List(Of Kundendaten) = Nothing
        dbkunden = getBenuterKundendatenDatabase()

        If dbkunden IsNot Nothing AndAlso dbkunden.Count > 0 Then

            ' A customer counts as known when surname and first name both match exactly, with
            ' case-sensitive ordinal String.Equals; the first match reports Vorhanden and leaves
            ' without saving.
            For Each kd As Kundendaten In dbkunden
                If String.Equals(DirectCast(p_kundendaten, Kundendaten).Name, kd.Name) AndAlso String.Equals(kd.Vorname, DirectCast(p_kundendaten, Kundendaten).Vorname) Then
                    'Name ist schon vorhanden - Daten sollten sich nicht verändern
                    DirectCast(p_func, UserKundendaten.meldeKundendatenStatus).Invoke(KundendatenStatus.Vorhanden)
                    g_dlgMain.fuegeStatusObjektHinzu(komp)
                    Exit Sub
                End If
            Next

        End If

        'Datensatz ist unbekannt..
        DirectCast(p_func, UserKundendaten.meldeKundendatenStatus).Invoke(KundendatenStatus.Neu)

        ' Names not found in the list are reported as new before the save starts.
        g_dlgMain.setzeStatusText("Kundendaten werden gespeichert")

        If p_kundendaten Is Nothing Then
            Exit Sub
        End If

        ' The new customer is appended, and the whole list is written back as uncompressed XML to
        ' the user's data path.
        dbkunden.Add(DirectCast(p_kundendaten, Kundendaten))
        'dann können die kundendaten gespeichert werden ins userverzeichnis
        Serialisierer.Speichere(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), dbkunden, enumSerialisationType.XML_SERIALISATION, False)

    End Sub


    ' An error text goes to the program's log.
    Private Sub schreibeFehlerInLogFile(ByVal p_Text As String)
        Galnelio.Log.Log.Add(p_Text)
    End Sub

End Module
