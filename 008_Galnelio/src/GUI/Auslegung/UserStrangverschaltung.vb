' A page control that shows a roof drawing (Roof1) inside a main frame and passes its data on
' through events. The main frame calls setAktiv when the page is shown. It creates the roof on
' demand, gives it weather data, asks listeners for generator data and switches the roof to the
' Strangverschaltung view. setDeaktiv runs only while IsAktiv is set. It stops a timer, may copy
' the drawing data into the project's roof list and raises the save event. SaveMe raises that same
' save event on its own.
Imports GUI.Auslegung.UserStrangverschaltung
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Navigation
Imports Galnelio.Strangverschaltung


Namespace GUI.Auslegung
Partial Public Class UserStrangverschaltung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame
    Implements IReloadable

    Public WithEvents Roof1 As Galnelio.Dachzeichnung.UserRoofComplete
    ' Gesetzt, solange die Seite aktiv ist (setAktiv/setDeaktiv).
    Private IsAktiv As Boolean

#Region " reloadMe "
    Public Sub ReloadMe() Implements IReloadable.ReloadMe
        Try
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "saveMe"
    Public Sub SaveMe() Implements IReloadable.SaveMe
        ' Storing is left to the handlers of eventDachdatenSpeichern, which receive Roof1's
        ' current drawing data.
        RaiseEvent eventDachdatenSpeichern(Me, New EventArgs, Roof1.DatenZeichnung)
    End Sub
#End Region

#Region "ResetMe"
    Public Shadows Sub ResetMe() Implements IReloadable.ResetMe
        Try

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "showMenuItemMehrereDaecher"
    ''' <summary> showMenuItemMehrereDaecher. </summary>
    ''' <returns>bool </returns>
    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        ' Always True, so the main frame shows the multi-roof menu item for this page.
        Return True
    End Function
#End Region

#Region "setAktiv"
    ''' <summary> SetAktiv. </summary>
    Public Sub setAktiv() Implements IControlUserMainFrame.setAktiv
        Dim PreventListChangedEvent As Boolean
        buModuleHinzufuegen.Enabled = False
        buStrangDeselektieren.Enabled = False
        buMarkierteModuleAusStrangEntpfernen.Enabled = False
        ' The flag starts False and is handed to the handlers. The roof is created on demand only
        ' if the flag is still False after the event.
        RaiseEvent eventTesteSpeicherOptimiert(Me, New EventArgs, PreventListChangedEvent)
        If Not PreventListChangedEvent Then
            Try
                If Roof1 Is Nothing Then
                    Me.init_roof(Me.ParentMainFrame)
                End If
            Catch ex As Exception
                MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
            End Try
        End If
        Try
            Roof1.setAktiv(Me.ParentMainFrame.Wetter.getSynhTRY)
            ' schreibeWerteAufGui is passed as a callback so the handler can write the generator
            ' values back onto this page.
            RaiseEvent eventGeneratordatenHolen(Me, Me, AddressOf schreibeWerteAufGui)
        Catch ex As Exception
            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
        End Try

        ' After a size change the roof is zoomed to fit once. The flag is then cleared so later
        ' activations keep the user's zoom.
        If Roof1.Roofsized Then
            Roof1.zoomFit()
            Roof1.Roofsized = False
        End If
        ' setDeaktiv checks this flag, so deactivating twice runs its work only once.
        Me.IsAktiv = True
        Me.aktualisiereAnzeige()
        Roof1.AllowDachManuellVerarbeiten = False
        ' Manual roof processing is switched off first, then the roof enters the
        ' Strangverschaltung view and the waiting state ends.
        Roof1.AktiviereAnsichtStrangverschaltung(Me, EventArgs.Empty)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub
#End Region

#Region "setDeaktiv"
    ''' <summary> setDeaktiv. </summary>
    Public Sub setDeaktiv() Implements IControlUserMainFrame.setDeaktiv
        Dim PreventListChangedEvent As Boolean
        If Me.IsAktiv Then
            Me.IsAktiv = False
            Try
                ' A failure while stopping the timer is ignored so the data can still be saved.
                Me.stopTimer()
            Catch ex As Exception
            End Try

            RaiseEvent eventTesteSpeicherOptimiert(Me, New EventArgs, PreventListChangedEvent)
            ' When the flag is set, the project's roof list takes over the drawing data and the
            ' selection is cleared. The save event below is raised in either case.
            If PreventListChangedEvent Then
                Me.Projekt.Dachliste.uebernehmen(Roof1.DatenZeichnung)
                Me.Auswahl = Nothing
            End If
            RaiseEvent eventDachdatenSpeichern(Me, New EventArgs, Roof1.DatenZeichnung)
        End If
    End Sub
#End Region

#Region "allowToNavigate"
    ''' <summary>
    ''' Methode gibt an, ob navigiert werden darf.
    ''' </summary>
    ''' <returns>True, wenn verlassen/navigieren kann; ansonsten False</returns>
    Public Function allowToNavigate() As Boolean Implements IControlUserMainFrame.allowToNavigate
        ' Leaving this page is never blocked.
        Return True
    End Function
#End Region

#Region "getDescription"
    ''' <summary>
    ''' GetDescription.
    ''' </summary>
    ''' <returns>Galnelio.Controls.StatusMonitor.Message</returns>
    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCDACHZEICHNUNG
    End Function
#End Region

#Region "Events"
    Private Sub Roof1_eventDachmodusChanged(sender As Object, e As EventArgs, p_dachmodus As enumDachModus) Handles Roof1.eventDachmodusChanged
        ' Passes the roof's mode change on to listeners of this control.
        RaiseEvent dachmodusChanged(Me, p_dachmodus)
    End Sub

    Public Sub WaitingStatusChanged(waiting As Boolean) Handles Roof1.WaitingStatusChanged
        ' Shows a wait cursor while the roof reports that it is busy.
        If waiting Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region

End Class
End Namespace
