' Option Strict Off permits late binding and implicit narrowing conversions throughout this file,
' so type mismatches surface at run time rather than at compile time.
Option Strict Off


Imports Galnelio
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Typ
Imports Galnelio.Auslegung.Kombination.Verschaltung
Imports Galnelio.Flaeche.Modul
Imports Galnelio.Auslegung.Kombination.Phase

Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Controls.IReloadable

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class still disposes even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components stays Nothing if the designer registered none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer


#Region "Member"

    ''' <summary>
    ''' Two separate Data fields let two combinations be held at once.
    ''' </summary>
    Private m_GewaehlteKombination As Data
    Private m_AngepassteKombination As Data

    Private m_Load As Boolean

    ''' <summary>
    ''' These Integer fields start at 0 until assigned.
    ''' </summary>
    Private m_AktuelleGewählterVerschaltungsIndex As Integer
    Private m_AktuelleGewählterMPPIndex As Integer
    Private m_SaveScrollposition As Integer

    Private msg_KeineVerschaltung As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_SpeicherWechselrichter As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_FroniusStrom As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_SolarMaxUmppMin As Galnelio.Controls.StatusMonitor.Objekt

    Private m_TemperaturMax As Decimal
    Private m_TemperaturMinUoc As Decimal
    Private m_TemperaturMinUmpp As Decimal

    Private msg_objActensysHinweis As Controls.StatusMonitor.Objekt

    ''' <summary>
    ''' Starts as False, like the other Boolean field above.
    ''' </summary>
    Private m_AuslegungNeuBerechnenNotwendig As Boolean

#End Region

End Class
End Namespace
