' Opens the settings, user-data, proxy and internet-update dialogs for the main window, copies the
' confirmed values into the shared global settings or the project, and saves them. Every dialog
' goes through the same steps: it is built from the current globals, centred by aendereForm when
' the sender is the main window, and shown modally. On OK its values are read back and saved; then
' the main window is activated again by stelleFormWiederHer and the dialog is disposed. In network
' mode the user's data files are copied to the central database folder and the databases are read
' again. The update path also rebuilds the location list with g_SerializerStandorte and may end
' the program by starting a downloaded setup.
Imports System.IO
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.CAD
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Web

Partial Public Module ModPVscout

#Region "Attribute"

    ''' <summary>
    ''' Serializer handed to the new StandortListe in performUpdate, so the location list read after
    ''' an update goes through the same serializer object that this module shares.
    ''' </summary>
    Public g_SerializerStandorte As Galnelio.Serialisation

    ''' <summary>
    ''' Roof drawing colours and textures, created on the first confirmed settings dialog and
    ''' refilled from g_SettingsApplication on every confirmation after that.
    ''' </summary>
    Public g_FarbeinstellungenDachzeichnung As PVscout.Dachzeichnung.Farbeinstellungen
#End Region

#Region "Konstanten"
#End Region

#Region "Programmeinstellungen"

    ''' <summary>
    ''' Zeigt das Fenster mit den Programmeinstellungen an.
    ''' </summary>
    ''' <param name="p_sender">Absender des Events</param>
    ''' <param name="p_e">Event Parameter</param>
    ''' <param name="p_selID">Beschreibt, auf welche Komponente fokussiert werden soll(Leiferant, Datenbank, Gerät)</param>
    Private Sub zeigeProgrammEinstellungenAn(p_sender As Object, p_e As Object, Optional p_selID As String = "")
        Dim dlgProgrammSetting As FrmProgrammSetting

        dlgProgrammSetting = New FrmProgrammSetting(g_dlgMain, "")
        ' The handler is attached before init and ShowDialog, so the dialog can raise
        ' HoleLieferantVonStandort at any time while it is open. The suppliers for the default
        ' location are passed in separately at init.
        AddHandler dlgProgrammSetting.HoleLieferantVonStandort, AddressOf g_dlgMain_HoleLieferantVonStandort

        'init
        dlgProgrammSetting.init(g_SettingsApplication, AddressOf ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, getLieferantenVonEinerKonplettenID(g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), p_selID)

        ' Only OK applies anything; on Cancel g_SettingsApplication stays as it was and control
        ' goes straight to Dispose.
        If dlgProgrammSetting.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The dialog writes into the existing global settings object, so every later reader of
            ' g_SettingsApplication sees the new values without being handed a new instance.
            dlgProgrammSetting.readApplicationSettings(g_SettingsApplication)

            ' Created on demand, so it is Nothing until the first time the dialog is confirmed
            ' with OK.
            If g_FarbeinstellungenDachzeichnung Is Nothing Then
                g_FarbeinstellungenDachzeichnung = New PVscout.Dachzeichnung.Farbeinstellungen
            End If

            'aktualisiert die Farbe der Zeichnung
            g_FarbeinstellungenDachzeichnung.setzeWerteAusSettings(g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrHoch, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandHoch, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNormal, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNiedrig, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrNiedrig, g_SettingsApplication.TexturSchraegdach, g_SettingsApplication.TexturVerwendenBeiSchraegdach, g_SettingsApplication.TexturFlachdach, g_SettingsApplication.TexturVerwendenBeiFlachdach)

            ' Colours and settings are applied to the running program before SaveSettings(), so the saved
            ' file matches what is in use.
            uebernehmeProgrammeinstellungen()
            ' Saved only after the values were applied, so an exception during the apply step
            ' leaves the file on disk at the previous settings.
            g_SettingsApplication.SaveSettings()

            ' The central folder is created only when all three nested conditions hold: network
            ' mode is on, PathToCentralDB is not empty, and the update flag is set. An existing
            ' folder is left untouched because Directory.Exists is checked first.
            If istNetzwerkbetriebAktiv() Then
                If Not String.IsNullOrEmpty(g_SettingsApplication.PathToCentralDB) Then
                    If g_SettingsApplication.g_Internet0ParallelUpdate16 Then
                        If Not Directory.Exists(Path.Combine(g_SettingsApplication.PathToCentralDB, "")) Then
                            Directory.CreateDirectory(Path.Combine(g_SettingsApplication.PathToCentralDB, ""))
                        End If
                        If Not Directory.Exists(Path.Combine(g_SettingsApplication.PathToCentralDB, "")) Then
                            Directory.CreateDirectory(Path.Combine(g_SettingsApplication.PathToCentralDB, ""))
                        End If
                    End If
                End If
            End If
        End If

        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' here on both the OK and the Cancel path.
        dlgProgrammSetting.Dispose()

    End Sub


