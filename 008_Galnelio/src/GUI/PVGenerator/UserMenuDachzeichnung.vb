' Declares the event surface, state flags and disposal for a user control that serves as the
' Dachzeichnung menu inside the main frame. Listeners subscribe to separate events for each module
' move, module attach, zoom, paste and cut action. The Boolean fields and the FrmSchattenLegende
' reference hold the control's state between calls.
Imports Galnelio.Controls

Namespace GUI.PVGenerator
''' <summary>
''' Menü für die Dachzeichnung
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure MyBase.Dispose still runs if disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call and only if it was ever
            ' created, since it can still be Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Events"

    ''' <summary>
    ''' Each direction has its own event rather than one event with a direction argument, so a
    ''' listener subscribes to exactly the moves it handles.
    ''' </summary>
    Public Event eventMenuDachzeichnungModulVerschiebenRechts As eventMenuDachzeichnungModulVerschiebenRechtsEventHandler
    Public Event eventMenuDachzeichnungModulVerschiebenLinks As eventMenuDachzeichnungModulVerschiebenLinksEventHandler
    Public Event eventMenuDachzeichnungModulVerschiebenOben As eventMenuDachzeichnungModulVerschiebenObenEventHandler
    Public Event eventMenuDachzeichnungModulVerschiebenUnten As eventMenuDachzeichnungModulVerschiebenUntenEventHandler

    ''' <summary>
    ''' The four Anbauen events follow the same one-event-per-direction pattern as the Verschieben
    ''' events.
    ''' </summary>
    Public Event eventMenuDachzeichnungModulAnbauenUnten As eventMenuDachzeichnungModulAnbauenUntenEventHandler
    Public Event eventMenuDachzeichnungModulAnbauenOben As eventMenuDachzeichnungModulAnbauenObenEventHandler
    Public Event eventMenuDachzeichnungModulAnbauenLinks As eventMenuDachzeichnungModulAnbauenLinksEventHandler
    Public Event eventMenuDachzeichnungModulAnbauenRechts As eventMenuDachzeichnungModulAnbauenRechtsEventHandler

    Public Event eventMenuDachzeichnungZoomIn As eventMenuDachzeichnungZoomInEventHandler
    Public Event eventMenuDachzeichnungZoomOut As eventMenuDachzeichnungZoomOutEventHandler

    Public Event eventMenuDachzeichnungPaste As eventMenuDachzeichnungPasteEventHandler
    Public Event eventMenuDachzeichnungCut As eventMenuDachzeichnungCutEventHandler

#End Region

    ''' <summary>
    ''' These flags start as False, the Boolean default, until the control sets them.
    ''' </summary>
    Private m_zwischenablageVoll As Boolean
    Private m_warHistoryBackAktiv As Boolean
    Private m_warHistoryPreAktiv As Boolean
    Private m_istQuerMontageZulaessig As Boolean
    Private m_istStatikUngueltig As Boolean
    Private r_statikDeaktiviert As Boolean
    Private m_SchattenAktiv As Boolean

    ''' <summary>
    ''' Stays Nothing until a FrmSchattenLegende instance is assigned.
    ''' </summary>
    Private m_dlgSchattenLegende As FrmSchattenLegende
End Class
End Namespace
