' Declares the main form's public events in one part of the partial class, so other objects can
' attach handlers with Handles or AddHandler and the form's code can signal them with RaiseEvent.
' Raising an event that has no handler attached does nothing, so none of these declarations needs
' a subscriber. Option Strict Off allows late binding and implicit narrowing conversions
' throughout this part.
Option Strict Off
Option Explicit On

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each event is typed by its own handler delegate, so a handler's parameter list must match
    ''' that delegate exactly, and changing a delegate's signature breaks every handler attached to
    ''' that event.
    ''' </summary>
    Public Event eventUserFilterWechselrichterTesterAuslegungMoeglich As eventUserFilterWechselrichterTesterAuslegungMoeglichEventHandler
    Public Event eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhanden As eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhandenEventHandler
    Public Event eventUserFilterWechselrichterStartBerechnungDerKominationen As eventUserFilterWechselrichterStartBerechnungDerKominationenEventHandler
    Public Event eventUserFilterWechselrichterBerechnungDerKominationenAbbrechen As eventUserFilterWechselrichterBerechnungDerKominationenAbbrechenEventHandler
    Public Event eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_Vorhanden As eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_VorhandenEventHandler

#Region "Haber nicht genutzte Events"
    ''' <summary>
    ''' This is declared like the other events, so removing it would break any Handles clause or
    ''' AddHandler call that still names it.
    ''' </summary>
    Public Event eventUserFilterWechselrichterBerechnungDerKominationenBeendet As eventUserFilterWechselrichterBerechnungDerKominationenBeendetEventHandler
#End Region

    Public Event SchreibeKombinationInProjektFrmMain As SchreibeKombinationInProjektFrmMainEventHandler

    Public Event AuslegungsErgenisseVonProjektAufDieGuiFrmMain As AuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler

    Public Event AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMain As AkkuAuslegungsErgenisseVonProjektAufDieGuiFrmMainEventHandler

    ''' <summary>
    ''' These four cabling events are separate declarations, so a subscriber must attach to each one
    ''' it needs; attaching to one does not deliver the others.
    ''' </summary>
    Public Event frmMain_VerkabelungVonProjektAufDieGui As frmMain_VerkabelungVonProjektAufDieGuiEventHandler
    Public Event frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank As frmMain_userVerkabelung_holeGueltigeKabelAusDatenbankEventHandler
    Public Event frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerte As frmMain_userVerkabelung_SetzeKabelstreckeundBerechneWerteEventHandler
    Public Event frmMain_SetzeDefaultVerkabelung As frmMain_SetzeDefaultVerkabelungEventHandler

    Public Event SetzeProxyServer As SetzeProxyServerEventHandler
    Public Event StartInternetUpdate As StartInternetUpdateEventHandler
    Public Event SetzeAnwenderdaten As SetzeAnwenderdatenEventHandler
    Public Event SetzeDatenbankenPVModule As SetzeDatenbankenPVModuleEventHandler
    Public Event SetzeDatenbankenPVSpeicher As SetzeDatenbankenPVSpeicherEventHandler
    Public Event SetzeDatenbankenWechselrichter As SetzeDatenbankenWechselrichterEventHandler
    Public Event SetzeDatenbankenKundendaten As SetzeDatenbankenKundendatenEventHandler
    Public Event SetzeDatenbankenAnsprechpartner As SetzeDatenbankenAnsprechpartnerEventHandler
    Public Event SetzeDatenbankenModulverteiler As SetzeDatenbankenModulverteilerEventHandler
    Public Event SetzeDatenbankenenAngebotdaten As SetzeDatenbankenenAngebotdatenEventHandler
    Public Event zeigeProgrammEinstellungenAn As zeigeProgrammEinstellungenAnEventHandler
    Public Event SchreibeKundenDatenAufGui As SchreibeKundenDatenAufGuiEventHandler
    Public Event LeseKundenDatenVonGui As LeseKundenDatenVonGuiEventHandler

End Class