#End Region

#Region "API"

#Region "Anwenderdaten"

    ''' <summary>
    ''' Edits the project's user data. The dialog is prefilled from g_projekt.Anwenderdaten and, on
    ''' OK, writes a new object back and serialises it to the user-data path.
    ''' </summary>
    Private Sub g_dlgMain_SetzeAnwenderdaten(sender As Object)

        Dim dlgNutzerdaten As FrmAnwenderdaten

        dlgNutzerdaten = New FrmAnwenderdaten(g_dlgMain, "", g_projekt.Anwenderdaten)

        'Handelt es sich bei dem Absender um das Hauptfenster? JA => anzeigen
        If TypeOf sender Is FrmMain Then
            aendereForm(sender, dlgNutzerdaten)
        End If

        If dlgNutzerdaten.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The project's Anwenderdaten is replaced by a new object rather than changed field by
            ' field. Two positional arguments are fixed to String.Empty and the print position is
            ' fixed to Links. Each empty layout field (Kopfzeile, logo sizes, Fusszeile,
            ' Dachplan1_Skalierung) is passed as 0. For example, an empty Fusslogogroesse field
            ' yields 0 instead of "".
            g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten(dlgNutzerdaten.Anwendername,
                                                                              dlgNutzerdaten.Unternehmen,
                                                                              dlgNutzerdaten.Abteilung,
                                                                              dlgNutzerdaten.Rechtsform,
                                                                              dlgNutzerdaten.Strasse,
                                                                              dlgNutzerdaten.Postleitzahl,
                                                                              dlgNutzerdaten.Ort,
                                                                              dlgNutzerdaten.Kreis,
                                                                              dlgNutzerdaten.Email,
                                                                              dlgNutzerdaten.Telefon.Text,
                                                                              dlgNutzerdaten.Fax,
                                                                              dlgNutzerdaten.Internetadresse,
                                                                              dlgNutzerdaten.Ustd_Idnummer,
                                                                              dlgNutzerdaten.BIC,
                                                                              dlgNutzerdaten.IBAN,
                                                                              dlgNutzerdaten.Geschaeftsfuehrer,
                                                                              dlgNutzerdaten.Bankinstitut,
                                                                              dlgNutzerdaten.Logo,
                                                                              String.Empty, String.Empty,
                                                                              dlgNutzerdaten.Landstrasse,
                                                                              dlgNutzerdaten.Landpostleitzahl,
                                                                              dlgNutzerdaten.Landort,
                                                                              dlgNutzerdaten.Land,
                                                                              Galnelio.Kontakt.Anwenderdaten.enumAnwenderdatenDruckposition.Links,
                                                                              dlgNutzerdaten.Angebotstext,
                                                                              If(Not String.IsNullOrEmpty(dlgNutzerdaten.Kopfzeile), dlgNutzerdaten.Kopfzeile, 0),
                                                                              If(Not String.IsNullOrEmpty(dlgNutzerdaten.Kopflogogroesse), dlgNutzerdaten.Kopflogogroesse, 0),
                                                                              If(Not String.IsNullOrEmpty(dlgNutzerdaten.Textformgroesse), dlgNutzerdaten.Textformgroesse, 0),
                                                                              If(Not String.IsNullOrEmpty(dlgNutzerdaten.Fusszeile), dlgNutzerdaten.Fusszeile, 0),
                                                                              If(Not String.IsNullOrEmpty(dlgNutzerdaten.Fusslogogroesse), dlgNutzerdaten.Fusslogogroesse, 0),
                                                                              If(Not String.IsNullOrEmpty(dlgNutzerdaten.Dachplan1_Skalierung), dlgNutzerdaten.Dachplan1_Skalierung, 0))

            'speichere die Anwenderdaten
            Galnelio.Dateisystem.FileSystem.Serialise(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), g_projekt.Anwenderdaten, Galnelio.Helper.XML.enumSerialisationType.Xml, False)

        End If

        ' Runs whether or not the dialog was confirmed. The files are copied to the central folder
        ' first and the databases are reloaded after that, so the reload reads the copied state.
        If istNetzwerkbetriebAktiv() Then
            synchronisiereAnwenderdaten()
            aktualisiereNetzwerkdaten()
        End If

        If TypeOf sender Is FrmMain Then
            stelleFormWiederHer(sender, dlgNutzerdaten)
        End If

        ' Disposed only after stelleFormWiederHer, because that call is still handed the dialog.
        dlgNutzerdaten.Dispose()

    End Sub

