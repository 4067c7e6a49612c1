Imports Galnelio.Controls

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Nav Module: Projekt Scroller"

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to the control. Assigning a new instance
    ''' moves those handlers to it, and setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents picScrollerNachLinksNavUserSubNavContainer As Galnelio.Controls.PictureBox

    Friend WithEvents panPicScroller As Galnelio.Controls.Panel
#End Region 'Nav Module: Projekt Scroller

#Region "Hilfe"

    ''' <summary>
    ''' Friend makes these navigation controls reachable from anywhere in the assembly, not only
    ''' from this form.
    ''' </summary>
    Friend WithEvents subNavQuickNav As Galnelio.Controls.Navigation.UserQuickNav
    Friend WithEvents navUserHelpFrameUserContainer As Galnelio.Controls.Navigation.UserHelpFrame

#End Region 'Hilfe

#Region "Events: Galnelio.Interface"

  ''' <summary>
  ''' Handlers attach with AddHandler or Handles. RaiseEvent with no handler attached does nothing,
  ''' so raising any of these events needs no Nothing check.
  ''' </summary>
  Public Event initFirmenEinstellung As initFirmenEinstellungEventHandler

  Public Event setStatusMonitorErtragProjekt_kWh As setStatusMonitorErtragProjekt_kWhEventHandler

  ''' <summary>
  ''' Statustext im MRU-Programmfenster setzen.
  ''' </summary>
  Public Event setzeStatusMonitor As setzeStatusMonitorEventHandler

  ''' <summary>
  ''' Normalen Statustext im MRU-Programmfenster anzeigen.
  ''' </summary>
  Public Event resetStatusMonitor As resetStatusMonitorEventHandler

  Public Event pruefeProjektAufAktualitaet As pruefeProjektAufAktualitaetEventHandler

  ''' <summary>
  ''' Each event's parameters come from its delegate type, so a handler with a different signature
  ''' does not compile.
  ''' </summary>
  Public Event oeffneProjekt As oeffneProjektEventHandler

  ''' <summary>
  ''' Öffnet ein Projekt anhand seines Namens.
  ''' </summary>
  Public Event oeffneProjektMitName As oeffneProjektMitNameEventHandler

  ''' <summary>
  ''' Einstellungen aus FrmFirmenEinstellung übergeben.
  ''' </summary>
  Public Event SetzeEinstellungenProgramm As SetzeEinstellungenProgrammEventHandler

  ''' <summary>
  ''' Einstellungen aus FrmProjektEinstellung übergeben.
  ''' </summary>
  Public Event SetzeEinstellungenProjekt As SetzeEinstellungenProjektEventHandler

  ''' <summary>
  ''' Einstellungen aus FrmBenutzerEinstellung übergeben.
  ''' </summary>
  Public Event SetzeEinstellungenBenutzer As SetzeEinstellungenBenutzerEventHandler

  ''' <summary>
  ''' Einstellungen für den Stücklisten-Export aus FrmStücklisteExportEinstellung übergeben.
  ''' </summary>
  Public Event SetzeEinstellungenStuecklistenExport As SetzeEinstellungenStuecklistenExportEventHandler

  ''' <summary>
  ''' Starte Stücklistenexport ERP-System
  ''' </summary>
  Public Event eventStuecklisteStuecklistenExportStart As eventStuecklisteStuecklistenExportStartEventHandler

  ''' <summary>
  ''' Starte CAD Export
  ''' </summary>
  Public Event eventCADExportStart As eventCADExportStartEventHandler

  ''' <summary>
  ''' Starte PVModuleiPadExport
  ''' </summary>
  Public Event eventPVModuleiPadExportStart As eventPVModuleiPadExportStartEventHandler

  Public Event eventImportIpadDatenStart As eventImportIpadDatenStartEventHandler
  Public Event eventImportPV_Web_Projekt As eventImportPV_Web_ProjektEventHandler

  ''' <summary>
  ''' Starte ERP-Export
  ''' </summary>
  Public Event eventERPExportStart As eventERPExportStartEventHandler

  ''' <summary>
  ''' Starte Ixdalioxport
  ''' </summary>
  Public Event eventIxdaLioxport As eventIxdaLioxportEventHandler

  ''' <summary>
  ''' Starte Obrotorexport
  ''' </summary>
  Public Event eventObrotorExport As eventObrotorExportEventHandler

  ''' <summary>
  ''' Handlers run synchronously on the raising thread, in the order they were attached, before
  ''' RaiseEvent returns.
  ''' </summary>
  Public Event eventSchreibeWerteVonPraesentationAufGui As eventSchreibeWerteVonPraesentationAufGuiEventHandler

  Public Event eventDruckAuswahlChanged As eventDruckAuswahlChangedEventHandler

  ''' <summary>
  ''' Druckdatumstyp wurde geändert
  ''' </summary>
  Public Event eventDatumsTypFuerAusdruckeChanged As eventDatumsTypFuerAusdruckeChangedEventHandler

  ''' <summary>
  ''' starte Projektausdruck
  ''' </summary>
  Public Event eventStarteProjektAusdruck As eventStarteProjektAusdruckEventHandler

  ''' <summary>
  ''' starte Schnellauslegungsausdruck
  ''' </summary>
  Public Event eventStarteSchnellauslegungsAusdruck As eventStarteSchnellauslegungsAusdruckEventHandler

#End Region 'Events: Galnelio.Interface

End Class
