' Runs one online licence operation (activate, check or deactivate) on a background worker while a
' second worker animates the progress bar, then moves the hosting wizard form to the matching next
' step. ArtDerOnlineAktivitaet must be set before activate is called, because activate starts the
' work immediately and DoWork branches on that value. The worker reads the serial number, hardware
' IDs, product fields, proxy and licence file name from the hosting form, and hands its message
' text back through e.Result. The completion handler stops the progress animation and picks the
' next page from the form's isLicenseValid and the kind of operation.
Imports Galnelio.Lizenz.ModFrmAktivierungsAssistent

Public Class AssistentWarteAufErgebnisDerOnlineAktivitaeten
    Inherits AssistentBase
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses for DoWork and RunWorkerCompleted are
    ''' attached to whatever instance is assigned to this field.
    ''' </summary>
    Friend WithEvents bgwAktiviereOnline As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Unbekannt is the first member, value 0, so an unset property holds it; DoWork then does no
    ''' online work and leaves e.Result as Nothing.
    ''' </summary>
    Public Enum enumArtDerOnlineAktivitaet
        Unbekannt
        LizenzAktivieren
        LizenzPruefen
        LizenzDeaktivieren
    End Enum
    Private m_ArtDerOnlineAktivitaet As enumArtDerOnlineAktivitaet
    ''' <summary>
    ''' Written by stoppProgressbar on the UI thread and polled by the progress loop on its worker
    ''' thread to end the endless animation.
    ''' </summary>
    Private m_stopp As Boolean
    ''' <summary>
    ''' Stays Nothing unless the parent is a FrmAktivierungsAssistent; every worker method and the
    ''' completion handler dereference it, so this step must be hosted by that form.
    ''' </summary>
    Private m_frm As FrmAktivierungsAssistent
    ''' <summary>
    ''' Filled on the worker thread by doLizenzDeaktivieren and read by the completion handler only
    ''' after the worker has finished.
    ''' </summary>
    Private m_LizenzDeaktivierenHeadline As String
    Private m_LizenzDeaktivierenStatus As enumHeadlineStatus
    ''' <summary>
    ''' Kept so the worker methods can translate keys; wherever it is Nothing, the key itself is
    ''' used as the displayed text.
    ''' </summary>
    Private m_funcGetText As delegateGetText
    Public Overrides Sub activate(ByVal p_Headline As String, p_HeadlineStatus As enumHeadlineStatus, p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        MyBase.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        m_funcGetText = p_funcGetText
        If TypeOf Me.ParentForm Is FrmAktivierungsAssistent Then
            m_frm = CType(Me.ParentForm, FrmAktivierungsAssistent)
        End If
        labSpeicherort.Text = p_funcGetText("MSG_Warte_auf_Antwort_des_Servers")
        Me.Headline = p_funcGetText("Headline_Warte_auf_Antwort_des_Servers")
        'Backgroundworker zur Aktivierung im Hintergrund starten
        'Der Progressbar anzeigt, dass alles noch läuft.
        bgwAktiviereOnline = New System.ComponentModel.BackgroundWorker
        ' Each call to activate creates a fresh worker, so a step that is shown again starts a new
        ' run instead of finding the old one busy.
        bgwAktiviereOnline.RunWorkerAsync()
        'Fortschrittsbalken zum Laufen bringen
        startProgressbar()
    End Sub
    ''' <summary>
    ''' Always returns False: this step never releases the Next button itself, and leaving it is
    ''' done only by the completion handler calling Navigation.
    ''' </summary>
    Public Overrides Function checkAllowNextStep() As Boolean
        'Die Verbindung zum Server kann noch nicht getrennt werden, den die Ergebnisse des Servers müssen ja noch abgeholt werden.
        If bgwProgressBar.IsBusy Then Return False
        Me.doNotAllowNextStep(Me, New EventArgs)
        Return False
    End Function
    Public Property ArtDerOnlineAktivitaet() As enumArtDerOnlineAktivitaet
        Get
            Return m_ArtDerOnlineAktivitaet
        End Get
        Set(value As enumArtDerOnlineAktivitaet)
            m_ArtDerOnlineAktivitaet = value
        End Set
    End Property
    ''' <summary>
    ''' A second call while the animation runs does nothing, so the bar is never started twice.
    ''' </summary>
    Public Sub startProgressbar()
        If bgwProgressBar.IsBusy Then Return
        Me.Cursor = Cursors.WaitCursor
        bgwProgressBar.RunWorkerAsync()
        ' Clears the stop flag so that the loop keeps cycling until stoppProgressbar sets it
        ' again.
        m_stopp = False
    End Sub
    ''' <summary>
    ''' The loop notices the flag only after its current 75 ms sleep, then reports 100 and ends.
    ''' </summary>
    Public Sub stoppProgressbar()
        m_stopp = True
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Endless indeterminate animation: the loop runs until m_stopp is set and has no other exit.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub bgwProgressBar_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwProgressBar.DoWork
        Dim i As Integer
        Dim iMax As Integer
        bgwProgressBar.ReportProgress(0)
        iMax = 100
        Do While i < iMax
            If m_stopp Then 'Prüfen, ob gestoppt werden soll
                bgwProgressBar.ReportProgress(100)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Threading.Thread.Sleep(75)
            ' Since iMax is 100, the percentage equals i, e.g. i = 37 reports 37; one full sweep
            ' takes 100 steps of 75 ms, about 7.5 seconds.
            bgwProgressBar.ReportProgress(CInt(100 * i / iMax))
            i += 1
            ' Wraps back to 0 so the bar restarts rather than the loop ending at 100.
            If i >= iMax Then
                i = 0
            End If
        Loop
    End Sub
    ''' <summary>
    ''' ProgressChanged is raised on the thread that started the worker, so setting the bar value
    ''' here touches the control from the UI thread.
    ''' </summary>
    Private Sub progressBackgroundWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwProgressBar.ProgressChanged
        proBarOnlineAktivierung.Value = e.ProgressPercentage
    End Sub
    Private Sub bgwAktiviereOnline_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwAktiviereOnline.DoWork
        ' Each branch writes only its own message or fields; the branches for activate and
        ' deactivate leave the screen text in e.Result, and the check branch sets no result.
        Select Case ArtDerOnlineAktivitaet
            Case enumArtDerOnlineAktivitaet.LizenzAktivieren
                doLizenzAktivieren(e)
            Case enumArtDerOnlineAktivitaet.LizenzPruefen
                doLizenzPruefen(e)
            Case enumArtDerOnlineAktivitaet.LizenzDeaktivieren
                doLizenzDeaktivieren(e)
        End Select
    End Sub

    ''' <summary>
    ''' Requests a licence from the server; on success it fetches level, update subscription and
    ''' server time, builds the licence and writes it to the form's licence file, and it always ends
    ''' with a message text in e.Result.
    ''' </summary>
    Private Sub doLizenzAktivieren(ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim lizenzKey As String
        Dim achtung As String
        Dim antwortServer As ModLizenz.stateAquireLicense
        Dim updateBerechtigtBis As System.DateTime
        Dim lic As Galnelio.Lizenz.Lizenz
        ' Starts empty and is handed to aquireLicense; whatever it holds afterwards is stored as
        ' the key on success or appended to the message in the fallback case.
        lizenzKey = String.Empty
        antwortServer = ModLizenz.aquireLicense(lizenzKey,
                                                m_frm.getSeriennummer,
                                                m_frm.getCPU,
                                                m_frm.getMotherboard,
                                                m_frm.getHDD1,
                                                m_frm.tbProduktname.Text,
                                                m_frm.tbProduktversion.Text,
                                                m_frm.getProxyServer)
        ' The generic serial-number error text is the default for any server answer without its
        ' own branch.
        achtung = String.Empty
        If m_funcGetText IsNot Nothing Then
            achtung = m_funcGetText("MSG_Fehler_beim_Pruefen_Ihrer_Seriennummer")
        Else
            achtung = "MSG_Fehler_beim_Pruefen_Ihrer_Seriennummer"
        End If
        'Liegt eine Lizenz vor ?
        Select Case antwortServer
            Case ModLizenz.stateAquireLicense.OK
                'ja
                'Die Lizenz herunterladen und speichern
                updateBerechtigtBis = ModLizenz.getTime(m_frm.getProxyServer)
                ' Level and update subscription are two further server requests made with product
                ' name and serial number; the server time becomes the update-entitlement date.
                lic = New Galnelio.Lizenz.Lizenz(m_frm.tbProduktname.Text,
                                 ModLizenz.getLevelOfLicense(m_frm.tbProduktname.Text, m_frm.getSeriennummer, m_frm.getProxyServer),
                                 ModLizenz.getUpdateSubscriptionOfLicense(m_frm.tbProduktname.Text, m_frm.getSeriennummer, m_frm.getProxyServer),
                                 updateBerechtigtBis,
                                 lizenzKey,
                                 m_frm.getSeriennummer,
                                 m_frm.getCPU,
                                 m_frm.getMotherboard,
                                 m_frm.getHDD1
                                 )
                lic.toFile(m_frm.getLicenseFileName)
                If m_funcGetText IsNot Nothing Then
                    achtung = m_funcGetText("MSG_ERR_Return_License_2")
                Else
                    achtung = "MSG_ERR_Return_License_2"
                End If
            Case ModLizenz.stateAquireLicense.KeineLizenzMehrFrei
                'Keine Lizenz mehr frei, weil die Anzahl vorhandener Lizenzen zu niedrig.
                If m_funcGetText IsNot Nothing Then
                    achtung = m_funcGetText("MSG_Anzahl_der_freien_Lizenzen_reicht_nicht")
                Else
                    achtung = "MSG_Anzahl_der_freien_Lizenzen_reicht_nicht"
                End If
            Case ModLizenz.stateAquireLicense.SeriennummerNichtVorhanden
                If m_funcGetText IsNot Nothing Then
                    achtung = m_funcGetText("Seriennummer_ist_nicht_vorhanden")
                Else
                    achtung = "Seriennummer_ist_nicht_vorhanden"
                End If
            Case Else
                ' A blank line separates message and key; Trim drops the trailing CR/LF when the
                ' key is empty, e.g. "text" & CrLf & CrLf & "" becomes "text".
                achtung = String.Concat(achtung, vbCr & vbLf & vbCr & vbLf, lizenzKey)
                achtung = achtung.Trim()
        End Select
        e.Result = achtung
    End Sub
    ''' <summary>
    ''' Checks the locally stored licence against the server and either refreshes and rewrites the
    ''' file or deletes it; it sets no e.Result, since the completion handler decides only from
    ''' isLicenseValid.
    ''' </summary>
    Private Sub doLizenzPruefen(ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim antwortServer As ModLizenz.stateCheckLicense
        Dim licOnline As Galnelio.Lizenz.Lizenz
        With m_frm
            licOnline = .getLicense
            ' Without a stored licence there is nothing to check and no server call is made.
            If licOnline Is Nothing Then Return
            licOnline.setSoftware(.tbProduktname.Text, .tbProduktversion.Text)
            antwortServer = ModLizenz.checkLicense(licOnline, True, .getProxyServer)
            Select Case antwortServer
                Case ModLizenz.stateCheckLicense.OK,
                        ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert
                    'Ja, Lizenz gültig
                    licOnline.setLevel(ModLizenz.getLevelOfLicense(licOnline.SoftwareName, licOnline.Seriennummer, .getProxyServer))

                    licOnline.setUpdateBerechtigt(ModLizenz.getUpdateSubscriptionOfLicense(licOnline.SoftwareName, licOnline.Seriennummer, .getProxyServer))

                    licOnline.setMaxSoftware(licOnline.SoftwareName, String.Empty)
                    licOnline.refresh(ModLizenz.getTime(.getProxyServer))
                    licOnline.toFile(.getLicenseFileName)
                ' Every answer that marks the key or hardware binding as invalid removes the local
                ' licence file.
                Case ModLizenz.stateCheckLicense.KeyOKaber1HardwareIDfalsch,
                        ModLizenz.stateCheckLicense.KeyOKaber2HardwareIDfalsch,
                        ModLizenz.stateCheckLicense.KeyOKaber3HardwareIDfalsch,
                        ModLizenz.stateCheckLicense.KeyFalschOderGeloescht,
                        ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeNichtAktiviert,
                        ModLizenz.stateCheckLicense.SeriennummerDeaktiviert,
                        ModLizenz.stateCheckLicense.ProgrammVersionZuHoch
                    'key ungültig --> Lizenz ungültig
                    'Lizenz Löschen
                    Try
                        System.IO.File.Delete(.getLicenseFileName)
                    Catch ex As System.Exception
                        ' A delete failure is only written to the console, so the file may remain
                        ' and the outcome is judged later by isLicenseValid.
                        Console.WriteLine(String.Concat("Lizenzdatei ", .getLicenseFileName, " konnte nicht gelöscht werden."))
                    End Try
                ' Server errors and a serial number that does not fit the program name leave the
                ' local file untouched.
                Case ModLizenz.stateCheckLicense.ServerFehler
                Case ModLizenz.stateCheckLicense.SeriennummerPasstNichtZumProgrammnamen
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Returns the licence to the server and, on success, deletes the local file; the headline and
    ''' status for the next page are kept in fields and the message text goes to p_e.Result.
    ''' </summary>
    Private Sub doLizenzDeaktivieren(ByVal p_e As System.ComponentModel.DoWorkEventArgs)
        Dim serverMeldung As String
        Dim lic As Galnelio.Lizenz.Lizenz
        Dim achtung As String
        Dim serverantwort As ModLizenz.stateReturnLicense
        With m_frm
            lic = .getLicense
            ' With no stored licence, headline, status and result stay as they were.
            If lic Is Nothing Then Return

            If m_funcGetText IsNot Nothing Then
                m_LizenzDeaktivierenHeadline = m_funcGetText("MSG_ERR_Return_License_1")
            Else
                m_LizenzDeaktivierenHeadline = "MSG_ERR_Return_License_1"
            End If
            ' Pre-set to a negative outcome so that every answer except the two success cases
            ' keeps it.
            m_LizenzDeaktivierenStatus = enumHeadlineStatus.Negativ
            serverMeldung = String.Empty
            achtung = String.Empty
            If m_funcGetText IsNot Nothing Then
                achtung = m_funcGetText("MSG_ERR_Return_License_2")
            Else
                achtung = "MSG_ERR_Return_License_2"
            End If

            'Versuch der Deaktivierung Online
            serverantwort = ModLizenz.returnLicense(lic,
                                                    .tbProduktname.Text,
                                                    .tbProduktversion.Text,
                                                    .getProxyServer,
                                                    serverMeldung)

            Select Case serverantwort
                Case ModLizenz.stateReturnLicense.OK,
                        ModLizenz.stateReturnLicense.LizenzschluesselSchonDeaktiviert
                    If m_funcGetText IsNot Nothing Then
                        m_LizenzDeaktivierenHeadline = m_funcGetText("MSG_ERR_Return_License_3")
                    Else
                        m_LizenzDeaktivierenHeadline = "MSG_ERR_Return_License_3"
                    End If
                    m_LizenzDeaktivierenStatus = enumHeadlineStatus.Positiv
                    ' Passes the returned licence's serial number back to the form before the
                    ' licence file is removed.
                    .initSeriennummer(lic.Seriennummer)
                    'Lizenz-Datei löschen
                    Try
                        System.IO.File.Delete(.getLicenseFileName)
                    Catch ex As System.Exception
                        If m_funcGetText IsNot Nothing Then
                            m_LizenzDeaktivierenHeadline = m_funcGetText("MSG_Lizenzdatei_konnte_nicht_geloescht_werden")
                        Else
                            m_LizenzDeaktivierenHeadline = "MSG_Lizenzdatei_konnte_nicht_geloescht_werden"
                        End If
                        ' A successful server return is reported as negative when the local file
                        ' could not be deleted.
                        m_LizenzDeaktivierenStatus = enumHeadlineStatus.Negativ
                        Console.WriteLine(String.Concat("Fehler beim Löschen der Lizenzdatei: ", ex.Message, vbCrLf, ex.StackTrace))
                    End Try
                Case Else
                    ' Appends the server's message after a blank line; Trim removes the separator
                    ' when that message is empty.
                    achtung = String.Concat(achtung, vbCr & vbLf & vbCr & vbLf, serverMeldung)
                    achtung = achtung.Trim()
            End Select
            p_e.Result = achtung
        End With
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after the worker; the page chosen depends on whether the form still
    ''' reports a valid licence and on the kind of operation.
    ''' </summary>
    Private Sub bgwAktiviereOnline_RunWorkerCompleted(ByVal p_sender As Object,
                                                      ByVal p_e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwAktiviereOnline.RunWorkerCompleted
        With m_frm
            ' The animation is stopped through the form's current step, and only when that step is
            ' of this type.
            If TypeOf .m_currentAssistentBase Is AssistentWarteAufErgebnisDerOnlineAktivitaeten Then
                CType(.m_currentAssistentBase, AssistentWarteAufErgebnisDerOnlineAktivitaeten).stoppProgressbar()
            End If
            ' Activation and check with a valid licence lead to the "licence valid" page with
            ' going back disabled; a deactivation that still reports a valid licence leads to its
            ' result page.
            If .isLicenseValid Then
                If Me.ArtDerOnlineAktivitaet = enumArtDerOnlineAktivitaet.LizenzDeaktivieren Then
                    ' p_e.Result is read here and on the activation error path; reading Result
                    ' rethrows any exception the worker raised.
                    .AssistentErgebnisOnlineDeaktivierung1.setServerAntwort(p_e.Result.ToString)
                    .Navigation(.AssistentErgebnisOnlineDeaktivierung1, True, m_LizenzDeaktivierenHeadline, m_LizenzDeaktivierenStatus)
                Else
                    .disableNavigationBack()
                    .AssistentLizenzGueltig1.radioLizenzWeiterNutzen.Checked = True
                    'Navigation
                    If m_funcGetText IsNot Nothing Then
                        .Navigation(.AssistentLizenzGueltig1, True, m_funcGetText("MSG_ERR_Return_License_2"), enumHeadlineStatus.Positiv)
                    Else
                        .Navigation(.AssistentLizenzGueltig1, True, "MSG_ERR_Return_License_2", enumHeadlineStatus.Positiv)
                    End If
                End If
            Else
                ' Without a valid licence: activation shows the server answer under a negative
                ' headline, a check goes to the trial-period page, and a deactivation goes on to
                ' the serial-number page with the headline and status set by the worker.
                Select Case ArtDerOnlineAktivitaet
                    Case enumArtDerOnlineAktivitaet.LizenzAktivieren
                        .AssistentErgebnisOnlineAktivierung1.setServerAntwort(p_e.Result.ToString)
                        If m_funcGetText IsNot Nothing Then
                            .Navigation(.AssistentErgebnisOnlineAktivierung1, True, m_funcGetText("Headline_Fehler_Aktivierung_Online"), enumHeadlineStatus.Negativ)
                        Else
                            .Navigation(.AssistentErgebnisOnlineAktivierung1, True, "Headline_Fehler_Aktivierung_Online", enumHeadlineStatus.Negativ)
                        End If
                    Case enumArtDerOnlineAktivitaet.LizenzPruefen
                        .Navigation(.AssistentTestzeitraum1, True, "", enumHeadlineStatus.Neutral)
                    Case enumArtDerOnlineAktivitaet.LizenzDeaktivieren
                        .disableNavigationBack()
                        'Navigation vorwärts / nächster Schritt weiter
                        .Navigation(.AssistentAusgabeSeriennummer1, True, m_LizenzDeaktivierenHeadline, m_LizenzDeaktivierenStatus)
                End Select
            End If
        End With
    End Sub
End Class
