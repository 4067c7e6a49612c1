' Routes project opening, page refresh, reset and save, and customer and project data traffic
' through events raised by the form, so that subscribers outside the form do the actual work.
' Reload, reset and save walk the control tree recursively: reload and save hand each IReloadable
' control to Loader, while reset calls its ResetMe. The addHandlers and removeHandlers overloads
' subscribe the form to a UserKundendaten or UserProjektdaten control, and each handler re-raises
' a matching form event. Opening a project passes reloadMainFrame as a callback, so the pages can
' show the new values once the subscriber has loaded them.
#Region "Imports"

Imports Galnelio
Imports Galnelio.Controls
Imports LandanexVersion

#End Region ' Imports

Partial Public Class FrmMain
    Inherits Form

#Region "Fields"

#End Region ' Fields

#Region "Properties"

#End Region ' Properties

#Region "Methoden"

#Region "Main"

#Region "OpenFile"

    Private Sub OpenProject()
        ' The subscriber receives reloadMainFrame as a callback to run after loading; with no
        ' subscriber attached, RaiseEvent does nothing and no project is opened.
        RaiseEvent oeffneProjekt(Me, AddressOf reloadMainFrame)
    End Sub

    Private Sub OpenProject(p_str As String)
        ' Same as the parameterless overload, but also passes the file name p_str to the
        ' subscriber.
        RaiseEvent oeffneProjektMitName(Me, AddressOf reloadMainFrame, p_str)
    End Sub

#End Region ' OpenFile

#Region "Frame Reload / Save"

    Private Sub saveMainFrame()
        saveMainFrame(Me.Controls)
    End Sub

    ''' <summary>Die Seiten des Fensters zeigen wieder die Werte des (eben geöffneten) Projekts.</summary>
    Friend Sub reloadMainFrame()
        reloadMainFrame(Me.Controls)
    End Sub

    ''' <summary>
    ''' Depth-first walk in which each IReloadable control is loaded by Loader.laden before its
    ''' children are visited. An exception anywhere ends the whole walk and is only logged, so
    ''' controls after the failing one keep their old values.
    ''' </summary>
    Private Sub reloadMainFrame(p_ctrl As Control.ControlCollection)
        Try
            Dim c As Control = Nothing
            For Each c In p_ctrl
                If TypeOf c Is IReloadable Then
                    If c IsNot Nothing Then
                        Loader.laden(DirectCast(c, IReloadable))
                    End If
                End If
                ' Every control is descended into, so IReloadable controls inside plain panels or
                ' tab pages are still reached.
                If c.Controls.Count > 0 Then reloadMainFrame(c.Controls)
            Next
        Catch ex As Exception
            Protokoll.Fehler(Txt("Bei 'Reload GUI Data' ist ein Fehler aufgetreten: %", String.Concat(ex)))
        End Try
    End Sub

    ''' <summary>
    ''' This walk descends only into children of controls that are themselves IReloadable, so an
    ''' IReloadable placed inside a non-reloadable container is not reset.
    ''' </summary>
    Private Sub resetMainFrame(p_ctrl As Control.ControlCollection)
        Try
            Dim c As Control = Nothing
            For Each c In p_ctrl
                If TypeOf c Is IReloadable Then
                    If c IsNot Nothing Then DirectCast(c, IReloadable).ResetMe()
                    If c.Controls.Count > 0 Then resetMainFrame(c.Controls)
                End If
            Next
        Catch ex As Exception
            Protokoll.Fehler(Txt("Bei 'Reload GUI Data' ist ein Fehler aufgetreten: %", String.Concat(ex)))
        End Try
    End Sub

    Private Sub saveMainFrame(p_ctrl As Control.ControlCollection)
        Try
            For Each c As Control In p_ctrl
                ' Only a control whose InitControlsFromGUI returns True is saved, and Exit For
                ' then ends the loop for this collection. For siblings [A, B, C] where only B
                ' qualifies, A's children are searched first, B is saved, and C is never visited.
                ' Outer levels keep iterating.
                If TypeOf c Is IReloadable AndAlso c IsNot Nothing AndAlso DirectCast(c, IReloadable).InitControlsFromGUI Then
                    Loader.speichern(DirectCast(c, IReloadable))
                    Exit For
                End If
                ' Runs only for controls that were not saved, because a saved control leaves the
                ' loop before reaching this line.
                If c.Controls.Count > 0 Then saveMainFrame(c.Controls)
            Next
        Catch ex As Exception
            Protokoll.Fehler(Txt("Bei 'Save GUI Data' ist ein Fehler aufgetreten: %", String.Concat(ex)))
        End Try
    End Sub

