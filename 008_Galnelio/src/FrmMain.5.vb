' Declares the main form's public events, in blocks separated by blank lines. Each event has its
' own delegate type, so a handler must match that delegate's signature, and Option Strict makes
' every binding type-checked at compile time. Raising an event that has no attached handler does
' nothing.
Option Explicit On
Option Strict On

Imports ReportPrintingFramework
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Formatierung
Imports Galnelio.Projektdatenverwaltung
Imports Galnelio.Umgebungsdaten
Imports Galnelio.Verschattungsanalyse
Imports Galnelio.Texte
Imports System.Windows.Forms
Imports Galnelio.Constants
Imports Galnelio.Components
Imports Galnelio.Kundendatenverwaltung
Imports Galnelio.Auslegung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Zeichnung
Imports Galnelio.PVModulflaecheVerwalten

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'Kundendaten ereignis
    Public Event SchreibeProjektDatenAufGui As SchreibeProjektDatenAufGuiEventHandler
    ''' <summary>
    ''' These events are public, so any code holding a reference to the form can attach handlers
    ''' with AddHandler. When the form raises one, every attached handler runs in the order it was
    ''' attached.
    ''' </summary>
    Public Event ProjektDatenZuKundenDaten As ProjektDatenZuKundenDatenEventHandler
    Public Event AnsprechpartnerHolen As AnsprechpartnerHolenEventHandler
    Public Event KundenDatenZuProjektDaten As KundenDatenZuProjektDatenEventHandler

    Public Event LeseProjektDatenVonGui As LeseProjektDatenVonGuiEventHandler
    Public Event speicherKundendatenInDB As speicherKundendatenInDBEventHandler
    Public Event holeAlleKundendaten As holeAlleKundendatenEventHandler
    Public Event WRFilterAuswerten As WRFilterAuswertenEventHandler

    ''' <summary>
    ''' Removing or renaming any event in this block breaks every AddHandler or Handles clause that
    ''' refers to it.
    ''' </summary>
    Public Event SchreibePVModuleAufGui As SchreibePVModuleAufGuiEventHandler
    Public Event LesePVModuleFilterVonProjekt As LesePVModuleFilterVonProjektEventHandler
    Public Event speicherPVModuleFilterInProjekt As speicherPVModuleFilterInProjektEventHandler
    Public Event LesePVModulDatenVonGui As LesePVModulDatenVonGuiEventHandler
    Public Event SelektierePVModulAufGui As SelektierePVModulAufGuiEventHandler
    Public Event PVModulChangedDatenVonGui As PVModulChangedDatenVonGuiEventHandler

    ''' <summary>
    ''' A handler can receive data only through the parameters of its event's delegate, because an
    ''' event itself returns no value.
    ''' </summary>
    Public Event WirtschaftlichkeitsSetting_Changed As WirtschaftlichkeitsSetting_ChangedEventHandler
    Public Event userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung As userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellungEventHandler
    Public Event userWirtschaftlichkeitsbetrachtungDatenHolen As userWirtschaftlichkeitsbetrachtungDatenHolenEventHandler
    Public Event WirtschaftlichkeitPVProfitProjektHolen As WirtschaftlichkeitPVProfitProjektHolenEventHandler
    Public Event WirtschaftlichkeitsDatenHolenFuerKreditkonditionen As WirtschaftlichkeitsDatenHolenFuerKreditkonditionenEventHandler
    Public Event eventWirtschaftlichkeitsDatenSpeichern As eventWirtschaftlichkeitsDatenSpeichernEventHandler

#End Region

End Class
