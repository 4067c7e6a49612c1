' Runs the storage sizing for the current project on a BackgroundWorker and handles starting,
' cancelling and finishing that run. starteAkkuBerechnung checks the selection, the load profile
' and the first combination, commits the page inputs, and then starts the worker. DoWork builds a
' BerechneAkku from g_projekt and raises schreibeKombinationInProjekt with the chosen result. It
' then refills g_projekt.AkkuKombinationen. RunWorkerCompleted reports errors and either shows the
' next page or empties that list. m_gewaehltePVspeicher is filled before the start and read by the
' worker, while m_ErfolgreicheAuslegung is written by the worker and read on completion.
Imports System.ComponentModel
Imports Galnelio.Ueberschattung
Imports Galnelio.Drawing
Imports Galnelio.Kundendaten
Imports Galnelio.Katalogdaten.PVSpeicher
Imports Galnelio.Navigation
Imports Galnelio.Shading
Imports Galnelio.Storage.[Interface]
Imports Galnelio.Getriebe
Imports Galnelio.Dachdaten
Imports Galnelio.Helper.Validation
Imports Galnelio.Methoden
Imports Galnelio.Generic
Imports Galnelio.Controls

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
	Implements IControlUserMainFrame, IReloadable

    ''' <summary>
    ''' This runs on the worker thread; the main window hands schreibeKombinationInProjekt to the UI thread.
    ''' Any early Exit Sub leaves m_ErfolgreicheAuslegung False, and RunWorkerCompleted then clears
    ''' the results.
    ''' </summary>
    Private Sub PVSpeicherBackgroundworker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' Reset first so that a success flag from an earlier run cannot reach RunWorkerCompleted
        ' for this run.
        m_ErfolgreicheAuslegung = False

        ' sicherheitshalber nach Änderungen evtl. abbrechen
        If CType(sender, BackgroundWorker).CancellationPending = True Then Exit Sub

        Dim lastprofilDaten As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data = Nothing
        lastprofilDaten = ModPVscout.getAktuellenLastgang(True)

        ' sicherheitshalber nach Änderungen evtl. abbrechen
        If CType(sender, BackgroundWorker).CancellationPending = True Then Exit Sub

        Dim dimensionieren As Boolean = g_projekt.Dimensionieren
        ' Both project values are divided by 100, so a stored 10 becomes 0.1.
        Dim abweichung As Double = CDbl(g_projekt.Abweichung / 100)
        Dim weNr As Double = CDbl(g_projekt.WeNr / 100)
        ' Only one of the two values reaches the calculation. When dimensioning, the deviation is
        ' forced to 0; otherwise weNr is 0.
        If dimensionieren Then
            abweichung = 0
        Else
            weNr = 0
        End If

        ' sicherheitshalber nach Änderungen evtl. abbrechen
        If CType(sender, BackgroundWorker).CancellationPending = True Then Exit Sub

        Dim verschattung15grad As Double = 15
        ' Kombination(0) must exist; starteAkkuBerechnung checks this before starting the
        ' worker.
        Dim erzeugungskurve As List(Of Double) = GetErzeugungslastgang(DirectCast(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data))

        ' sicherheitshalber nach Änderungen evtl. abbrechen
        If CType(sender, BackgroundWorker).CancellationPending = True Then Exit Sub

        ' berechnen der Kombination
        Dim pvspeicherKombi As New Galnelio.Auslegung.Kombination.BerechneAkku(
                                            g_projekt.Kombination.getKombinationen()(0),
                                            erzeugungskurve,
                                            m_gewaehltePVspeicher,
                                            verschattung15grad,
                                            lastprofilDaten,
                                            weNr,
                                            abweichung,
                                            True,
                                            0,
                                            True)

        ' sicherheitshalber nach Änderungen evtl. abbrechen
        If CType(sender, BackgroundWorker).CancellationPending = True Then Exit Sub

        ' Berechne must run before any getErgebnis, getBestesErgebnis or GetErgebnisListe call
        ' reads results.
        pvspeicherKombi.Berechne()

        ' Dimensioning takes the plain result, and the other mode takes the best result. In both
        ' modes nothing is raised and the flag stays False when the result is Nothing.
        If dimensionieren Then
            If pvspeicherKombi.getErgebnis(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde) IsNot Nothing Then
                RaiseEvent schreibeKombinationInProjekt(Me, pvspeicherKombi.getErgebnis(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde))
                m_ErfolgreicheAuslegung = True
            End If
        Else
            If pvspeicherKombi.getBestesErgebnis(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde) IsNot Nothing Then
                RaiseEvent schreibeKombinationInProjekt(Me, pvspeicherKombi.getBestesErgebnis(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde))
                m_ErfolgreicheAuslegung = True
            End If
        End If

        ' sicherheitshalber nach Änderungen evtl. abbrechen
        If CType(sender, BackgroundWorker).CancellationPending = True Then m_ErfolgreicheAuslegung = False : Exit Sub

        ' The list is replaced before filling, so results from an earlier run are dropped even
        ' when this run yields no result list.
        g_projekt.AkkuKombinationen = New Galnelio.Auslegung.Kombination.DataList

        ' überprüfen, ob Ergebnisse in der Liste vorhanden
        If pvspeicherKombi.GetErgebnisListe(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde) IsNot Nothing Then
            ' Computed combinations are added with False. Fixed manual combinations follow with
            ' True, and they are added only when a result list exists.
            For Each kombination As Galnelio.Auslegung.Kombination.Data In pvspeicherKombi.GetErgebnisListe(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde)
                g_projekt.AkkuKombinationen.AddKombination(kombination, False)
            Next
            m_ErfolgreicheAuslegung = True

            For Each kombination As Galnelio.Auslegung.Kombination.Data In g_projekt.ManuelleKombinationen.getKombinationen()
                If kombination.Fixiert Then
                    g_projekt.AkkuKombinationen.AddKombination(kombination, True)
                End If
            Next
        End If

        ' Each level is checked for Nothing before the first combination's share is written. The
        ' fraction is scaled by 100, so 0.35 becomes 35.
        If g_projekt.Kombination.getKombinationen() IsNot Nothing Then
            If g_projekt.Kombination.getKombinationen().Count > 0 Then
                If g_projekt.Kombination.getKombinationen()(0) IsNot Nothing Then
                    If g_projekt.Verbrauch IsNot Nothing Then
                        If g_projekt.Verbrauch.SpeicherDaten IsNot Nothing Then
                            g_projekt.Verbrauch.SpeicherDaten.Eigenverbrauchsanteil = CDec(g_projekt.Kombination.getKombinationen()(0).Eigenverbrauchsanteil * 100)
                        End If
                    End If
                End If
            End If
        End If

        CType(sender, BackgroundWorker).CancelAsync()
    End Sub
    Private Sub PVSpeicherBackgroundworker_RunWorkerCompleted(sender As Object, _
   e As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' Ends the loading state that starteAkkuBerechnung set before starting the worker.
        ladezustand(Me, False)
        ' Ein Fehler der Berechnung wird gemeldet wie die übrigen Meldungen der Seite.
        If e.Error IsNot Nothing Then ModMsgBox.MsgBox(e.Error.Message, MsgBoxStyle.OkOnly, "", 0UI, 0US, 0)

        ' Only a run that set the success flag moves on to the next page. Every other outcome
        ' leaves AkkuKombinationen as a fresh empty list.
        If m_ErfolgreicheAuslegung AndAlso Not e.Cancelled Then
            getMainFrame().zeigeSeite("", False)
        Else
            g_projekt.AkkuKombinationen = New Galnelio.Auslegung.Kombination.DataList
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the whole filter panel in one step.
    ''' </summary>
    Private Sub allowStartBerechnung(ByVal p_Enable As Boolean)
        TlpFilter.Enabled = p_Enable
    End Sub
    Private Sub starteAkkuBerechnung()
        ' Die gewählten PV-Speicherkombinationen abfragen
        m_gewaehltePVspeicher = getGewaehltePVSpeicher()

        ' At most 5 storage selections are allowed, so selecting 6 shows the message and starts
        ' nothing. This limit is checked before any other condition.
        If m_gewaehltePVspeicher.Count > 5 Then
            ModMsgBox.MsgBox(String.Format(getText(""), 5), MsgBoxStyle.OkOnly, "", 0UI, 0US, 0)
            Exit Sub
        End If

        ' A load profile counts only when it is non-empty and differs from the name of the
        ' standard load profile type.
        Dim lastgangGueltig As Boolean = (g_projekt.Lastgang <> "" AndAlso g_projekt.Lastgang <> Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Standardlastprofil.ToString())

        If m_gewaehltePVspeicher.Count <= 0 Then
            ModMsgBox.MsgBox("Bitte mindestens einen Speicher in der Liste anhaken.", MsgBoxStyle.OkOnly, "", 0UI, 0US, 0)
            Exit Sub
        End If
        If Not lastgangGueltig Then
            ModMsgBox.MsgBox("Die Speicherberechnung braucht den Lastgang des Verbrauchs; mit dem Standardlastprofil ist sie nicht möglich.", MsgBoxStyle.OkOnly, "", 0UI, 0US, 0)
            Exit Sub
        End If
        ' This check guarantees that Kombination(0) exists, which DoWork reads without checking
        ' again.
        If g_projekt.Kombination Is Nothing OrElse g_projekt.Kombination(0) Is Nothing Then
            ModMsgBox.MsgBox("Die Speicherberechnung braucht eine Auslegung (Wechselrichter und Verschaltung) des Projekts.", MsgBoxStyle.OkOnly, "", 0UI, 0US, 0)
            Exit Sub
        End If

        ' Commits the page inputs into g_projekt before the worker reads from it.
        getMainFrame().uebernehmeEingaben()

        ' An empty panel text starts a new run. Any other text takes the cancel path instead,
        ' which requests cancellation and then polls IsBusy every 200 ms.
        If TlpFilter.Text = "" Then
            ladezustand(Me, True)
            ' Hintergrundthread starten
            m_PVSpeicherBackgroundworker.RunWorkerAsync()
        Else
            TlpFilter.Enabled = False
            Threading.Thread.Sleep(200)
            m_PVSpeicherBackgroundworker.CancelAsync()
            Threading.Thread.Sleep(200)

            Do While m_PVSpeicherBackgroundworker.IsBusy
                ' DoEvents keeps the message loop running while the worker finishes, so its
                ' completion and UI-thread events can still be processed during this wait.
                Application.DoEvents()
                Threading.Thread.Sleep(200)
            Loop

            ' The panel is re-enabled and the loading state cleared only after the worker is no
            ' longer busy.
            TlpFilter.Enabled = True
            ladezustand(Me, False)
        End If
    End Sub


    ''' <summary>
    ''' Takes the highest MaxSpannung over the connections of the first combination. With no
    ''' combination, or with no connections, it returns Double.MinValue.
    ''' </summary>
    Private Function getMaxStrangSpannung() As Double
        Dim maxSpannung As Double = Double.MinValue ' max. gleichspannung in den Verschaltungen
        If g_projekt.Kombination Is Nothing Then Return maxSpannung
        If g_projekt.Kombination(0) Is Nothing Then Return maxSpannung

        For Each verschaltung As Galnelio.Auslegung.Verschaltung In
            DirectCast(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
            If CDbl(verschaltung.Kennwerte.MaxSpannung) > maxSpannung Then
                maxSpannung = CDbl(verschaltung.Kennwerte.MaxSpannung)
            End If
        Next
        Return maxSpannung
    End Function
    ''' <summary>
    ''' Works the same way for MaxStrom. For example, connections at 9.5 and 11.2 give 11.2, and no
    ''' combination yields Double.MinValue.
    ''' </summary>
    Private Function getMaxStrangStrom() As Double
        Dim maxStrom As Double = Double.MinValue ' max. Strom in den Verschaltungen
        If g_projekt.Kombination Is Nothing Then Return maxStrom
        If g_projekt.Kombination(0) Is Nothing Then Return maxStrom

        For Each verschaltung As Galnelio.Auslegung.Verschaltung In
            DirectCast(g_projekt.Kombination(0), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
            If CDbl(verschaltung.Kennwerte.MaxStrom) > maxStrom Then
                maxStrom = CDbl(verschaltung.Kennwerte.MaxStrom)
            End If
        Next
        Return maxStrom
    End Function

End Class
End Namespace
