' Declares the events the main form raises to exchange roof and generator data with its views,
' plus the handlers for the roof-drawing menu. Each handler reads the element currently selected
' in navUserMainFrameUserContainer. It does nothing when nothing is selected or when the selection
' is not a UserDachZeichnung. Otherwise it forwards the command to that drawing. The handlers keep
' no state of their own, so the current selection alone decides which drawing gets the command.
Option Strict On


Imports GUI.PVGenerator
Imports Galnelio.CAD
Imports Galnelio.Translation
Imports Galnelio.CAD.Interface
Imports Galnelio.Geometrie
Imports Galnelio.CAD.LandaNex
Imports Galnelio.Verschattung
Imports Galnelio.Interface
Imports Galnelio.Forms
Imports Galnelio.Auslegung
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Druck
Imports Galnelio.Artikel
Imports Galnelio.WetterdatenSynthese.Ganglinie
Imports Obrotor.Ballastberechnung
Imports Galnelio.Serialisation
Imports Galnelio.Web
Imports Galnelio.Dachzeichnung


''' <summary>
''' FrmMain
''' </summary>
''' <remarks>In dieser MDI GUI werden neue Anlagendaten angelegt und im Anschluss
''' kalkuliert, Ergebnisse dargestellt.
''' Die Anlagengrafik gibt dabei direkte Rückmeldung zum Stand der Eingaben.</remarks>
''' <history>
''' 06.03.06  ersetzt timer_Tick den alten Code von FillData
''' 10.04.06  Neuimplementierung für neue Auslegungsstruktur
''' </history>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Events"
    'Übergabe von aktetn Dachdaten zwischen den GUIs
    Public Event LeseGeneratorDatenVonDachZeichnungGUI As LeseGeneratorDatenVonDachZeichnungGUIEventHandler
    ''' <summary>
    ''' Events are declared in read/write pairs per view; this partial class only declares them and
    ''' never raises them.
    ''' </summary>
    Public Event SchreibeGeneratorDatenAufDachZeichnungGui As SchreibeGeneratorDatenAufDachZeichnungGuiEventHandler

    'Übergabe von aktetn Dachdaten zwischen den GUIs
    Public Event LeseGeneratorDatenVonGeneratorDatenGui As LeseGeneratorDatenVonGeneratorDatenGuiEventHandler
    Public Event SchreibeGeneratorDatenAufGeneratorDatenGui As SchreibeGeneratorDatenAufGeneratorDatenGuiEventHandler


    Public Event NeuDachAdded As NeuDachAddedEventHandler

    Public Event GestellsystemUndDachartAufGUISchreiben As GestellsystemUndDachartAufGUISchreibenEventHandler
    Public Event GestellsystemChanged As GestellsystemChangedEventHandler
    Public Event RoofpointPositionChanged As RoofpointPositionChangedEventHandler
    Public Event eventSelectedModulChanged As eventSelectedModulChangedEventHandler
    Public Event SelectedPVDisturbObjectChanged As SelectedPVDisturbObjectChangedEventHandler
    Public Event GeneratorDachEindeckungChanged As GeneratorDachEindeckungChangedEventHandler
    Public Event DachobjekteAnzahlChanged As DachobjekteAnzahlChangedEventHandler
    Public Event ModuleAnzahlChanged As ModuleAnzahlChangedEventHandler
    Public Event RoofSelectedChanged As RoofSelectedChangedEventHandler
    Public Event AbstandZwischenDenPVModulenBerechnen As AbstandZwischenDenPVModulenBerechnenEventHandler
    Public Event DachdatenSpeichern As DachdatenSpeichernEventHandler
    Public Event WartungsgangChanged As WartungsgangChangedEventHandler
    Public Event StandortChanged As StandortChangedEventHandler
    Public Event LieferantChanged As LieferantChangedEventHandler
    ''' <summary>
    ''' Ermittelt aus dem Standort (Metropole) den ersten Lieferanten
    ''' </summary>
    Public Event HoleLieferantVonStandort As HoleLieferantVonStandortEventHandler

#End Region

#Region "Menü Dachzeichnung Funktoinen"

    Private Sub menuDachzeichnungModulSelect(ByVal sender As Object, ByVal e As System.EventArgs)

        ' With no selection the command is dropped silently. The type test below likewise skips
        ' any selected element of another kind, so only a roof drawing reacts.
        If Me.navUserMainFrameUserContainer.SelectedElement Is Nothing Then Exit Sub
        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserDachZeichnung Then
            ' The TypeOf test has already passed, so TryCast cannot return Nothing here and Dach
            ' is used without a further null check.
            Dim Dach = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserDachZeichnung)
            ' Whether modules end up selected or deselected is decided inside the drawing; this
            ' handler only routes the call.
            Dach.selectiereOderDeselektierAlleModule()
        End If

    End Sub

    ''' <summary>
    ''' Showing and hiding the grid are two separate handlers rather than one toggle, and neither
    ''' checks the grid's current state before forwarding.
    ''' </summary>
    Private Sub menuDachzeichnungRasterEinblenden(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.navUserMainFrameUserContainer.SelectedElement Is Nothing Then Exit Sub
        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserDachZeichnung Then
            Dim Dach As UserDachZeichnung
            Dach = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserDachZeichnung)
            Dach.RasterEinblenden()
        End If
    End Sub

    Private Sub menuDachzeichnungRasterAusblenden(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.navUserMainFrameUserContainer.SelectedElement Is Nothing Then Exit Sub
        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserDachZeichnung Then
            Dim Dach As UserDachZeichnung
            Dach = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserDachZeichnung)
            Dach.RasterAusblenden()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same guard, cast and forward pattern as the other menu handlers; only the called
    ''' drawing method differs.
    ''' </summary>
    Private Sub menuDachzeichnungProperties(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.navUserMainFrameUserContainer.SelectedElement Is Nothing Then Exit Sub
        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserDachZeichnung Then

            Dim Dach As UserDachZeichnung
            Dach = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserDachZeichnung)
            Dach.zeigeEigenschaftenAn()
        End If
    End Sub

    ''' <summary>
    ''' The static adjustment is started on the selected drawing only; other open drawings are not
    ''' affected.
    ''' </summary>
    Private Sub menuDachzeichnungStatik(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.navUserMainFrameUserContainer.SelectedElement Is Nothing Then Exit Sub
        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserDachZeichnung Then
            Dim Dach As UserDachZeichnung
            Dach = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserDachZeichnung)
            Dach.StatikAnpassen()
        End If
    End Sub
    ''' <summary>
    ''' The extra ByRef flag gives this method a signature unlike the two-argument handlers above,
    ''' so it cannot be bound directly to a standard EventHandler delegate. The caller must invoke
    ''' it with its own flag variable.
    ''' </summary>
    Private Sub menuDachzeichnungZiegelRaster(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_RasterWirdAngezeigt As Boolean)
        ' On an empty or non-drawing selection the method returns early, so the caller's flag
        ' comes back exactly as it was passed in.
        If Me.navUserMainFrameUserContainer.SelectedElement Is Nothing Then Exit Sub
        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserDachZeichnung Then
            Dim Dach As UserDachZeichnung
            Dach = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserDachZeichnung)
            ' The flag is handed on to ZiegelRaster. Because it is ByRef here, any value assigned
            ' to it in this method returns to the caller's variable.
            Dach.ZiegelRaster(r_RasterWirdAngezeigt)
        End If
    End Sub

#End Region


End Class
