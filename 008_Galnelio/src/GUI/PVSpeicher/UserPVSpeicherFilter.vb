Imports Galnelio.Typ
Imports Galnelio
Imports Galnelio.PVGenerator
Imports Galnelio.LayoutAdmin
Imports Galnelio.Rechnung
Imports Galnelio.Artikel
Imports Galnelio.Interface
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Dachzeichnung
Imports Galnelio.Berechnung
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Interface.Helper
Imports System.ComponentModel
Imports Galnelio.Interface.Elektrik

Namespace GUI.PVSpeicher

''' <summary>
''' User control zum Filtern der PVSpeicher
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; on the finalizer path
        ' (disposing False) they may already be collected, so only the base class cleanup runs
        ' then.
        If disposing Then
            ' components stays Nothing when the designer created no container-owned components, so
            ' this check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths and comes last, after this class has released what it
        ' owns.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Privte Member"

    ''' <summary>
    ''' Hält den zuletzt aufgerufenen Filter
    ''' </summary>
    Private m_GespeicherteFilter As Galnelio.PVGenerator.FilterPVSpeicherListe

    ''' <summary>
    ''' Liste aller PVSpeicher
    ''' </summary>
    Private m_PVSpeicherListe As New List(Of Galnelio.Artikel.PvSpeicher)

    ''' <summary>
    ''' Background worker zum laden der PVSpeicher
    ''' </summary>
    Private m_PVSpeicherBackgroundworker As BackgroundWorker

    ' StatusMonitorobjekte

    Private msg_objKeinPVSpeicher As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objGespeichert As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objzurueckSetzen As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objKeinVerbrauch As Galnelio.Controls.StatusMonitor.Objekt

    ''' <summary>
    ''' Liste der gewählten PVSpeicher
    ''' </summary>
    Private m_gewaehltePVspeicher As List(Of IPvSpeicher)

    ''' <summary>
    ''' Flag für init
    ''' </summary>
    Private m_init As Boolean

    Private m_ErfolgreicheAuslegung As Boolean

#End Region

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so the panel also works without a
    ''' listener; a host has to subscribe with AddHandler to be notified.
    ''' </summary>
    Public Event schreibeKombinationInProjekt As schreibeKombinationInProjektEventHandler

End Class
End Namespace
