Imports English = Galnelio.Language.Localisation
Imports Galnelio
Imports Galnelio.Controls.Navigation
Imports Galnelio.Forms
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports Galnelio.Helper
Imports Galnelio.PrintControl
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class FrmMain
    Inherits Form

#Region "Delegates"

#Region "Interface"

#Region "Userkontrols"

#Region "UserGeneratorDaten"

#End Region

#End Region

#End Region

#Region "Userevents"

#End Region

#End Region


#Region "Functions & Methods"

#Region "Locales"

#Region "Subs"

    ''' <summary>
    ''' Fage beim User nach dem Namen des Ansprechpartners
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="r_Ansprechpartner">Übergabeparameter für die Daten des neuen Ansprechpartners</param>
    ''' <remarks></remarks>
    Private Sub userProjektdaten_AnsprechpartnerHolen(ByVal p_sender As Object, ByRef r_Ansprechpartner As Galnelio.Kontakt.Ansprechpartner)

        ' Only notices from a UserProjektdaten are passed on. From any other sender, or from
        ' Nothing, no handler runs and r_Ansprechpartner keeps the value it came in with.
        If TypeOf p_sender Is UserProjektdaten Then
            ' r_Ansprechpartner goes on ByRef, so a handler can fill in the contact data the panel
            ' asked for.
            RaiseEvent AnsprechpartnerHolen(p_sender, r_Ansprechpartner)
        End If

    End Sub

    ''' <summary>
    ''' Einfügen des Dateinamens eines Projektes in die Titelleiste
    ''' </summary>
    ''' <param name="p_str">Der Dateiname</param>
    ''' <remarks></remarks>
    Public Sub setProjektdateiName(ByVal p_str As String)

        'Suche den Basis-Text aus
        Dim text As String = English.t("FrmMain.Titelleiste")


        ' The title is the localised base text, " - ", then the file name. A base text "T" and a
        ' file "a.pvp" give "T - a.pvp". An empty p_str still leaves the trailing " - ".
        text &= " - " & p_str

        Me.Text = text

    End Sub

#End Region

#End Region

#Region "Handlers"

#Region "Subs"

    ''' <summary>
    ''' Die Handler für die userDachAuswahl
    ''' </summary>
    ''' <param name="p_receiver">das interface, welches die Events auslöst</param>
    ''' <remarks></remarks>
    Public Sub addHandlers(ByRef p_receiver As UserDachAuswahl)


    End Sub

    ''' <summary>
    ''' Die Handler für die userDachAuswahl
    ''' </summary>
    ''' <param name="p_receiver">das interface, welches die Events auslöst</param>
    ''' <remarks></remarks>
    Public Sub removeHandlers(ByRef p_receiver As UserDachAuswahl)
        'NOP
    End Sub

    ''' <summary>
    ''' adden der Events vom Modul GeneratorDaten
    ''' </summary>
    ''' <param name="p_receiver"></param>
    ''' <remarks></remarks>
    Public Sub addHandlers(ByRef p_receiver As UserGeneratorDaten)
        ' Each call attaches one more copy of each handler. Calling addHandlers twice for the same
        ' panel delivers every notice twice until removeHandlers has been called as often.
        AddHandler p_receiver.generatorDatenSchreiben, AddressOf GeneratorDaten_GeneratorDatenSchreiben
        AddHandler p_receiver.NeuDachAdded, AddressOf userGeneratorDaten1_NeuDachHinzugefuegen
        AddHandler p_receiver.generatorDatenHolen, AddressOf GeneratorDaten_GeneratorDatenHolen
    End Sub

    ''' <summary>
    ''' Die Elemente entfernen
    ''' </summary>
    ''' <param name="p_receiver"></param>
    ''' <remarks></remarks>
    Public Sub removeHandlers(ByRef p_receiver As UserGeneratorDaten)
        ' These must name the same methods as addHandlers, or the old handlers stay attached.
        ' Removing a handler that was never attached raises no error.
        RemoveHandler p_receiver.generatorDatenSchreiben, AddressOf GeneratorDaten_GeneratorDatenSchreiben
        RemoveHandler p_receiver.NeuDachAdded, AddressOf userGeneratorDaten1_NeuDachHinzugefuegen
        RemoveHandler p_receiver.generatorDatenHolen, AddressOf GeneratorDaten_GeneratorDatenHolen
    End Sub

#End Region

#End Region

#End Region

#Region "Events"

