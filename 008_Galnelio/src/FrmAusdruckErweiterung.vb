' Designer-generated part of a partial form class that inherits FrmBase: it declares the form's
' controls, a StartPrinting event and sixteen ToolTip fields, and disposes the form's component
' container. Option Strict On forbids implicit narrowing conversions and late binding here.
Option Strict On
Imports Galnelio.Eigenschaften
Imports Galnelio.Dokument.Formatierung
Imports Galnelio.Bilanzierung
Imports Galnelio.Typ
Imports Galnelio.Forms
Imports Galnelio.Infrastruktur
Imports Galnelio.Globals
Imports Galnelio.Controls
Imports Galnelio.Drucker
Imports Galnelio.Hilfe

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAusdruckErweiterung
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws.
        Try
            ' The container is disposed only on explicit disposal, when disposing is True. The
            ' Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents btnDelete10 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents PictureBox9 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox16 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox15 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox14 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox13 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox12 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox11 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBox10 As Galnelio.Controls.PictureBox
    Friend WithEvents tbBeschreibung9 As Galnelio.Controls.TextBox
    Friend WithEvents btnDelete9 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buPrint As Galnelio.Controls.ButtonLanguage

    ''' <summary>
    ''' Subscribers attach handlers matching the StartPrintingEventHandler delegate signature.
    ''' </summary>
    Public Event StartPrinting As StartPrintingEventHandler

    ''' <summary>
    ''' These ToolTip fields lack WithEvents, so Handles clauses cannot bind to their events.
    ''' </summary>
    Private tt1 As ToolTip
    Private tt2 As ToolTip
    Private tt3 As ToolTip
    Private tt4 As ToolTip
    Private tt5 As ToolTip
    Private tt6 As ToolTip
    Private tt7 As ToolTip
    Private tt8 As ToolTip
    Private tt9 As ToolTip
    Private tt10 As ToolTip
    Private tt11 As ToolTip
    Private tt12 As ToolTip
    Private tt13 As ToolTip
    Private tt14 As ToolTip
    Private tt15 As ToolTip
    Private tt16 As ToolTip

End Class
