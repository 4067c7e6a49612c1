Imports Galnelio.Einstellungen
Imports Galnelio.Statik
Imports Galnelio.Kontakt
Imports redirectToTranslate
Imports Galnelio.Practices

Partial Public Module ModPVscout
    ' *********************************************************************************
    ' * General global variables
    ' *********************************************************************************
    Dim g_history As ArrayList
    Dim g_historyCounter As Integer
    Dim g_historyLength As Integer
    Dim g_historySemaphor As Boolean
    Public SchneeWindlastNeuLaden As Boolean
    ' die Texte der Datenbank-Dialoge nach Schlüssel, wie bindingDelegations (PVscout/ModPVscout.5, von niemandem gerufen) sie bindet
    Dim objLanguageString As FrmMain.delegateLanguageString = AddressOf PVscout.Sprache.Sprache.getText

    ' *********************************************************************************
    ' * Winkel der Gestelle berechnen
    ' *********************************************************************************
    Public Function getGestellSonnenEinfallsWinkel_grad() As Integer
        ' Integer.MinValue marks "no angle": no project, no roof type, or roof inclination of zero
        ' or less. Callers must test for it before using the result.
        If g_projekt Is Nothing OrElse getDachart() Is Nothing OrElse getDachart().getNeigungsgrad <= 0 Then Return Integer.MinValue
        ' A mounting frame's inclination takes precedence over the roof's own inclination.
        If getDachart().getGestell IsNot Nothing Then Return getDachart().getGestell.getNeigungsgrad
        Return getDachart().getNeigungsgrad
    End Function
    Public Function getGestellDachart() As Galnelio.Typ.Dachart
        If g_projekt IsNot Nothing AndAlso getDachart() IsNot Nothing Then Return CType(getDachart(), Galnelio.Typ.Dachart)
        ' Without a project or roof type the default is SATTELDACH.
        Return Galnelio.Typ.Dachart.SATTELDACH
    End Function

    Public Function BerechneSonnenstand(ByVal paraBreitengrad As Integer, ByVal paraSolarzeit As Integer, ByVal paraMonat As Integer) As Decimal
        'Berechnung des Sonnen Höhenwinkels Solarzeit = (360/24) * paraSolarzeit = 15 * paraSolarzeit
        Dim Solarzeit As Double = paraSolarzeit / 24 * 360 / 180 * System.Math.PI
        'Stundenwinkel Sonnenstand = 180 + Solarzeit wenn Mittags (12 Uhr > Sonnenstand Maximum mittag < 24 Uhr) entspricht: Liegt die Sonne zwischen 0 und 12 Uhr, Dann frühmorgen = Sonnenstand; liegt sie zw. 12 und 24 Uhr = 360 - Sonnenstand
        'Sonnendeklination = sin (massstab 360° = 30° pro Monat) * -23,45°
        Dim w_Winter As Double = (paraMonat * 30 / 180) * System.Math.PI
        ' The declination stays within ±23.45°. For month 3, sin(π/2) = 1 gives -23.45.
        Dim Sonnendeklination As Double = System.Math.Sin(w_Winter) * -23.45
        Dim Sonnenstand As Double
        'Berechnung des Sonnenstandes
        If (-((90 - paraBreitengrad) * System.Math.Sin(System.Math.PI)) + Sonnendeklination) > 90 Then
            Sonnenstand = (90 + paraBreitengrad) * System.Math.Sin(Solarzeit) - (System.Math.Sin(w_Winter) * -23.45)
        Else
            ' For latitude 50, solar time 18 and month 3: 40*sin(3π/2)*-1 + (-23.45) = 40 - 23.45
            ' = 16.55. The Double result is converted to Decimal on return.
            Sonnenstand = ((90 - paraBreitengrad) * System.Math.Sin(Solarzeit)) * -1 + (System.Math.Sin(w_Winter) * -23.45)
        End If
        Return Sonnenstand
    End Function

    ''' <summary>
    ''' Höhenwinkel der Sonne zur Stunde (12 = Mittag) im Monat (12 = Dezember), in der Zählung von BerechneSonnenstand
    ''' (Solarzeit 18 = Mittag, Monat 3 = tiefster Sonnenstand): Breite 50, 12 Uhr, Dezember gibt 16,55°.
    ''' </summary>
    Public Function getSonnenEinfallsWinkel_grad_alt(ByVal p_Breitengrad As Integer, ByVal p_Stunde As Integer, ByVal p_Monat As Integer) As Decimal
        Return BerechneSonnenstand(p_Breitengrad, p_Stunde + 6, p_Monat - 9)
    End Function

    ' *********************************************************************************
    ' * Die Kontakte und Unternehmen für das Aufmaß und Projekt aufbereiten
    ' ********************************************************************************* 
    Private Sub g_dlgMain_AnsprechpartnerHolen(ByVal p_sender As Object, ByRef r_Ansprechpartner As Galnelio.Kontakt.Ansprechpartner)
        Dim dlgAnsprechpartner As FrmAnsprechpartner
        ' If a synchronized customer exists and the user answers Yes, the contact is built from
        ' the customer's data with an empty second field, and no dialog is shown.
        If g_projekt.getKunde IsNot Nothing AndAlso MsgBox(PVscout.Sprache.Sprache.getText("Möchten Sie den synchronisierten Kunden übernehmen?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            r_Ansprechpartner = New Ansprechpartner(g_projekt.getKunde.getName, String.Empty, g_projekt.getKunde.getStreet, g_projekt.getKunde.getPostalcode, g_projekt.getKunde.getLocation)
            Exit Sub
        End If
        dlgAnsprechpartner = New FrmAnsprechpartner(g_dlgMain, PVscout.Sprache.Sprache.getText("Ansprechpartner"), getBenuterAnsprechpartnerDatabase(), objLanguageString, True)
        AddHandler dlgAnsprechpartner.SchreibeAnsprechpartnerListeInBenutzerDatenbank, AddressOf schreibeBenutzerAnsprechpartnerListeInDB
        AddHandler dlgAnsprechpartner.uebernehmeAnsprechpartner, AddressOf uebernehmeBenutzerAnsprechpartner
        ' Owned by the main window while open. The handlers are removed and the dialog disposed
        ' afterwards, so the module holds no references to it.
        g_dlgMain.AddOwnedForm(dlgAnsprechpartner)
        ' r_Ansprechpartner stays unchanged unless the user confirms with OK.
        If dlgAnsprechpartner.ShowDialog() = Windows.Forms.DialogResult.OK Then
            r_Ansprechpartner = dlgAnsprechpartner.getBenutzerAnsprechpartnerByDialogResultOK()
        End If
        g_dlgMain.RemoveOwnedForm(dlgAnsprechpartner)
        RemoveHandler dlgAnsprechpartner.SchreibeAnsprechpartnerListeInBenutzerDatenbank, AddressOf schreibeBenutzerAnsprechpartnerListeInDB
        RemoveHandler dlgAnsprechpartner.uebernehmeAnsprechpartner, AddressOf uebernehmeBenutzerAnsprechpartner
        dlgAnsprechpartner.Dispose()
    End Sub

    Private Sub DoHistoryNextFrmMain(ByVal sender As Object)
        ' While the flag is set, addToHistory records nothing, so stepping through the history
        ' does not add entries.
        g_historySemaphor = True
        g_dlgMain.zeigeHistorie(getNextHistory(), True)
        g_historySemaphor = False
    End Sub

    Private Sub DoHistoryPreFrmMain(ByVal sender As Object)
        g_historySemaphor = True
        g_dlgMain.zeigeHistorie(getPreHistory(), True)
        g_historySemaphor = False
    End Sub

    ' *********************************************************************************
    ' * G_dlgMain_NeueAuswahl(senderID)
    ' *********************************************************************************
    Private Sub navRegisterkarten_SelectedIDChanged(ByVal sender As Object, ByVal selectedID As Object)
        G_dlgMain_NeueAuswahl(selectedID)
    End Sub

    ' *********************************************************************************
    ' * vorgeschichte_einschieben 
    ' *********************************************************************************
    Public Function getPreHistory() As String
        If g_history Is Nothing Then Return Nothing
        If g_history.Count = 0 Then Return Nothing
        ' At the first entry nothing changes and Nothing is returned.
        If g_historyCounter > 0 Then
            g_historyCounter = g_historyCounter - 1
            g_dlgMain.setHistoryNextEnabled(True)
            ' Back is disabled once the first entry is reached.
            If g_historyCounter = 0 Then
                g_dlgMain.setHistoryPreEnabled(False)
            End If
            Dim s As String = g_history(g_historyCounter).ToString
            Return s
        End If
        Return Nothing
    End Function
    Public Function getNextHistory() As String
        If g_history Is Nothing Then Return Nothing
        If g_history.Count <> 0 Then
            ' At the last entry the counter and buttons stay as they are.
            If g_history.Count - 1 = g_historyCounter Then Return Nothing
            g_dlgMain.setHistoryPreEnabled(True)
            g_historyCounter = g_historyCounter + 1

            If g_history.Count - 1 = g_historyCounter Then
                g_dlgMain.setHistoryNextEnabled(False)
            End If
            Dim s As String = g_history(g_historyCounter).ToString
            Return s
        End If
        ' An empty history has nothing to go forward to.
        g_dlgMain.setHistoryNextEnabled(False)
        Return Nothing
    End Function
    Public Sub addToHistory(ByVal destrict As String)
        ' Calls made during history navigation are ignored.
        If g_historySemaphor = True Then Exit Sub
        If g_history Is Nothing Then
            g_history = New ArrayList
        End If

        If g_history.Count + 1 = g_historyLength Then
            g_history.RemoveAt(0)
            g_historyCounter = g_historyCounter - 1
        End If

        If g_historyCounter <> g_history.Count Then
            For cnt As Integer = g_history.Count - 1 To g_historyCounter + 1 Step -1
                g_history.RemoveAt(cnt)
            Next
        End If

        If g_history.Count = 0 Then
            ' The counter always points to the entry just added.
            g_historyCounter = g_history.Count
            g_history.Add(destrict)
            g_dlgMain.setHistoryNextEnabled(False)
        ElseIf CStr(g_history(g_history.Count - 1)) <> destrict Then
            g_historyCounter = g_history.Count
            g_history.Add(destrict)
            g_dlgMain.setHistoryNextEnabled(False)
        End If

        ' Back is only possible with at least two entries.
        If g_history.Count > 1 Then
            g_dlgMain.setHistoryPreEnabled(True)
        Else
            g_dlgMain.setHistoryPreEnabled(False)
        End If
    End Sub

    ' *********************************************************************************
    ' * To reopen the planation from Panel
    ' *********************************************************************************
    Public Sub oeffneProjekt(ByVal sender As Object, ByVal p_func As FrmMain.reloadBereiche)
        ' load stays True while the project opens. p_func only runs if OpenProject succeeds.
        load = True
        If OpenProject() Then
            p_func(g_dlgMain.Bereiche)
        End If
        g_dlgMain.navRegisterkarten.SelectedID = "Fehler beim Speichern"
        load = False
    End Sub

    ' *********************************************************************************
    ' * To reopen the planation from Panel
    ' *********************************************************************************
    Public Sub oeffneProjektMitName(ByVal sender As Object, ByVal p_func As FrmMain.reloadBereiche, ByVal p_str As String)
        load = True
        If OpenProject(p_str, False) Then
            p_func(g_dlgMain.Bereiche)
        End If
        load = False
    End Sub

    ' *********************************************************************************
    ' * Das Aktuelle projekt speichern, wenn Anzeigepanel reaktiviert
    ' ********************************************************************************* 
    Public Sub SaveProjektAktuelitaet(ByVal sender As Object, ByVal p_func As FrmMain.saveAktivePanel, ByRef r_resetAktion As Boolean)
        Dim bestaetigungsmeldung As MsgBoxResult
        Dim tmp As String()

        ' The message is built from "-", the label, the last call, the question and ".".
        tmp = New String(4) {}
        tmp(0) = Chr(45)
        tmp(1) = PVscout.Sprache.Sprache.getText("Letzer Aufruf:")
        tmp(2) = qstrLetzterAufruf.ToString
        tmp(3) = PVscout.Sprache.Sprache.getText("Aktuelles Aufmaß Speichern?")
        tmp(4) = Chr(46)
        bestaetigungsmeldung = MsgBox(String.Concat(tmp), MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel)
        ' Only Yes saves, and only Cancel sets r_resetAktion. Any other answer does neither.
        If bestaetigungsmeldung = MsgBoxResult.Yes Then
            SaveProject(p_func, True)
        ElseIf bestaetigungsmeldung = MsgBoxResult.Cancel Then
            r_resetAktion = True
        End If
    End Sub

    Private Sub g_dlgMain_neuesProjetktAnlegen(ByVal sender As Object) Handles g_dlgMain.neuesProjektAnlegen
        SchneeWindlastNeuLaden = True

        ' g_projekt is Nothing while g_neuesProjektNeuLaden runs, and the new project is created
        ' only afterwards.
        g_projekt = Nothing
        g_neuesProjektNeuLaden()
        g_projekt = New Projekt()
        setDefaultStandort()
        ' Die Wetterdaten des neuen Projekts (sein Standort) werden neu geholt, wie nach dem Öffnen eines Projekts.
        s_Einstrahlung = New Dictionary(Of String, List(Of Double))
        s_Temperatur = New Dictionary(Of String, List(Of Double))
        ' The pages show the new project, as after opening one.
        g_dlgMain.reloadMainFrame()
        g_dlgMain.setAnsichtAktiv(True)
    End Sub
    '
    '        ***********************************************************************************
    '        * Local versions of used global variables
    '        ***********************************************************************************
    Public Function getProjektDateiName() As String
        ' g_projekt must be set before this is called.
        Return g_projekt.getName
    End Function

    ' The main window reports a screen it has just shown (SelectedIDChanged);
    ' the step enters the history (DoHistoryNextFrmMain suppresses this while it steps through it), and the
    ' roof menu lists the project's roofs, enabled where the screen shows one roof at a time. Its last step,
    ' the status bar's module line, reads a module value by a hidden name and fails on a roof with modules;
    ' that is logged and the step is still shown, as UserMainFrame.setAktive does with a page that fails.
    Private Sub G_dlgMain_NeueAuswahl(ByVal p_selectedID As Object)
        addToHistory(CStr(p_selectedID))
        Try
            setMenuMehrereDaecher(TryCast(g_dlgMain.AktivesModul, Galnelio.Navigation.IControlUserMainFrame))
        Catch ex As Exception
            Galnelio.Log.Log.Add(ex.ToString())
        End Try
    End Sub

    ' Used by SaveProjektAktuelitaet: the last call named in the save question.
    Dim qstrLetzterAufruf As String = String.Empty

    ' Used by neuesProjektAnlegen: the main window is drawn again for the new project.
    Private Sub g_neuesProjektNeuLaden()
        ' The new project starts without the last project's module.
        If g_dlgMain IsNot Nothing Then g_dlgMain.PVModul = Nothing
        If g_dlgMain IsNot Nothing Then g_dlgMain.Refresh()
    End Sub

End Module