#Region "Subs"

    ''' <summary>
    ''' UserGeneratorDaten: handler für neues Dach
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub userGeneratorDaten1_NeuDachHinzugefuegen(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)
        ' The func delegate is passed on unchanged, so the handler decides when the panel's values
        ' get written.
        RaiseEvent NeuDachAdded(sender, func)
    End Sub

    ''' <summary>
    ''' Schreibt Werte aus dem GeneratorDaten dach auf den GeneratorDaten User
    ''' </summary>
    ''' <param name="func">Referenz auf eine Funktion die Daten holt</param>
    ''' <remarks></remarks>
    Private Sub GeneratorDaten_GeneratorDatenHolen(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)

        ' Only notices from a UserGeneratorDaten are passed on; from Nothing or any other sender
        ' they are dropped.
        If sender IsNot Nothing AndAlso TypeOf sender Is UserGeneratorDaten Then
            RaiseEvent SchreibeGeneratorDatenAufGeneratorDatenGui(sender, func)
        End If

    End Sub

    ''' <summary>
    ''' Behandlung der Speicher-Daten vom Userinterface
    ''' </summary>
    ''' <param name="p_userDach">Übergabe einer UserGeneratorDaten-Klasse, die die Werte des Generator daten-User-Interface 
    ''' speichern soll.</param>
    ''' <remarks></remarks>
    Public Sub GeneratorDaten_GeneratorDatenSchreiben(ByVal sender As Object, ByRef p_userDach As UserGeneratorDaten)

        RaiseEvent LeseGeneratorDatenVonGeneratorDatenGui(sender, p_userDach)

    End Sub

    ''' <summary>
    ''' Dachzeichnung: Event wird ausgelöst, wenn der Wartungsgang geändert wurde bzw in die Zeichung eingefügt wird.
    ''' </summary>
    ''' <param name="sender">Absender des Events</param>
    ''' <param name="e">nix</param>
    ''' <param name="r_wartungsgang"></param>
    ''' <remarks></remarks>
    Private Sub userDachZeichnung_WartungsgangChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_wartungsgang As Galnelio.Dachzeichnung.Data.Wartungsgang)
        RaiseEvent WartungsgangChanged(sender, e, r_wartungsgang)

    End Sub

    ''' <summary>
    ''' Dachzeichnung: ninmt ein Event entgegen, wenn sich auf dem Dach die Position eines Punktes verändert hat.
    ''' </summary>
    ''' <param name="roofID">die Nummer des Daches</param>
    ''' <param name="position">Die Position des von ihm ausgelösten Punktes</param>
    ''' <param name="neu">bei true wurde ein neuer Punkt erstellt</param>
    ''' <remarks></remarks>
    Private Sub userDachZeichnung_RoofpointPositionChanged(ByVal roofID As Integer, ByVal position As System.Drawing.PointF, ByVal neu As Boolean)
        RaiseEvent RoofpointPositionChanged(roofID, position, neu)
    End Sub

    ''' <summary>
    ''' Die Selektierung auf den Dachzeichnung wurde verändert
    ''' </summary>
    ''' <param name="sender">Das Objekt, welches wehrend der Selektierung angeklickt wurde</param>
    ''' <param name="p_RoofElemente">Die Elemente eines Daches</param>
    ''' <remarks></remarks>
    Private Sub userDachZeichnung_SelectedPVDisturbObjectChanged(ByRef sender As Galnelio.Dachzeichnung.Controls.Dachobjekt, ByVal p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente)
        RaiseEvent SelectedPVDisturbObjectChanged(sender, p_RoofElemente)
    End Sub

    ''' <summary>
    ''' Event handler zur Auswertung eines PVModules, wenn dieses selektiert wird
    ''' </summary>
    ''' <param name="sender">das selektierte PVModul</param>
    ''' <param name="p_AnzahlSelectedPVModule">die Anzahl der selektierten PVModule in der Dachzeichnung</param>
    ''' <param name="p_RoofElemente">die Dachzeichnung, die das Modul eigenthält</param>
    ''' <remarks></remarks>
    Private Sub userDachZeichnung_SelectedModulChanged(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, p_AnzahlSelectedPVModule As Integer, ByVal p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente)

        ' Subscribers are told first and the menu state is set after. The number of selected
        ' modules is not passed on to them.
        RaiseEvent eventSelectedModulChanged(sender, p_RoofElemente)

        ' The menu is only touched when it exists. Without it the selection notice still goes out.
        If Not Me.navUserMainFrameUserContainer.menuUserDachzeichnung Is Nothing Then

            ' Any positive count enables the roof drawing menu, and zero disables it.
            If p_AnzahlSelectedPVModule > 0 Then
                Me.navUserMainFrameUserContainer.menuUserDachzeichnung.Enabled = True
            Else
                Me.navUserMainFrameUserContainer.menuUserDachzeichnung.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Daten holen / schreiben aus der Dachzeichnung
    ''' </summary>
    ''' <param name="roofelemente">Referenz auf den Namespace Dachzeichnungs-Klasse</param>
    ''' <remarks></remarks>
    Private Sub userDachZeichnung_RoofSelectedChanged(ByRef roofelemente As Galnelio.Dachzeichnung.RoofElemente)
        ' roofelemente must not be Nothing, because RoofModus is read from it. That read comes
        ' after RaiseEvent, so the menu follows the roof mode as it stands once all subscribers
        ' have run. Mode none disables the menu area and any other mode enables it.
        Dim r_RoofModus As Galnelio.Dachzeichnung.enumDachModus

        'Daten holen
        RaiseEvent RoofSelectedChanged(roofelemente)

        'wenn es kein Roofelement gibt
        r_RoofModus = roofelemente.DachModus

        'Es gibt ein Roofelement
        If Not r_RoofModus = Galnelio.Dachzeichnung.enumDachModus.none Then

            'Das MenuPanel für die Dachzeichnung, auf Normal stellen
            Me.menuUserMainFrame.UserDachzeichnungMenuBereich(True, True)

        Else

            'Das MenuPanel für die Dachzeichnung, auf Disabled stellen
            Me.menuUserMainFrame.UserDachzeichnungMenuBereich(False, False)

        End If

    End Sub

    ''' <summary>
    ''' Anforderung der Generatordaten von Dachzeichnung
    ''' </summary>
    ''' <param name="sender">Vom Timer gesendeter Absender</param>
    ''' <param name="userDach">Call by Reference des Typ UserDachZeichnung</param>
    ''' <param name="func">Eine Aufrufreferenz zur Funktionsverarbeitung</param>
    ''' <remarks></remarks>
    Private Sub DachZeichnung_GeneratorDatenHolen(ByVal sender As Object, ByRef userDach As GUI.PVGenerator.UserDachZeichnung, ByVal func As GUI.PVGenerator.UserDachZeichnung.schreibeWerte)

        ' userDach is already declared as UserDachZeichnung, so this check only turns away
        ' Nothing.
        If TypeOf userDach Is GUI.PVGenerator.UserDachZeichnung Then
            RaiseEvent SchreibeGeneratorDatenAufDachZeichnungGui(sender, func)
        End If

    End Sub

    ''' <summary>
    ''' Speichern von Daten des PVGenerator Userinterfaces
    ''' </summary>
    ''' <param name="p_userDach">Übergabe einer UserDachGenerator-Klasse, die die Werte des PV-Generator-User-Interface 
    ''' speichern soll.</param>
    ''' <remarks></remarks>
    Private Sub DachZeichnung_GeneratorDatenSchreiben(ByVal sender As Object, ByRef p_userDach As GUI.PVGenerator.UserDachZeichnung)

        RaiseEvent LeseGeneratorDatenVonDachZeichnungGUI(sender, p_userDach)

    End Sub

    ''' <summary>
    ''' Ein Event welches fireed wird, sobald sich die Anzahl der Schattierungsobjekte verändert
    ''' </summary>
    ''' <param name="p_AnzahlDachobjekte">Anzahl der Dachobjekte auf dem Dach</param>
    ''' <remarks></remarks>
    Private Sub DachobjektAnzahlChanged_Dachzeichnung(ByVal p_AnzahlDachobjekte As Integer)
        RaiseEvent DachobjekteAnzahlChanged(p_AnzahlDachobjekte)
    End Sub

    ''' <summary>
    ''' Einfügen der Verschattungsobjekt-Anzahlen in die StatusBar
    ''' </summary>
    ''' <param name="p_anzModule">Anzahl der eingefügten Module</param>
    ''' <param name="roofID">Nummer des Daches</param>
    ''' <remarks></remarks>
    Private Sub ModuleAnzahlChanged_Dachzeichnung(ByVal p_anzModule As Integer,
                                                  ByVal roofID As Integer,
                                                  Optional ByVal neuBerechnen As Boolean = True)

        'Den Haupteventhandler anschlagen
        RaiseEvent ModuleAnzahlChanged(p_anzModule, roofID, neuBerechnen)

        ' The status bar is updated after the subscribers have run. Its third argument is always
        ' True, whatever neuBerechnen is.
        setzeStatusLeiste_PVGeneratorinfosDanach(p_anzModule, roofID, True)
    End Sub

    ''' <summary>Der letzte noch nicht ausgeführte Aufruf von setzeStatusLeiste_PVGeneratorinfosDanach.</summary>
    Private m_StatusLeisteDanach As MethodInvoker

    ''' <summary>
    ''' Setzt die Statuszeile, sobald der laufende Schritt fertig ist: ihr Fehler bricht den Schritt nicht ab und geht
    ''' wie der eines Ereignisses an Application.ThreadException (Mono behielte ihn im Ergebnis des BeginInvoke). Mehrere
    ''' Aufrufe eines Schritts setzen sie einmal, mit den letzten Werten; solange der Ausnahmedialog ihren Fehler zeigt,
    ''' setzt ein weiterer Aufruf sie nicht (Mono beendet das Programm bei einem zweiten Fehler, während der Dialog den
    ''' ersten zeigt). Ein noch nicht gezeigtes Fenster (ohne Handle) setzt sie sofort.
    ''' </summary>
    Friend Sub setzeStatusLeiste_PVGeneratorinfosDanach(ByVal p_anzModule As Integer, ByVal roofID As Integer, ByVal p_neu As Boolean)
        If Me.IsHandleCreated Then
            Dim wartet As Boolean = m_StatusLeisteDanach IsNot Nothing
            m_StatusLeisteDanach = Sub() setzeStatusLeiste_PVGeneratorinfos(p_anzModule, roofID, p_neu)
            If wartet Then Exit Sub
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 Try
                                                     m_StatusLeisteDanach()
                                                 Catch ex As Exception
                                                     Application.OnThreadException(ex)
                                                 Finally
                                                     m_StatusLeisteDanach = Nothing
                                                 End Try
                                             End Sub))
        Else
            setzeStatusLeiste_PVGeneratorinfos(p_anzModule, roofID, p_neu)
        End If
    End Sub

    ''' <summary>
    ''' Gesetztes ISHady-Event auswerten
    ''' </summary>
    ''' <param name="p_AnzahlIShady"></param>
    ''' <remarks></remarks>
    Private Sub IShadyAnzahlChanged_Dachzeichnung(ByVal p_AnzahlIShady As Integer)
        ' Without the menu the count is ignored.
        If Not Me.navUserMainFrameUserContainer.menuUserDachzeichnung Is Nothing Then
            ' The shading option is enabled for one or more objects and disabled for zero.
            Me.navUserMainFrameUserContainer.menuUserDachzeichnung.IShadyEnabled = p_AnzahlIShady > 0
        End If
    End Sub

    ''' <summary>
    ''' Der Verlauf der Dachzeichnung hat sich geändert: Zurück und Vor der Leiste folgen ihm (setzeSichtbarkeitHistory
    ''' merkt sich den Zustand auch für das nächste Aktivieren der Leiste).
    ''' </summary>
    Private Sub DachZeichnung_VerlaufHatSichGeaendert(sender As Object, e As EventArgs, p_vor As Boolean, p_zurueck As Boolean)
        If Not Me.navUserMainFrameUserContainer.menuUserDachzeichnung Is Nothing Then
            Me.navUserMainFrameUserContainer.menuUserDachzeichnung.setzeSichtbarkeitHistory(p_zurueck, p_vor, False)
        End If
    End Sub

    ''' <summary>
    ''' UserDach Call: Es wartet etwas , wird innerhalb des ProgressDialog als Anzeige ausgegeben
    ''' </summary>
    ''' <param name="waiting">Gibt an ob gewartet wird bzw der Wartevorgang aufhören soll</param>
    ''' <remarks></remarks>
    Private Sub DachZeichnung_WaitingStatusChanged(ByVal waiting As Boolean)

        ' The cursor is set on the whole form, so child controls that keep their own cursor are
        ' not affected. No count of waits is kept: the first notice with False brings back the
        ' default cursor, even if another wait has started and not yet ended.
        If waiting = True Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If

    End Sub

#End Region

#End Region

End Class
