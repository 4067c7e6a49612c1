' Declares the delegate types that FrmMain's operations can be routed through. The handler is
' supplied separately and reports back in one of two ways: through ByRef parameters it sets, or by
' calling a callback delegate that the caller passes in. Several of those callbacks, such as
' saveAktivePanel, reloadBereiche and setStatusMonitorErtragSub, are themselves declared here, so
' the signatures depend on each other.
Imports ReportPrintingFramework
Imports Galnelio

Partial Public Class FrmMain
    Inherits Form

#Region "Definition auslagerbarer Methoden"
    ' Definieren die delegate-events
    Public Delegate Sub isOnLoadingEventHandler(ByRef p_Value As Boolean)

    Public Delegate Sub zeigeProgrammEinstellungenAnEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The handler receives a parameterless saveAktivePanel callback and can set r_resetAktion,
    ''' which the caller reads after the invocation returns.
    ''' </summary>
    Public Delegate Sub pruefeProjektAufAktualitaetEventHandler(ByVal sender As Object, ByVal p_func As saveAktivePanel, ByRef r_resetAktion As Boolean)
    ''' <summary>
    ''' The reloadBereiche callback hands the handler a way to reload using a ControlCollection it
    ''' chooses; the next signature only adds a string argument.
    ''' </summary>
    Public Delegate Sub oeffneProjektEventHandler(ByVal sender As Object, ByVal p_func As reloadBereiche)
    Public Delegate Sub oeffneProjektMitNameEventHandler(ByVal sender As Object, ByVal p_func As reloadBereiche, ByVal p_str As String)

    ''' <summary>
    ''' Pairs the Kundendaten object with a callback typed by UserKundendaten, so the handler can
    ''' both use the data and call back into that control.
    ''' </summary>
    Public Delegate Sub speicherKundendatenInDBEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_obj As Galnelio.Kontakt.Kundendaten, ByVal p_func As UserKundendaten.setzeFarbenNameundVorname)
    ''' <summary>
    ''' The result comes back through the supplied setStatusMonitorErtragSub as two Decimal values,
    ''' not as a return value.
    ''' </summary>
    Public Delegate Sub setStatusMonitorErtragProjekt_kWhEventHandler(ByVal sender As Object, ByVal p_func As setStatusMonitorErtragSub)
    Public Delegate Sub setStatusMonitorErtragSub(ByVal p_power_kwh As Decimal, ByVal p_Leistungsverhaeltnis As Decimal)
    Public Delegate Sub setzeStatusMonitorEventHandler(ByVal sender As Object, ByVal p_color As System.Drawing.Color, ByVal p_strKey As String)

    Public Delegate Sub schreibeProjektWerteAufDieGuiEventHandler(ByVal sender As Object, ByVal func As GUI.ACAnschlussplan.UserACAnschlussplan.schreibeWerte)

    Public Delegate Sub starteAusdruckVomMenuItemAusEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_vorschau As Boolean)

    ''' <summary>
    ''' ByRef lets the handler assign a different FirmenEinstellungen instance to the caller's
    ''' variable, not just change the one passed in.
    ''' </summary>
    Public Delegate Sub initFirmenEinstellungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_FirmenEinstellungen As FirmenEinstellungen)

    Public Delegate Sub reloadBereiche(ByVal p_ctrl As Control.ControlCollection)
    Public Delegate Sub neuesProjektAnlegenEventHandler(ByVal sender As Object)
    Public Delegate Sub saveAktivePanel()

    ''' <summary>
    ''' Two separate Boolean results come back from one call.
    ''' </summary>
    Public Delegate Sub testGeneratorInfoEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_tester As Boolean, ByRef r_AusdruckDachinformationenMoeglich As Boolean)

    ''' <summary>
    ''' This signature and the ten after it are identical, each with a single ByRef Boolean set by
    ''' the handler. Keeping them as distinct types means a handler for one check cannot be bound to
    ''' another by accident.
    ''' </summary>
    Public Delegate Sub testeAuslegungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testStuecklisteEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeEigeneSeitenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeAkkuDiagrammeEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeSchattenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeWirtschaftlichkeitEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeACAnschlussplanEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeBenutzerPVModuleVorhandenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeBenutzerWechselrichterVorhandenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testeIpadImportEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
    Public Delegate Sub testErweiterungenVorhandenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)

    ''' <summary>
    ''' Like the next declaration, the handler gets a schreibeWerte callback from a service control
    ''' and passes values to it.
    ''' </summary>
    Public Delegate Sub userWirtschaftlichkeitsbetrachtungDatenHolenEventHandler(ByVal sender As Object, ByVal func As GUI.Service.UserWirtschaftlichkeitsAnalyse.schreibeWerte)

    Public Delegate Sub userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellungEventHandler(ByVal sender As Object, ByVal func As GUI.Service.UserWirtschaftlichkeitsFinanzierung.schreibeWerte)


    Public Delegate Sub resetStatusMonitorEventHandler(ByVal sender As Object)

    ''' <summary>
    ''' Passes a filter and a filter list together in one call.
    ''' </summary>
    Public Delegate Sub speicherPVModuleFilterInProjektEventHandler(ByVal sender As Object, ByVal p_filter As Galnelio.PVGenerator.FilterPVModule, ByVal p_liste As Galnelio.PVGenerator.FilterPVModulListe)
#End Region

End Class
