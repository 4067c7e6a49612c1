' Starts the program and builds the main window through the splash screen. Main registers a dialog
' for unhandled exceptions on the UI thread, reads settings and language, and gives the splash two
' callbacks: HauptfensterAnlegen builds the project, database and FrmMain, and
' HauptfensterAnzeigen shows that window. Splash events set module-level flags that those
' callbacks and Main read. An invalid license stops creation, display and the message loop, and a
' changed license refreshes menu and status bar first. The module also writes DC optimizer
' database files and posts status monitor messages about rated power and module changes per roof.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports Galnelio.Controls
Imports System.Threading.Thread
Imports Galnelio.Artikel
Imports Galnelio.Berechnung.Allgemein
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Berechnung.Wirtschaftlichkeit
Imports Galnelio.Forms
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Lizenz
Imports Galnelio.Serialisation
Imports Galnelio.Sprache
Imports PVscout.Artikel
Imports Calnovia.Montagesysteme
Imports PVscout.Aufdachalternative
Imports Galnelio.Helper.XML
Imports Galnelio.Helper.App
Imports Galnelio.Verschattung
Imports MBS.Statik.HilfsFunktionen
Imports MBS.Statik.Daten

Partial Public Module ModPVscout

    ''' <summary>
    ''' Set by the splash's LicenseNotValid event and checked in HauptfensterAnlegen,
    ''' HauptfensterAnzeigen and Main so that no window is built, shown or run after that report.
    ''' </summary>
    Dim g_SplashScreenLicenseNotValid As Boolean
    ''' <summary>
    ''' Set by the splash's LicenseChanged event; it makes HauptfensterAnzeigen refresh menu and
    ''' status bar before showing the window.
    ''' </summary>
    Dim g_SplashScreenLicenseChanged As Boolean
    ''' <summary>
    ''' Set by the splash's NetworkdrivesNotFound event to record that report.
    ''' </summary>
    Dim g_SplashNetworkdrivesNotFound As Boolean
    Public g_SettingsApplication As Galnelio.Settings

    ''' <summary>
    ''' Created fresh in HauptfensterAnlegen; every member below that reads it throws a
    ''' NullReferenceException if it runs before then.
    ''' </summary>
    Friend g_projekt As Projekt
    ' Die DachID des Dachs, das die Generatoransicht zeigt, und des in der Moduluebersicht gewaehlten Dachs.
    Friend g_AktuelleDachID As Integer
    Friend g_selectedDachID As Integer
#Region "Main Subs"
    ''' <summary>
    ''' Benutztes Ausgabefenster:  erstellung ausgabefenster bei programmstart
    ''' </summary>
    '''
    Public Sub Main(cmdArgs As String())

        ' Wie der Host des .NET Framework: eine unbehandelte Ausnahme eines Ereignisses zeigt den Ausnahmedialog,
        ' "Beenden" beendet das Programm, sonst geht es weiter.
        AddHandler System.Windows.Forms.Application.ThreadException,
            Sub(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
                Using dlg As New System.Windows.Forms.ThreadExceptionDialog(e.Exception)
                    If dlg.ShowDialog() = System.Windows.Forms.DialogResult.Abort Then System.Windows.Forms.Application.Exit()
                End Using
            End Sub

        'Einstellungen einlesen
        EinstellungenEinlesen()

        PVscout.Sprache.Sprache.initialize()

        ERPFaehig()

        '----------Splash-----------------
        g_dlgSplash = New LANDANEX.FrmSplash(AddressOf HauptfensterAnlegen,
                                              AddressOf HauptfensterAnzeigen)

        ' The three splash events only set flags here; the flags take effect when the callbacks
        ' and the check below Show run.
        AddHandler g_dlgSplash.LicenseNotValid, AddressOf dlgSplash_LicenseNotValid
        AddHandler g_dlgSplash.NetworkdrivesNotFound, AddressOf dlgSplash_NetworkdrivesNotFound
        AddHandler g_dlgSplash.LicenseChanged, AddressOf dlgSplash_LicenseChanged

        g_dlgSplash.Show()
        g_dlgSplash.BringToFront()
        '----------Splash End-----------------

        ' Das Programm lebt, bis das Hauptfenster geschlossen wird; ohne Hauptfenster endet es hier.
        If g_dlgMain IsNot Nothing AndAlso Not g_SplashScreenLicenseNotValid Then
            ' Runs the message loop on the main window until it is closed. It is reached only if
            ' the splash's creation callback has already stored a window in g_dlgMain and no
            ' invalid license was reported.
            System.Windows.Forms.Application.Run(g_dlgMain)
        End If

    End Sub
    '''Erstellung der Artikeldatenbank
    Private Sub erzeugeDCOptimizerDB_ALVAVEL()
        ' Die Liste aller Optimizer und deren Eigenschaften
        Dim listeDCOpt As List(Of Galnelio.Artikel.DCOptimizer)

        ' Takes the built-in optimizer list, gives some manufacturers a smart module library file,
        ' and writes the list to the DC optimizer database file in both serialisation forms.
        listeDCOpt = Galnelio.Artikel.DCOptimizer.getHardcodedArtikelALVAVEL()

        For Each meinDCO As Galnelio.Artikel.DCOptimizer In listeDCOpt 'liste von efficiency devices (alvavel))
            ' Each Case compares the manufacturer with a text from the resources, so the match
            ' follows the resource values. Manufacturers with no matching Case are written
            ' unchanged.
            Select Case meinDCO.Hersteller
                Case ModResources.getValue("LANDANEX.Professional.Hersteller.DiodesIncorporated")
                    meinDCO.setSmartModuleLib("ReneSola_SunEye_15A-DiodesInc.smart")
                    meinDCO.setTopLibHersteller()
                Case ModResources.getValue("LANDANEX.Professional.Hersteller.Power-One")
                    ' The exact micro inverter type is tested before the prefix test, so that type
                    ' gets its own library even if it also starts with the prefix. A Power-One
                    ' type matching neither gets no library but is still marked by
                    ' setTopLibHersteller.
                    If (meinDCO.Typ = ModResources.getValue("LANDANEX.Professional.Typ.AuroraMicroInverter")) Then
                        meinDCO.setSmartModuleLib("MicroInverter_250W_208VAC.smart")
                    ElseIf (meinDCO.Typ.StartsWith(ModResources.getValue("LANDANEX.Professional.Typ.Aurora"))) Then
                        meinDCO.setSmartModuleLib("Power-One_PVI-4.0-3-US-L.smart")
                    End If
                    meinDCO.setTopLibHersteller()
                Case ModResources.getValue("LANDANEX.Professional.Hersteller.Enphase")
                    meinDCO.setSmartModuleLib("300W_Enphase Energy_Lizenz-Smart 3-01.smart")
                    meinDCO.setTopLibHersteller()
            End Select
        Next

        ' The same list and the same file name from db go to two calls that differ only in the
        ' serialisation type, Standard and then Komprimiert.
        XmlSerializer.SerializeToFile(db.getDCOptimizerDbFileName(), listeDCOpt, enumSerialisationType.Standard, False)
        XmlSerializer.SerializeToFile(db.getDCOptimizerDbFileName(), listeDCOpt, enumSerialisationType.Komprimiert, False)

    End Sub
    Private Sub erzeugeDCOptimizerDB()
        ' Die Liste aller Optimizer und deren Eigenschaften
        Dim listeDCOpt As List(Of Galnelio.Artikel.DCOptimizer)

        ' Same output as the method above, but from the other built-in list and with no libraries
        ' assigned.
        listeDCOpt = Galnelio.Artikel.DCOptimizer.getHardcodedArtikel()
        XmlSerializer.SerializeToFile(db.getDCOptimizerDbFileName(), listeDCOpt, enumSerialisationType.Standard, False)
        XmlSerializer.SerializeToFile(db.getDCOptimizerDbFileName(), listeDCOpt, enumSerialisationType.Komprimiert, False)
    End Sub
