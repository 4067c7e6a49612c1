' Menu handlers of the main window that mostly turn clicks into events raised for other code to
' handle, such as database dialogs, settings, CAD, parts list and planning exports. The database
' menu items raise a Setze... event first; for modules, storage, module distributors and offer
' data they then raise the dialog event and clear its handler afterwards. ERP and Quavitec exports
' save the project through ModPVscout.SaveProject before raising the export event. Closing the
' window can be vetoed through BeendeProgramm. A new project reloads the databases first when any
' of the project's database-changed flags is set.
Imports Galnelio.Auslegung.Verattung
Imports Galnelio.Artikel
Imports Galnelio.Umgebung
Imports Galnelio.Konstante
Imports Galnelio.PVModul
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Clipboard
Imports Galnelio.Fonts
Imports Galnelio.ColorMy
Imports Galnelio.Dachzeichnung
Imports Galnelio.Lizenz
Imports Galnelio.Web
Imports Galnelio.Serialisation
Imports Galnelio.WindowsPrinting
Imports Galnelio.Pfade
Imports Galnelio.Projekt
Imports Galnelio.Dialogbox
Imports Galnelio.Sprache
Imports Galnelio.Statik
Imports Galnelio.Exceptionhandling

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    Private Sub mIEinstellungenProgramm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent zeigeProgrammEinstellungenAn(Me, e)
    End Sub

    ' ModPVscout hängt den neu erzeugten Dialog an das Ereignis Datenbank_Eigenschaften_Aendern_*: er wird gezeigt und wieder abgehängt.
    Private Sub mIBearbeitenDatenbankenPVModule_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeDatenbankenPVModule(Me)
        RaiseEvent Datenbank_Eigenschaften_Aendern_PVModule(Me, e)
        Datenbank_Eigenschaften_Aendern_PVModuleEvent = Nothing
    End Sub

    Private Sub mIBearbeitenDatenbankenPVSpeicher_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeDatenbankenPVSpeicher(Me)
        RaiseEvent Datenbank_Eigenschaften_Aendern_Akku(Me, e)
        ' Setting the event's backing delegate field to Nothing drops every handler attached to
        ' it, so the next click starts with no dialog subscribed and a handler from an earlier
        ' click is not shown again.
        Datenbank_Eigenschaften_Aendern_AkkuEvent = Nothing
    End Sub
    Private Sub mIBearbeitenDatenbankenModulverteiler_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeDatenbankenModulverteiler(Me)
        RaiseEvent Datenbank_Eigenschaften_Aendern_Modulverteiler(Me, e)
        Datenbank_Eigenschaften_Aendern_ModulverteilerEvent = Nothing
    End Sub

    Private Sub mIBearbeitenDatenbankenAngebotsdaten_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeDatenbankenenAngebotdaten(Me)
        RaiseEvent Angebotsdaten(Me, e)
        AngebotsdatenEvent = Nothing
    End Sub

    Private Sub mIBearbeitenDatenbankenWechselrichter_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeDatenbankenWechselrichter(Me)
    End Sub

    Private Sub mIBearbeitenDatenbankenKundendaten_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeDatenbankenKundendaten(Me)
    End Sub

    Private Sub mIBearbeitenDatenbankenAnsprechpartner_Click(sender As Object, e As EventArgs)
        RaiseEvent SetzeDatenbankenAnsprechpartner(Me)
    End Sub

    Private Sub mIEinstellungenProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent SetzeProxyServer(Me)
    End Sub

    Private Sub mIHilfeInternetUpdate_Click(sender As Object, e As EventArgs)
        InternetUpdateStarten(sender, True, "", True, True)
    End Sub

    Private Sub mIEinstellungenStueckliste_Click(sender As System.Object, e As System.EventArgs)
        RaiseEvent SetzeEinstellungenStuecklistenExport(Me, e)
    End Sub


    Private Sub mIProjektBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub mIERPBestellungAbschliessen_Click(sender As Object, e As EventArgs)
        startERPExport(e)
    End Sub

    ''' <summary>
    ''' Projektorientierter ERP-Export
    ''' </summary>
    ''' <param name="e">Event-Handle</param>
    Private Sub startERPExport(e As EventArgs)
        Dim abbruch As Boolean = False

        ' The project is saved before the export, with saveMainFrame passed as the callback and
        ' True as second argument, so the export handlers start from the saved project state.
        ModPVscout.SaveProject(AddressOf saveMainFrame, True)

        RaiseEvent eventERPExportStart(Me, e, abbruch)
    End Sub

    Private Sub startQuavitecExport(e As EventArgs)
        Dim abbruch As Boolean = False

        ModPVscout.SaveProject(AddressOf saveMainFrame, True)

        ' The calculation prompt only appears when the project holds at least one segment group;
        ' with an empty list the export goes straight on to the event. Answering Yes runs
        ' MainFrameBerechnungAnstossenMitAnalyse on g_projekt before the export event is raised.
        If g_projekt.listeSegmentgruppen.Count > 0 Then 'zumindest eine Segmentgruppe
            If MessageBox.Show(Me, "Warning! Message box for quavitec still missing", "Warning!", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                'Berechnung übergeben
                MainFrameBerechnungAnstossenMitAnalyse(g_projekt, True, True, False, False)
            End If
        End If

        RaiseEvent eventERPExportStart(Me, e, abbruch)
        ' abbruch is read after the event. A handler can only set it to True when the event
        ' declares that parameter ByRef, and in that case the project directory step is skipped.
        If abbruch = False Then
            ProjektverzeichnisFuerQuavitecErstellen(0)
        End If
    End Sub

    Private Sub mIDateiExportCADDatei_Click(sender As System.Object, e As System.EventArgs)
        RaiseEvent eventCADExportStart(Me, e)
    End Sub


    ''' <summary>
    '''  Produkt Export/Import
    ''' </summary>
    Private Sub mIDateiExportPVModuleiPad_Click(sender As System.Object, e As System.EventArgs)
        RaiseEvent eventPVModuleiPadExportStart(Me, e)
    End Sub


    ''' <summary>
    ''' Projekt-Import
    ''' </summary>
    ''' <remarks>Diese Funktion wurde im Zuge der Angebotssoftware-Integration entfernt</remarks>
    Private Sub mIDateiImport_pv_web_Projekt_Click(sender As System.Object, e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Produkt-Import
    ''' </summary>
    ''' <remarks>Diese Funktion wurde im Zuge der Angebotssoftware-Integration entfernt</remarks>
    Private Sub mIDateiImportIpadDaten_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub mIDateiExportPVscoutStueckliste_Click(sender As System.Object, e As System.EventArgs)
        ' The parts list and the order list share the same event; the third argument is False here
        ' for the parts list and True in the order list handler below.
        RaiseEvent eventStuecklisteStuecklistenExportStart(Me, e, False)
    End Sub

    Private Sub mIDateiExportPVscoutBestellliste_Click(sender As System.Object, e As System.EventArgs)
        RaiseEvent eventStuecklisteStuecklistenExportStart(Me, e, True)
    End Sub

    Private Sub mIDateiExport_Quavitec_Click(sender As Object, e As EventArgs)
        startQuavitecExport(e)
    End Sub


    ''' <summary>
    ''' Export von Planungsdaten zur Velterex-Solarmountsoftware
    ''' </summary>
    Private Sub mIDateiExport_Velterex_Click(sender As Object, e As EventArgs)
        RaiseEvent eventIxdaLioxport(Me, e)
    End Sub

    ''' <summary>
    ''' Export von Planungsdaten für Obrotor
    ''' </summary>
    Private Sub mIDateiExport_Obrotor_Click(sender As Object, e As EventArgs)
        RaiseEvent eventObrotorExport(Me, e)
    End Sub


    Private Sub HauptfensterSchliessen(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        ' OrElse evaluates saveFromExit() first and only checks leereListe and
        ' durchfuehrePrueflaeufe when it returns False. If all three are False, nothing here
        ' blocks the close.
        If saveFromExit() OrElse leereListe OrElse durchfuehrePrueflaeufe Then
            ' A close triggered by Application.Exit skips BeendeProgramm and cannot be cancelled
            ' here. For any other close reason, a True result from BeendeProgramm sets e.Cancel
            ' and keeps the window open.
            If e.CloseReason <> System.Windows.Forms.CloseReason.ApplicationExitCall Then
                If BeendeProgramm() Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub mIDateiProjektNeu_Click(sender As System.Object, e As System.EventArgs)
        ' The databases are reloaded before neuesProjektAnlegen is raised, so its handlers see the
        ' reloaded data.
        If checkDatabaseReset() Then
            DatenbankenNeuLaden()
        End If
        RaiseEvent neuesProjektAnlegen(Me)
    End Sub

    ''' <summary>
    ''' Returns True as soon as one of the three change flags on g_projekt is set, checked in the
    ''' order modules, inverters, articles. For example, with only ArtikeldatenbankGeaendert set,
    ''' the first two checks fall through and the third returns True. It returns False only when all
    ''' three flags are False.
    ''' </summary>
    Private Function checkDatabaseReset() As Boolean
        If g_projekt.ModuldatenbankGeaendert Then
            Return True
        End If
        If g_projekt.WechselrichterdatenbankGeaendert Then
            Return True
        End If
        If g_projekt.ArtikeldatenbankGeaendert Then
            Return True
        End If
        Return False
    End Function
End Class