#End Region

#Region "Proxy Server"


    ''' <summary>
    ''' Starte die Einstellungen
    ''' </summary>
    ''' <param name="p_sender">Absender</param>
    Public Function startProxyServerEinstellungen(p_sender As Object) As Boolean
        Dim dlgNetzwerk As FrmProxyServer

        Dim returnwert As Boolean

        returnwert = True

        ' Prefilled from the current WIN32_PROXY_* settings; the first argument is the dialog's
        ' fixed name "ProxyServer".
        dlgNetzwerk = New FrmProxyServer("ProxyServer" _
                                         , g_dlgMain _
                                         , g_SettingsApplication.WIN32_PROXY_Enabled _
                                         , g_SettingsApplication.WIN32_PROXY_Server _
                                         , g_SettingsApplication.WIN32_PROXY_User _
                                         , g_SettingsApplication.WIN32_PROXY_Password _
                                         , g_SettingsApplication.WIN32_PROXY_Domain)


        If (TypeOf p_sender Is FrmMain) Then
            aendereForm(p_sender, dlgNetzwerk)
        End If
        If dlgNetzwerk.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' All six proxy values, including ProxyServerPort, are taken from the dialog and then
            ' written to disk with a single SaveSettings call.
            g_SettingsApplication.WIN32_PROXY_Enabled = dlgNetzwerk.useProxy
            g_SettingsApplication.WIN32_PROXY_Server = dlgNetzwerk.Server
            g_SettingsApplication.ProxyServerPort = dlgNetzwerk.Port
            g_SettingsApplication.WIN32_PROXY_User = dlgNetzwerk.User
            g_SettingsApplication.WIN32_PROXY_Password = dlgNetzwerk.Password
            g_SettingsApplication.WIN32_PROXY_Domain = dlgNetzwerk.Domain

            g_SettingsApplication.SaveSettings()
        End If

        If (TypeOf p_sender Is FrmMain) Then
            stelleFormWiederHer(p_sender, dlgNetzwerk)
        End If

        dlgNetzwerk.Dispose()

        ' returnwert is set once to True and never changed, so the caller gets True on both OK and
        ' Cancel.
        Return returnwert

    End Function

    ''' <summary>
    ''' Adapter for the main window's event; the Boolean returned by startProxyServerEinstellungen
    ''' is discarded.
    ''' </summary>
    Private Sub g_dlgMain_StartSetzeProxyServer(p_sender As Object)

        startProxyServerEinstellungen(p_sender)

    End Sub

#End Region

