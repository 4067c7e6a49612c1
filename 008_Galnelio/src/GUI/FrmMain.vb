' Declares the main form's events for the filter panel, report printing and report data, battery
' storage results and the control menu entries. The file holds no handlers or logic: code outside
' the form can subscribe to the public events, while the private ones can be subscribed to and
' raised only within the form's own class. Each event passes the sender plus a typed payload, such
' as a print-preview flag, a decimal filter save status or a delegate that writes values onto the
' GUI.
Imports System.Drawing.Drawing2D
Imports Calnovia.Statik.Montagesystem

Imports Galnelio.Auslegung
Imports GUI.Auslegung.Upload
Imports Galnelio.Hersteller
Imports Galnelio.Winkelrichtung
Imports System.Drawing.Imaging
Imports Galnelio.Interface
Imports Galnelio
Imports Galnelio.Interface.Akku
Imports Galnelio.Interface.Report
Imports Galnelio.Interface.FilterStraingManagement
Imports Microsoft.Synchronization.Files
Imports Galnelio.Practices
Imports Galnelio.Typ
Imports Galnelio.Interface.Wechselrichter



Namespace GUI
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Events / Delegates"

    '------------------------------------------------------------------------------------------------------------
    ' Events von Fremdfenstern, welcher der Main Form zugeordnet sind
    '------------------------------------------------------------------------------------------------------------

#Region " Filter Panel "



    ''' <summary>
    ''' The filter save status arrives as a Decimal rather than an enum or a flag, so handlers
    ''' receive the plain numeric value.
    ''' </summary>
    Public Event Event_SaveStatusFilterSave(ByVal sender As Object, ByVal p_saveStatusFilter As Decimal)

    ''' <summary>
    ''' Has no parameters, so handlers learn only that the combination calculation for the user
    ''' inverter filter has finished, not what it produced.
    ''' </summary>
    Public Event eventUserFilterWechselrichterBerechnungDerKominationenBeendet()
#End Region

#Region "Report"
    Private Event eventStarteSchnellauslegungsAusdruck(ByVal sender As Object, ByVal p_Vorschau As Boolean) 'Löst das Drucken einer Schnellauslegung aus.
    Private Event eventStarteProjektAusdruck(ByVal sender As Object, ByVal p_Vorschau As Boolean) 'Löst das Drucken starten

#Region "Events von Daten innerhalb des Reports"
    'Dient dazu, um neue Werte aus dem Report aufzubekommen. So das diese bei Änderungen den "Datei speichern" button unterstützen
#Region "Events vom Report"
    ''' <summary>
    ''' These four report events share the standard EventArgs signature and carry no data of their
    ''' own; being private, they can be handled only inside the form.
    ''' </summary>
    Private Event eventStarteErweiterung(ByVal sender As Object, ByVal p_e As System.EventArgs)
    Private Event eventStarteDachNotizen(ByVal sender As Object, ByVal p_e As System.EventArgs)
    Private Event eventStarteAngebotstext(ByVal sender As Object, ByVal p_e As System.EventArgs)
    Private Event eventStarteEigeneSeiten(ByVal sender As Object, ByVal p_e As System.EventArgs)

#End Region
    ''' <summary>
    ''' Passes a delegate instead of values, so the handler decides when the presentation values
    ''' reach the GUI by invoking it.
    ''' </summary>
    Public Event eventSchreibeWerteVonPraesentationAufGui(ByVal sender As Object, ByVal p_setWerte As Report.UserPraesentation.delegateSchreibeWerte)
    ''' <summary>
    ''' Reports which print item changed and whether it is now checked.
    ''' </summary>
    Public Event eventDruckAuswahlChanged(ByVal sender As Object, ByVal p_WasIstZuDrucken As DruckAuswahl.enumWasIstZuDrucken, ByVal p_checked As Boolean)
    ''' <summary>
    ''' Carries the kind of date chosen for printouts.
    ''' </summary>
    Public Event eventDatumsTypFuerAusdruckeChanged(ByVal sender As Object, ByVal p_ArtenVonDatum As Galnelio.Typ.ArtenVonDatum)
#End Region
#End Region

#Region "Akkulader"

    ''' <summary>
    ''' Delivers the battery storage results as a delegate of the result control, which the handler
    ''' calls to write them onto the form.
    ''' </summary>
    Private Event AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain(ByVal sender As Object, ByVal p_setWerte As GUI.PVSpeicher.UserPVSpeicherErgebnis.schreibeWerte)

#End Region
#End Region

#Region "Funktionen"

    ''' <summary>Menuepunkt Steuerung: Handbuch</summary>
    Public Event HandbuchOeffnen(ByVal sender As Object, ByVal e As Object)

    ''' <summary>Menuepunkt Steuerung: Eula</summary>
    Public Event EulaOeffnen(ByVal sender As Object, ByVal e As Object)

    ''' <summary>Menuepunkt Steuerung: Aufnahmebogen</summary>
    Public Event AufnahmebogenOeffnen(ByVal sender As Object, ByVal e As Object)

    ''' <summary>Menuepunkt Steuerung: Aufnahmebogen Ergänzung</summary>
    Public Event AufnahmebogenErgaenzungOeffnen(ByVal sender As Object, ByVal e As Object)

    ''' <summary>Menuepunkt Steuerung: Changelog</summary>
    Public Event ChangelogOeffnen(ByVal sender As Object, ByVal e As Object)

#End Region
End Class

End Namespace