#End Region ' Frame Reload

#End Region ' Main

#Region "Setzen von Text bzw. Steuerelementwert"

    ''' <summary>
    ''' Keeps only the part after the last backslash. For example, "C:\Projekte\Dach.pv" becomes
    ''' "Dach.pv". An empty input or a trailing backslash gives an empty name, which is replaced by
    ''' Txt(119380). A Nothing argument throws on Split.
    ''' </summary>
    Public Function setzeTitel(p_Dateiname As String) As String
        Dim teile As String() = p_Dateiname.Split("\"c)
        p_Dateiname = teile(teile.Length - 1)
        If String.IsNullOrEmpty(p_Dateiname) Then p_Dateiname = Txt(119380)
        ' The window title is built from the format text Txt(119404), with the file name as {0}
        ' and the build version as {1}. The caller gets back the name that is shown.
        Me.Text = String.Format(Txt(119404), p_Dateiname, BuildManager.[GetVersion]())
        Return p_Dateiname
    End Function

#End Region ' Setzen von Text bzw. Steuerelementwert

#Region "UserKundendaten"

    ''' <summary>
    ''' Each call adds one more subscription per event, so calling it twice forwards every event
    ''' twice until removeHandlers has been called the same number of times.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As UserKundendaten)
        AddHandler p_receiver.KundenDatenSchreiben, AddressOf userKundendaten_KundenDatenSchreiben
        AddHandler p_receiver.KundenDatenHolen, AddressOf userKundendaten_KundenDatenHolen
        AddHandler p_receiver.KundenDatenZuProjektDaten, AddressOf userKundendaten_KundenDatenZuProjektDaten
        AddHandler p_receiver.kundendatenSpeichernInBenutzerDB, AddressOf userKundendatenSpeicherKundendatenInBenutzerDatenbank
        AddHandler p_receiver.oeffneKundendatenDBVerwatung, AddressOf userKundendaten_oeffneKundendatenDBVerwatung
        AddHandler p_receiver.holeAlleKundendaten, AddressOf userKundendaten_holeAlleKundendaten
    End Sub

    Public Sub removeHandlers(ByRef p_receiver As UserKundendaten)
        RemoveHandler p_receiver.KundenDatenSchreiben, AddressOf userKundendaten_KundenDatenSchreiben
        RemoveHandler p_receiver.KundenDatenHolen, AddressOf userKundendaten_KundenDatenHolen
        RemoveHandler p_receiver.KundenDatenZuProjektDaten, AddressOf userKundendaten_KundenDatenZuProjektDaten
        RemoveHandler p_receiver.kundendatenSpeichernInBenutzerDB, AddressOf userKundendatenSpeicherKundendatenInBenutzerDatenbank
        RemoveHandler p_receiver.oeffneKundendatenDBVerwatung, AddressOf userKundendaten_oeffneKundendatenDBVerwatung
        RemoveHandler p_receiver.holeAlleKundendaten, AddressOf userKundendaten_holeAlleKundendaten
    End Sub