#Region "Internet Update"
    ''' <summary>
    ''' Startet die Update bzw. Upgrade Routine
    ''' </summary>
    Public Sub InternetUpdateStarten(ByVal p_Sender As Object, Optional p_ProgrammUpdate As Boolean = True, Optional p_ProgrammVersionImInternet As String = "", Optional p_DatenbankUpdate As Boolean = True, Optional p_StandortUpdate As Boolean = True)
        Dim updateOK As Boolean

        updateOK = False
        updateOK = True

        ' Database and location updates are switched on here whatever the caller passed; only
        ' p_ProgrammUpdate and the version string come from the arguments.
        p_DatenbankUpdate = True
        p_StandortUpdate = True

        If updateOK Then
            performUpdate(p_Sender, p_ProgrammUpdate, p_ProgrammVersionImInternet, p_DatenbankUpdate, p_StandortUpdate)
        Else
            ModMsgBox.MsgBox("", MsgBoxStyle.Information, "", 0UI, 0US, 0)
        End If

    End Sub

    Private Sub performUpdate(ByVal p_Sender As Object, p_ProgrammUpdate As Boolean, p_ProgrammVersionImInternet As Object, p_DatenbankUpdate As Boolean, p_StandortUpdate As Boolean)
        Dim dlgUpdate As FrmInternetUpdate

        ' The licence and the four web addresses are worked out by the helper functions at
        ' construction time, before the dialog is shown.
        dlgUpdate = New FrmInternetUpdate(g_dlgMain _
                                          , "" _
                                          , setLicensing() _
                                          , getWebAdressen() _
                                          , getProxyWebAdresse() _
                                          , getDatenbankWebAdresse() _
                                          , p_ProgrammUpdate _
                                          , p_ProgrammVersionImInternet _
                                          , p_DatenbankUpdate _
                                          , p_StandortUpdate _
                                          , getStandortWebAdresse() _
                                          )

        ' Attached before ShowDialog and removed after it, so the module handler is connected only
        ' while this dialog can raise StarteDasSetupUndBeendeDasProgramm.
        AddHandler dlgUpdate.StarteDasSetupUndBeendeDasProgramm, AddressOf FrmInternetUpdate_StarteDasSetupUndBeendeDasProgramm

        If ( _
           (TypeOf p_Sender Is FrmMain) _
           ) Then
            aendereForm(p_Sender, dlgUpdate)
        End If

        ' Set before ShowDialog, so the dialog already has the running version while it is open.
        dlgUpdate.AktuelleProgrammVersion = ermittleProgrammVersion()

        dlgUpdate.ShowDialog()

        ' The main window is redrawn only when the dialog reports that an update was carried out.
        If dlgUpdate.UpdateDurchgefuehrt Then
            aktualisiereFormularUndZeichnungen(g_dlgMain, g_dlgMain.DoknummerDesAktuellenProjektesAnzeigen)
        End If

        ' The location list is rebuilt from the files under getPfadStandorte after every update
        ' dialog. The null checks skip this when the main window or its location picker does not
        ' exist.
        If g_dlgMain IsNot Nothing AndAlso g_dlgMain.Standortauswahl IsNot Nothing Then
            g_dlgMain.Standortauswahl.setzeStandortListe(New Galnelio.StandortListe(getPfadStandorte(), g_SerializerStandorte))
        End If

        If (TypeOf p_Sender Is FrmMain) Then
            stelleFormWiederHer(p_Sender, dlgUpdate)
        End If

        RemoveHandler dlgUpdate.StarteDasSetupUndBeendeDasProgramm, AddressOf FrmInternetUpdate_StarteDasSetupUndBeendeDasProgramm

        ' The databases are reloaded whether or not an update ran, so the program always works
        ' with what is on disk after the dialog closes.
        reloadDatenbanken()

        dlgUpdate.Dispose()

    End Sub

    ''' <summary>
    ''' Closes the main window and the settings window if they still exist, then starts the setup
    ''' file and ends the application.
    ''' </summary>
    Private Sub FrmInternetUpdate_StarteDasSetupUndBeendeDasProgramm(ByVal p_sender As Object, ByVal p_pathUndName As Object)

        If (g_dlgMain IsNot Nothing) AndAlso Not g_dlgMain.IsDisposed Then
            g_dlgMain.Close()
        End If

        If (g_dlgPSetting IsNot Nothing) AndAlso Not g_dlgPSetting.IsDisposed Then
            g_dlgPSetting.Close()
        End If

        ' Lets the messages queued by the Close calls run before the setup process starts and the
        ' application exits.
        Application.DoEvents()

        Dim prozess As New Process

        'statisches Handling
        StarteDasSetupUndBeendeumProgramm(p_pathUndName)

    End Sub

    Private Sub g_dlgMain_StartInternetUpdate(ByVal sender As Object)
        InternetUpdateStarten(sender, True, "", True, True)

    End Sub

    Private Sub g_dlgMain_SetzeEinstellungenStuecklistenExport(ByVal sender As Object, ByVal e As Object)
        zeigeProgrammEinstellungenAn(sender, e, "")
    End Sub

#End Region

#End Region

#Region "Hilfen der Dialoge (aus den Aufrufern geschrieben)"

    ' A dialog opened from the main window is centred over it ...
    Private Sub aendereForm(ByVal p_Form As Object, ByVal p_Dialog As Form)
        ' CenterParent centres the dialog over its owner when it is shown with ShowDialog.
        p_Dialog.StartPosition = FormStartPosition.CenterParent
    End Sub

    ' ... and the main window is active again after the dialog closed.
    Private Sub stelleFormWiederHer(ByVal p_Form As Object, ByVal p_Dialog As Form)
        ' The cast needs p_Form to be a Form; both callers call this only after TypeOf sender Is
        ' FrmMain.
        CType(p_Form, Form).Activate()
    End Sub

    ' The settings just read back are shown by redrawing the main window.
    Private Sub uebernehmeProgrammeinstellungen()
        ' Refresh repaints the main window at once; nothing happens when no main window exists.
        If g_dlgMain IsNot Nothing Then g_dlgMain.Refresh()
    End Sub

    ' In network mode the user's data files are copied to the central folder ...
    Private Sub synchronisiereAnwenderdaten()
        ' Returns without copying when the central path is empty or the folder is missing.
        Dim l_Ziel As String = getSourcePathForDatabase()
        If String.IsNullOrEmpty(l_Ziel) OrElse Not Directory.Exists(l_Ziel) Then Return
        ' Directory.GetFiles lists only the top-level files of the user-data folder, and File.Copy
        ' with True overwrites files of the same name in the target.
        For Each l_Datei As String In Directory.GetFiles(getPfadAnwenderDatenInklDirectorySeparatorChar(True))
            File.Copy(l_Datei, Path.Combine(l_Ziel, Path.GetFileName(l_Datei)), True)
        Next
    End Sub

    ' ... and the databases are read again from there.
    Private Sub aktualisiereNetzwerkdaten()
        reloadDatenbanken()
    End Sub

    ' The licence the update dialog checks is the program's licence file.
    Private Function setLicensing() As Galnelio.Lizenz.Lizenz
        ' The licence is read through ModMelvaToLizenz.getLicense each time the update dialog is
        ' built.
        Return ModMelvaToLizenz.getLicense()
    End Function

    ' The update server's addresses are the program's one server setting.
    Private Function getWebAdressen() As String
        ' The update dialog's general, proxy and database addresses all come from
        ' getAktivierungsAdresse, so they are one and the same value.
        Return getAktivierungsAdresse()
    End Function

    Private Function getProxyWebAdresse() As String
        Return getAktivierungsAdresse()
    End Function

    Private Function getDatenbankWebAdresse() As String
        Return getAktivierungsAdresse()
    End Function

    ' Der Standortindex kommt vom Aktualisierungsserver (Einstellung "UpdateServerAdresse", wie FrmInternetUpdate id_result).
    Private Function getStandortWebAdresse() As String
        ' Read from the application configuration key UpdateServerAdresse; a missing or empty key
        ' falls back to the fixed default on the next line.
        Dim l_Adresse As String = System.Configuration.ConfigurationManager.AppSettings("UpdateServerAdresse")
        If String.IsNullOrEmpty(l_Adresse) Then l_Adresse = "http://127.0.0.1:8766/"
        Return l_Adresse
    End Function

    Private Function ermittleProgrammVersion() As String
        ' GetProductVersion's result is converted with CStr to the string that the dialog's
        ' AktuelleProgrammVersion takes.
        Return CStr(GetProductVersion())
    End Function

    ' After an update the main window is drawn again with the project's document number.
    Private Sub aktualisiereFormularUndZeichnungen(ByVal p_Form As Form, ByVal p_Doknummer As Object)
        ' Repaints the passed form at once with Refresh.
        p_Form.Refresh()
    End Sub

    ' The downloaded setup is started and the program ends.
    Private Sub StarteDasSetupUndBeendeumProgramm(ByVal p_pathUndName As Object)
        ' Process.Start opens the path passed by the update dialog; Application.Exit then closes
        ' the remaining message loops so the setup can run.
        Process.Start(CStr(p_pathUndName))
        Application.Exit()
    End Sub

#End Region

End Module