#End Region

    Private Sub dlgSplash_LicenseNotValid(p_sender As Object, p_e As Object, p_exLizenz As Object)

        ' The flag is set before Exit so that Main skips Application.Run and both window callbacks
        ' return early if they still get called.
        g_SplashScreenLicenseNotValid = True
        Application.Exit()

    End Sub

    Private Sub dlgSplash_LicenseChanged(p_sender As Object, p_e As Object)
        ' Only recorded here; HauptfensterAnzeigen reads it.
        g_SplashScreenLicenseChanged = True
    End Sub

    Private Sub dlgSplash_NetworkdrivesNotFound(p_sender As Object, p_e As Object, p_Drive As Object)
        ' Not read anywhere in this module.
        g_SplashNetworkdrivesNotFound = True
    End Sub

#Region "Hauptfenster"

    ''' <summary>
    ''' Legt das Hauptfenster an
    ''' </summary>
    Public Function HauptfensterAnlegen() As Boolean

        'initialisierung left panel
        initPanelMain()

        addHandlerBenutzerXKonverter()

        ' Checked after the navigation is built but before the project and database are touched,
        ' so a rejected license leaves no project behind; False reports the failure to the splash.
        If g_SplashScreenLicenseNotValid Then Return False

        ' A new empty project gets the default location before the database is read from XML.
        g_projekt = New Projekt()
        setDefaultStandort()

        db.initializeDbFromXML()

        ' Lets pending window messages, such as painting of the splash, run between database
        ' loading and building the main form.
        System.Windows.Forms.Application.DoEvents()

        'Das Form des Hauptfensters anlegen
        g_dlgMain = New FrmMain()

        ' A failure in initialisieren is only logged through Err. The location list, menu and
        ' status bar are set up regardless, and the function still returns True.
        Try
            g_dlgMain.initialisieren()
        Catch ex As Exception
            FehlerProtokollieren()
        End Try

        CallSetzeStandortListe(g_dlgMain.Standortauswahl, g_StandortListe)

        ' The main window starts with its view inactive, and menu and status bar are brought in
        ' line with that state.
        g_dlgMain.setAnsichtAktiv(False)
        g_dlgMain.aktualisiereMenue()
        g_dlgMain.aktualisiereStatusleiste()

        Return True

    End Function

    Private Sub addHandlerBenutzerXKonverter()


    End Sub
    ''' <summary>
    ''' Anzeigen des Hauptfensters
    ''' </summary>
    Public Sub HauptfensterAnzeigen()

        ' Nothing is shown after an invalid license, even if the window was already built.
        If g_SplashScreenLicenseNotValid Then
            Exit Sub
        End If

        Try

            ' After a license change the menu and status bar are rebuilt for the new license
            ' before the window is shown.
            If g_SplashScreenLicenseChanged Then
                mainHauptfensterAnzeigen()
                Exit Sub
            End If

            g_dlgMain.ShowMainForm()

        Catch ex As Exception
            ' Any error while showing, including a missing g_dlgMain, is written to the log and
            ' not passed on.
            FirstChanceExceptionhandler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Initialisierung des linken Panels: die Navigationsschritte und die Firmeneinstellungen, aus
    ''' denen das Hauptfenster seine Navigation, Farben und Menüpunkte nimmt.
    ''' </summary>
    Private Sub initPanelMain()
        prepareTooltip()
        buildNavigation()
        c_FirmenEinstellungen = doStandardEinstellungenLANDANEX()
    End Sub

    ''' <summary>
    ''' Zeigt das Hauptfenster nach einem Lizenzwechsel: Menü und Statusleiste folgen der neuen Lizenz.
    ''' </summary>
    Private Sub mainHauptfensterAnzeigen()
        g_dlgMain.aktualisiereMenue()
        g_dlgMain.aktualisiereStatusleiste()
        g_dlgMain.ShowMainForm()
    End Sub

    ''' <summary>
    ''' Schreibt den zuletzt gefangenen Fehler (Err) ins Fehlerprotokoll.
    ''' </summary>
    Private Sub FehlerProtokollieren()
        ' Inside a Catch block, Visual Basic stores the caught exception in Err, so this retrieves
        ' it; when no error is recorded the method logs nothing.
        Dim ex As Exception = Err.GetException()
        If ex Is Nothing Then Return
        Galnelio.Log.Log.Add(ex.ToString())
    End Sub

    ''' <summary>
    ''' Schreibt einen gefangenen Fehler ins Fehlerprotokoll.
    ''' </summary>
    Private Sub FirstChanceExceptionhandler(ByVal p_ex As Exception)
        Galnelio.Log.Log.Add(p_ex.ToString())
    End Sub

    ''' <summary>
    ''' Die Meldung der Nennleistung, die auf die Dächer passt (aus der Abschätzung der Dachbelegung).
    ''' </summary>
    Private Function getStatusMonitorNennleistungSystem(ByVal p_MitPVSpeicher As Boolean) As StatusMonitor.Objekt
        ' The module count comes from the estimate of how many modules fit on the roofs, with or
        ' without PV storage, and is turned into the rated power message.
        Return getNennleistungMsgObjekt(getAbgeschaetzteAnzahlModule(p_MitPVSpeicher), p_MitPVSpeicher)
    End Function

    Private Sub showStatusMonitorObjekt(ByVal p_Sender As Object, ByVal p_Objekt As StatusMonitor.Objekt)
        StatusMonitor.EventHandling.setStatusMonitorSub(p_Sender, p_Objekt)
    End Sub

    ''' <summary>
    ''' Zeigt die Meldung; ohne Meldung wird zurückgesetzt, was der Absender zeigt.
    ''' </summary>
    Private Sub showOrClearStatusMonitorObjekt(ByVal p_Sender As Object, ByVal p_Objekt As StatusMonitor.Objekt)
        If p_Objekt IsNot Nothing Then
            StatusMonitor.EventHandling.setStatusMonitorSub(p_Sender, p_Objekt)
        Else
            ' The reset gets the same Nothing that was passed in, so what is cleared is decided by
            ' the sender alone.
            StatusMonitor.EventHandling.resetStatusMonitorSub(p_Sender, p_Objekt)
        End If
    End Sub

    Public Sub setStatusMonitorNennleistungDachbelegungInfo(p_MitPVSpeicher As Boolean)

        Dim tmpObjektInfo As StatusMonitor.Objekt = Nothing

        ' Computed outside the Try, so an error while estimating is not caught here and leaves the
        ' method.
        Dim tmpObjektInitNennleistungInfo As StatusMonitor.Objekt = getStatusMonitorNennleistungSystem(p_MitPVSpeicher)

        Try
            ' Only when load profiles exist and the autarky component entry holds its own enum
            ' name is the same estimate shown early, inside the Try.
            If g_projekt.avblLastprofile _
                AndAlso g_projekt.ltpType(LastgangTyp.vb_AutarkiekomponentePV) = LastgangTyp.vb_AutarkiekomponentePV.ToString() Then

                tmpObjektInfo = getStatusMonitorNennleistungSystem(p_MitPVSpeicher)

            End If

            ' Without load profiles tmpObjektInfo stays Nothing, and nothing is shown at this
            ' point.
            If Not tmpObjektInfo Is Nothing Then
                showStatusMonitorObjekt(g_dlgMain, tmpObjektInfo)
            End If

        Catch ex As Exception
            FirstChanceExceptionhandler(ex)
        Finally
            ' Runs even after a logged error, so the initial message is shown, or the display is
            ' cleared when it is Nothing.
            showOrClearStatusMonitorObjekt(g_dlgMain, tmpObjektInitNennleistungInfo)
        End Try

        ' Applies the same message again after the Try, so the last state for g_dlgMain always
        ' comes from tmpObjektInitNennleistungInfo.
        showOrClearStatusMonitorObjekt(g_dlgMain, tmpObjektInitNennleistungInfo)


    End Sub

    Public Function getObrotorArtikelOptionen() As Obrotor.Ballastberechnung.ArtikelOption

        ' Options of the current project; needs g_projekt from HauptfensterAnlegen.
        Return g_projekt.ObrotorArtikelOptionen

    End Function

    ''' <summary>
    ''' Wenn in MultipleRoofs variiert wird, ist die normale Korrektur für die Elementanzahl
    ''' aufgrund potentiell verschiedener Dachanzahl nicht anwendbar. Für diese Fälle wird im Statusmonitor
    ''' je Dach angezeigt, um welche Anzahl die Module auf diesem Dach variiert
    ''' </summary>
    ''' <param name="p_initDachinfo">Die Dachverteilung zu Beginn ohne Wechselrichterabschaltung</param>
    ''' <param name="p_tmp_Item">Die temporäre Dachverteilung während der Berechnung mit Wechselrichterabschaltung</param>
    Private Sub setStatusmonitorModulvarianz(p_initDachinfo As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo), p_tmp_Item As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo))


        'Keine Information auszugeben
        If Not p_tmp_Item Is Nothing Then

            Dim dach1Name, dach2Name, dach3Name As String

            Dim dach1Diff, dach2Diff, dach3Diff As String

            dach1Name = ""
            dach2Name = ""
            dach3Name = ""
            dach1Diff = ""
            dach2Diff = ""
            dach3Diff = ""

            ' Total number of modules across all roofs of the current distribution, not the sum of
            ' the differences; it fills placeholder {0} of the message.
            Dim var_nummerElements As Integer = 0

            Dim typPV As String = ""
            Dim typPV2 As String = ""
            Dim typPV3 As String = ""

            For Each di As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo In p_tmp_Item
                var_nummerElements += di.AnzahlModule
            Next

            Try

                ' Only one to three roofs get names and differences. With more roofs these stay
                ' empty, and the message carries only the total.
                If p_tmp_Item.Count = 1 Then

                    typPV = p_tmp_Item(0).IPVModul.Typ

                    dach1Name = p_tmp_Item(0).Dachname

                    ' The difference gets a sign, positive when modules were added. For example 20
                    ' modules at the start and 17 now gives "-3", 15 and 18 gives "+3", and equal
                    ' counts give "+0". Both lists are indexed in the same order.
                    If p_initDachinfo(0).AnzahlModule > p_tmp_Item(0).AnzahlModule Then
                        dach1Diff = "-" & CStr(p_initDachinfo(0).AnzahlModule - p_tmp_Item(0).AnzahlModule)
                    Else
                        dach1Diff = "+" & CStr(p_tmp_Item(0).AnzahlModule - p_initDachinfo(0).AnzahlModule)
                    End If

                ElseIf p_tmp_Item.Count = 2 Then

                    typPV = p_tmp_Item(0).IPVModul.Typ
                    typPV2 = p_tmp_Item(1).IPVModul.Typ

                    dach1Name = p_tmp_Item(0).Dachname
                    dach2Name = p_tmp_Item(1).Dachname

                    If p_initDachinfo(0).AnzahlModule > p_tmp_Item(0).AnzahlModule Then
                        dach1Diff = "-" & CStr(p_initDachinfo(0).AnzahlModule - p_tmp_Item(0).AnzahlModule)
                    Else
                        dach1Diff = "+" & CStr(p_tmp_Item(0).AnzahlModule - p_initDachinfo(0).AnzahlModule)
                    End If

                    If p_initDachinfo(1).AnzahlModule > p_tmp_Item(1).AnzahlModule Then
                        dach2Diff = "-" & CStr(p_initDachinfo(1).AnzahlModule - p_tmp_Item(1).AnzahlModule)
                    Else
                        dach2Diff = "+" & CStr(p_tmp_Item(1).AnzahlModule - p_initDachinfo(1).AnzahlModule)
                    End If


                ElseIf p_tmp_Item.Count = 3 Then

                    typPV = p_tmp_Item(0).IPVModul.Typ
                    typPV2 = p_tmp_Item(1).IPVModul.Typ
                    typPV3 = p_tmp_Item(2).IPVModul.Typ

                    dach1Name = p_tmp_Item(0).Dachname
                    dach2Name = p_tmp_Item(1).Dachname
                    dach3Name = p_tmp_Item(2).Dachname

                    If p_initDachinfo(0).AnzahlModule > p_tmp_Item(0).AnzahlModule Then
                        dach1Diff = "-" & CStr(p_initDachinfo(0).AnzahlModule - p_tmp_Item(0).AnzahlModule)
                    Else
                        dach1Diff = "+" & CStr(p_tmp_Item(0).AnzahlModule - p_initDachinfo(0).AnzahlModule)
                    End If

                    If p_initDachinfo(1).AnzahlModule > p_tmp_Item(1).AnzahlModule Then
                        dach2Diff = "-" & CStr(p_initDachinfo(1).AnzahlModule - p_tmp_Item(1).AnzahlModule)
                    Else
                        dach2Diff = "+" & CStr(p_tmp_Item(1).AnzahlModule - p_initDachinfo(1).AnzahlModule)
                    End If

                    If p_initDachinfo(2).AnzahlModule > p_tmp_Item(2).AnzahlModule Then
                        dach3Diff = "-" & CStr(p_initDachinfo(2).AnzahlModule - p_tmp_Item(2).AnzahlModule)
                    Else
                        dach3Diff = "+" & CStr(p_tmp_Item(2).AnzahlModule - p_initDachinfo(2).AnzahlModule)
                    End If

                End If

            Catch ex As Exception

                ' If an index or a module is missing, for example when the start list is shorter
                ' than the current one, the method returns without posting any message.
                Exit Sub

            End Try

            ' Placeholders 1 to 6 give, for each roof, its name, its signed difference and the
            ' "ElementeDaches" text. A space follows the difference only when the next roof has a
            ' difference too. Example with roofs A at "-3" and B at "+2": "A-3 " plus the text,
            ' then "B+2" plus the text, and empty slots for the third roof.
            Dim objInfoVariationElements = New StatusMonitor.Objekt(
                                                            New StatusMonitor.Message(
                                                                "DCStrang",
                                                                String.Format(
                                                                    "Die Anzahl der Elemente muss um {0} Element(e) variiert werden - Dachname: {1}{2}{3}{4}{5}{6}.",
                                                                var_nummerElements,
                                                                dach1Name,
                                                                IIf(dach2Diff <> "", dach1Diff & " ", dach1Diff) & "" & IIf(dach1Diff <> "", Galnelio.Sprache.Sprache.getText("ElementeDaches"), String.Empty),
                                                                dach2Name,
                                                                IIf(dach3Diff <> "", dach2Diff & " ", dach2Diff) & "" & IIf(dach2Diff <> "", Galnelio.Sprache.Sprache.getText("ElementeDaches"), String.Empty),
                                                                dach3Name,
                                                                dach3Diff & "" & IIf(dach3Diff <> "", Galnelio.Sprache.Sprache.getText("ElementeDaches"), String.Empty)), String.Empty, True, 0),
                                                                StatusMonitor.Farbe.NOTOK,
                                                                StatusMonitor.Show.ALWAYS)

            ' Posted under the key "DCStrang" in the NOTOK colour with Show.ALWAYS; a Nothing
            ' p_tmp_Item skips this and leaves the status monitor as it was.
            StatusMonitor.EventHandling.setStatusMonitorSub(g_dlgMain, objInfoVariationElements)

        End If


    End Sub

#End Region

End Module