#Region "UserKundendaten Eventhandler"

    ''' <summary>
    ''' Events from senders other than UserKundendaten are dropped silently.
    ''' </summary>
    Private Sub userKundendaten_KundenDatenSchreiben(p_sender As Object, p_kundenDaten As Kontakt.Kundendaten)
        If TypeOf p_sender Is UserKundendaten Then
            RaiseEvent LeseKundenDatenVonGui(p_kundenDaten)
        End If
    End Sub

    Private Sub userKundendaten_KundenDatenHolen(p_sender As Object, p_func As UserKundendaten.schreibeWerte)
        If TypeOf p_sender Is UserKundendaten Then
            RaiseEvent SchreibeKundenDatenAufGui(p_sender, p_func)
        End If
    End Sub

    Private Sub userKundendaten_KundenDatenZuProjektDaten(p_sender As Object, p_KontaktDaten As Kontakt.Kontakt)
        If TypeOf p_sender Is UserKundendaten Then
            RaiseEvent KundenDatenZuProjektDaten(p_sender, p_KontaktDaten)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the handlers above, this one does not check the sender type. It forwards the colour
    ''' callback so the subscriber can update the control after saving.
    ''' </summary>
    Private Sub userKundendatenSpeicherKundendatenInBenutzerDatenbank(p_sender As Object, p_e As EventArgs, p_kundendaten As Kontakt.Kundendaten, p_func As UserKundendaten.setzeFarbenNameundVorname)
        RaiseEvent speicherKundendatenInDB(p_sender, p_e, p_kundendaten, p_func)
    End Sub

    Private Sub userKundendaten_oeffneKundendatenDBVerwatung(p_sender As Object, p_e As EventArgs)
        ' The form becomes the event sender; p_sender and p_e are not passed on.
        RaiseEvent SetzeDatenbankenKundendaten(Me)
    End Sub

    Private Sub userKundendaten_holeAlleKundendaten(p_sender As Object, p_e As EventArgs, p_func As UserKundendaten.schreibeAlleKundendaten)
        ' The form is the sender, and p_func lets the subscriber hand the full customer list back
        ' to the control.
        RaiseEvent holeAlleKundendaten(Me, p_e, p_func)
    End Sub

#End Region ' UserKundendaten Eventhandler

#End Region ' UserKundendaten

#Region "Projektdaten"

    ''' <summary>
    ''' Same pattern as the customer overload, with four project events; duplicate calls stack
    ''' subscriptions in the same way.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As UserProjektdaten)
        AddHandler p_receiver.ProjektDatenSchreiben, AddressOf userProjektdaten_ProjektDatenSchreiben
        AddHandler p_receiver.ProjektDatenHolen, AddressOf userProjektdaten_ProjektDatenHolen
        AddHandler p_receiver.ProjektDatenZuKundenDaten, AddressOf userProjektdaten_ProjektDatenZuKundenDaten
        AddHandler p_receiver.AnsprechpartnerHolen, AddressOf userProjektdaten_AnsprechpartnerHolen
    End Sub

    Public Sub removeHandlers(ByRef p_receiver As UserProjektdaten)
        RemoveHandler p_receiver.ProjektDatenSchreiben, AddressOf userProjektdaten_ProjektDatenSchreiben
        RemoveHandler p_receiver.ProjektDatenHolen, AddressOf userProjektdaten_ProjektDatenHolen
        RemoveHandler p_receiver.ProjektDatenZuKundenDaten, AddressOf userProjektdaten_ProjektDatenZuKundenDaten
        RemoveHandler p_receiver.AnsprechpartnerHolen, AddressOf userProjektdaten_AnsprechpartnerHolen
    End Sub

#Region "Evnenthandler userProjektdaten"

    Private Sub userProjektdaten_ProjektDatenHolen(p_sender As Object, p_func As UserProjektdaten.schreibeWerte)
        If TypeOf p_sender Is UserProjektdaten Then
            RaiseEvent SchreibeProjektDatenAufGui(p_sender, p_func)
        End If
    End Sub

    Private Sub userProjektdaten_ProjektDatenSchreiben(p_sender As Object, p_projektDaten As Kontakt.Projektdaten)
        If TypeOf p_sender Is UserProjektdaten Then
            RaiseEvent LeseProjektDatenVonGui(p_projektDaten)
        End If
        ' Runs whatever the sender type and after the form's subscribers have been notified, so
        ' the global project always takes over p_projektDaten.
        ModPVscout.g_projekt.uebernehmeDaten(p_projektDaten)
    End Sub

    Private Sub userProjektdaten_ProjektDatenZuKundenDaten(p_sender As Object, p_projektDaten As Kontakt.Projektdaten)
        If TypeOf p_sender Is UserProjektdaten Then
            RaiseEvent ProjektDatenZuKundenDaten(p_sender, p_projektDaten)
        End If
    End Sub

#End Region ' Evnenthandler user Projektdaten

#End Region

#End Region ' Methoden

End Class
