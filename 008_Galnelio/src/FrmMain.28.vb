' Relays events between embedded user controls (financing, economic analysis and output, inverter
' filter, quick design printout, presentation) and the rest of the main form. Each control type
' has an addHandlers/removeHandlers overload that attaches or detaches private relay methods, and
' each relay re-raises the call as an event of FrmMain so other subscribers can answer it. Values
' flow back to the control through ByRef parameters or a passed delegate. The inverter filter is
' also wired the other way: a FrmMain event calls into the control when the combination
' calculation ends. Controls should be attached once and detached before being discarded.
Imports System.Runtime.CompilerServices
Imports PraesentationBase
Imports PraesentationReportPlugin
Imports PVscout.AbschreibungDegressiv
Imports PVscout.Typ
Imports PVscout.Wechselrichtertyp
Imports PVscout.WR
Imports PVscout.MU
Imports PVscout.WirtschaftlichkeitFinanzierung
Imports PVscout.WirtschConst
Imports PVscout.Dach
Imports PVscout.Artikel
Imports PVscout.Driver.Karte
Imports PVscout.Driver.Map2
Imports PVscout.GUI
Imports PVscout.GUI.Auslegung
Imports PVscout.GUI.Report
Imports PVscout.GUI.Service
Imports PVscout.GuiNurAuslesen
Imports PVscout.PVGenerator
Imports PVscout.PV
Imports PVscout.Report
Imports PVscout.Serialisation.ProjektBeispiele
Imports PVscout.Sprache
Imports PVscout.Sprache.Sprache
Imports PVscout.Statistik
Imports PVscout.Statistik.GUI
Imports PVscout.Update
Imports PVscout.Wechselrichtertyp.Export
Imports PVscout.Werkzeuge
Imports PVscout.Serialisation
Imports Galnelio
Imports Galnelio.PVGenerator


Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Detaches the three financing handlers. Removing a delegate that is not in an event's
    ''' invocation list does nothing in VB, so calling this on a control that was never attached has
    ''' no effect.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.Service.UserWirtschaftlichkeitsFinanzierung)
        RemoveHandler p_receiver.wirtschaftlichkeitsDatenSpeichern, AddressOf wirtschaftlichkeitsDatenSpeichern
        RemoveHandler p_receiver.getAnlagengroesseByStueckliste, AddressOf UserPreiskalkulation_getAnlagengroeseByStueckliste
        RemoveHandler p_receiver.wirtschaftlichkeitsDatenHolen, AddressOf wirtschaftlichkeitsDatenHolenFuerEinstellung
    End Sub


    ''' <summary>
    ''' Attaching the same control twice adds the handler twice, so each raise would run it twice;
    ''' calls must be paired with removeHandlers.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Service.UserWirtschaftlichkeitsAnalyse)
        AddHandler p_receiver.wirtschaftlichkeitsDatenHolen, AddressOf wirtschaftlichkeitsDatenHolen
    End Sub
    Public Sub removeHandlers(ByRef p_receiver As GUI.Service.UserWirtschaftlichkeitsAnalyse)
        RemoveHandler p_receiver.wirtschaftlichkeitsDatenHolen, AddressOf wirtschaftlichkeitsDatenHolen
    End Sub
    ''' <summary>
    ''' Connects the output control's project request to WirtschaftlichkeitHolen, which supplies the
    ''' data the control asks for.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As UserWirtschaftlichkeitAusgabe)
        AddHandler p_receiver.WirtschaftlichkeitPVProfitProjektHolen, AddressOf WirtschaftlichkeitHolen
    End Sub
    Public Sub removeHandlers(ByRef p_receiver As UserWirtschaftlichkeitAusgabe)
        RemoveHandler p_receiver.WirtschaftlichkeitPVProfitProjektHolen, AddressOf WirtschaftlichkeitHolen
    End Sub
#Region "Hersteller.. Wechselrichter Filter"

    ''' <summary>
    ''' Seven control events are routed into FrmMain relays. The last line subscribes the control to
    ''' a FrmMain event, so the control is notified when the combination calculation finishes.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Auslegung.UserFilterWechselrichter)
        AddHandler p_receiver.FilterWechselrichterVorsortieren, AddressOf userFilterWechselrichterAuswerten

        AddHandler p_receiver.eventStartBerechnungDerKominationen, AddressOf UserFilterWechselrichter_eventStartBerechnungDerKominationen
        AddHandler p_receiver.eventBerechnungDerKominationenAbbrechen, AddressOf UserFilterWechselrichter_eventBerechnungDerKominationenAbbrechen

        AddHandler p_receiver.eventWerteLaden, AddressOf UserFilterWechselrichter_eventWerteLaden

        AddHandler p_receiver.eventWerteSpeichern, AddressOf UserFilterWechselrichter_eventWerteSpeichern
        AddHandler p_receiver.eventTesterAuslegungMoeglich, AddressOf UserFilterWechselrichter_eventTesterAuslegungMoeglich
        AddHandler p_receiver.eventTesterSindBenutzerWechselrichterVorhanden, AddressOf userFilterWechselrichter_eventTesterSindBenutzerWechselrichterVorhanden
        ' Reversed direction: FrmMain's event now holds a reference to the control's method. Every
        ' filter control attached this way receives each BerechnungDerKominationenBeendet call.
        AddHandler eventUserFilterWechselrichterBerechnungDerKominationenBeendet, AddressOf p_receiver.BerechnungDerKominationenBeendet

    End Sub
    ''' <summary>
    ''' Must also undo the reverse subscription. Otherwise FrmMain's event keeps the detached
    ''' control reachable and keeps calling its BerechnungDerKominationenBeendet. Order of removal
    ''' does not matter.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.Auslegung.UserFilterWechselrichter)
        RemoveHandler p_receiver.eventWerteLaden, AddressOf UserFilterWechselrichter_eventWerteLaden
        RemoveHandler p_receiver.eventWerteSpeichern, AddressOf UserFilterWechselrichter_eventWerteSpeichern
        RemoveHandler p_receiver.eventTesterAuslegungMoeglich, AddressOf UserFilterWechselrichter_eventTesterAuslegungMoeglich
        RemoveHandler p_receiver.eventTesterSindBenutzerWechselrichterVorhanden, AddressOf userFilterWechselrichter_eventTesterSindBenutzerWechselrichterVorhanden
        RemoveHandler p_receiver.eventStartBerechnungDerKominationen, AddressOf UserFilterWechselrichter_eventStartBerechnungDerKominationen
        RemoveHandler p_receiver.eventBerechnungDerKominationenAbbrechen, AddressOf UserFilterWechselrichter_eventBerechnungDerKominationenAbbrechen
        RemoveHandler p_receiver.FilterWechselrichterVorsortieren, AddressOf userFilterWechselrichterAuswerten
        RemoveHandler eventUserFilterWechselrichterBerechnungDerKominationenBeendet, AddressOf p_receiver.BerechnungDerKominationenBeendet
    End Sub
#Region "Wechselrichter Neue Werte Laden"
    ''' <summary>
    ''' All values after p_sender are ByRef and are passed on ByRef. Assignments made by subscribers
    ''' to FrmMain's event reach the control that raised eventWerteLaden, for example the filter
    ''' list, the article numbers and the AC/DC min/max bounds. With no subscriber, RaiseEvent does
    ''' nothing and the caller's values stay as they were.
    ''' </summary>
    Private Sub UserFilterWechselrichter_eventWerteLaden(p_sender As Object, ByRef r_lstFiler As FilterWechselrichterListe, ByRef r_filter As FilterWechselrichter, ByRef r_lstArtikelnummern As List(Of String), ByRef r_minValueACNennleistung As Decimal, ByRef r_maxValueACNennleistung As Decimal, ByRef r_minValueDCNennleistung As Decimal, ByRef r_maxValueDCNennleistung As Decimal, ByRef r_minValueACNennleistung_Total As Decimal, ByRef r_maxValueACNennleistung_Total As Decimal)
        RaiseEvent eventUserFilterWechselrichterWerteLaden(p_sender, r_lstFiler, r_filter, r_lstArtikelnummern, r_minValueACNennleistung, r_maxValueACNennleistung, r_minValueDCNennleistung, r_maxValueDCNennleistung, r_minValueACNennleistung_Total, r_maxValueACNennleistung_Total)
    End Sub
    ''' <summary>
    ''' One-way relay: parameters are ByVal, so subscribers cannot hand anything back to the
    ''' control, apart from changes made to the shared list and filter objects themselves.
    ''' </summary>
    Private Sub UserFilterWechselrichter_eventWerteSpeichern(p_sender As Object, p_lstFiler As FilterWechselrichterListe, p_filter As FilterWechselrichter, p_lstArtikelnummern As List(Of String), p_WRSicherungZeichnen As Boolean)
        RaiseEvent eventUserFilterWechselrichterWerteSpeichern(p_sender, p_lstFiler, p_filter, p_lstArtikelnummern, p_WRSicherungZeichnen)
    End Sub
    ''' <summary>
    ''' Query relay: a subscriber sets the ByRef flag to answer. If nothing is subscribed, the flag
    ''' keeps the value the caller passed in.
    ''' </summary>
    Private Sub testerAuslegungMoeglich_und_Noch_Keine_Auslegung_Vorhanden(ByVal sender As Object, ByRef r_auslegungMoeglich_Aber_NochKeinevorhanden As Boolean)
        RaiseEvent eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_Vorhanden(sender, r_auslegungMoeglich_Aber_NochKeinevorhanden)
    End Sub
    ''' <summary>
    ''' Same query pattern: the answer on whether a design is possible is written by FrmMain's
    ''' subscriber into r_auslegungMoeglich and returned to the filter control.
    ''' </summary>
    Private Sub UserFilterWechselrichter_eventTesterAuslegungMoeglich(p_sender As Object, ByRef r_auslegungMoeglich As Boolean)
        RaiseEvent eventUserFilterWechselrichterTesterAuslegungMoeglich(p_sender, r_auslegungMoeglich)
    End Sub
    ''' <summary>
    ''' Query relay for whether user-defined inverters exist; the answer comes back through the
    ''' ByRef flag.
    ''' </summary>
    Private Sub userFilterWechselrichter_eventTesterSindBenutzerWechselrichterVorhanden(p_sender As Object, ByRef r_SindBenutzerWechselrichterVorhanden As Boolean)
        RaiseEvent eventUserFilterWechselrichterTesterSindBenutzerWechselrichterVorhanden(p_sender, r_SindBenutzerWechselrichterVorhanden)
    End Sub
#End Region
    ''' <summary>
    ''' Starts the combination calculation with the given inverter list. Completion is not returned
    ''' here; it comes back later through BerechnungDerKominationenBeendet and the reverse
    ''' subscription.
    ''' </summary>
    Private Sub UserFilterWechselrichter_eventStartBerechnungDerKominationen(p_sender As Object, p_ListeWechselrichter As List(Of Wechselrichter))
        RaiseEvent eventUserFilterWechselrichterStartBerechnungDerKominationen(p_sender, p_ListeWechselrichter)
    End Sub

    ''' <summary>
    ''' Passes only the sender. Subscribers decide what to stop, and no result is returned to the
    ''' control.
    ''' </summary>
    Private Sub UserFilterWechselrichter_eventBerechnungDerKominationenAbbrechen(p_sender As Object)
        RaiseEvent eventUserFilterWechselrichterBerechnungDerKominationenAbbrechen(p_sender)
    End Sub
    ''' <summary>
    ''' Public event carrying a Decimal save-status value, raised through SaveStatusFilterSave.
    ''' </summary>
    Public Event Event_SaveStatusFilterSave As Event_SaveStatusFilterSaveEventHandler
    Private Sub SaveStatusFilterSave(ByVal sender As Object, ByVal p_saveStatusFilter As Decimal)
        RaiseEvent Event_SaveStatusFilterSave(sender, p_saveStatusFilter)
    End Sub
    ''' <summary>
    ''' Fans the end of the calculation out to every filter control attached via addHandlers, since
    ''' each one subscribed its BerechnungDerKominationenBeendet to this event.
    ''' </summary>
    Public Sub BerechnungDerKominationenBeendet()
        RaiseEvent eventUserFilterWechselrichterBerechnungDerKominationenBeendet()
    End Sub
#End Region
    ''' <summary>
    ''' Routes the quick design control's print request into FrmMain.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Report.UserSchnellauslegung)
        AddHandler p_receiver.eventStarteSchnellauslegungAusdruck, AddressOf UserSchnellauslegung_eventStarteSchnellauslegungAusdruck
    End Sub
    Public Sub removeHandlers(ByRef p_receiver As GUI.Report.UserSchnellauslegung)
        RemoveHandler p_receiver.eventStarteSchnellauslegungAusdruck, AddressOf UserSchnellauslegung_eventStarteSchnellauslegungAusdruck
    End Sub
    ''' <summary>
    ''' Eleven presentation events are attached here; removeHandlers detaches the same eleven in a
    ''' different order, which is fine for removal. A new event must be added to both methods.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Report.UserPraesentation)
        AddHandler p_receiver.eventWerteLaden, AddressOf UserPraesentation_eventWerteLaden
        AddHandler p_receiver.eventStarteErweiterung, AddressOf UserPraesentation_eventStarteErweiterung
        AddHandler p_receiver.eventStarteEigeneSeiten, AddressOf UserPraesentation_eventStarteEigeneSeiten
        AddHandler p_receiver.eventStarteDachNotizen, AddressOf UserPraesentation_eventStarteDachNotizen
        AddHandler p_receiver.eventStarteAngebotstext, AddressOf UserPraesentation_eventStarteAngebotstext
        AddHandler p_receiver.eventTestWasIstErlaubtZuDrucken, AddressOf UserPraesentation_eventTestWasIstErlaubtZuDrucken
        AddHandler p_receiver.eventStarteAusdruck, AddressOf UserPraesentation_eventStarteAusdruck
        AddHandler p_receiver.eventDruckAuswahlChanged, AddressOf UserPraesentation_eventDruckAuswahlChanged

        AddHandler p_receiver.eventSetMultipageanzahlen, AddressOf UserPraesentation_eventSetMultipageanzahlen
        AddHandler p_receiver.eventDatumsTypFuerAusdruckeChanged, AddressOf UserPraesentation_eventDatumsTypFuerAusdruckeChanged
        AddHandler p_receiver.testErweiterungenVorhanden, AddressOf testErweiterungenVorhanden_FrmMain
    End Sub
    Public Sub removeHandlers(ByRef p_receiver As GUI.Report.UserPraesentation)
        RemoveHandler p_receiver.eventWerteLaden, AddressOf UserPraesentation_eventWerteLaden
        RemoveHandler p_receiver.eventStarteErweiterung, AddressOf UserPraesentation_eventStarteErweiterung
        RemoveHandler p_receiver.eventStarteEigeneSeiten, AddressOf UserPraesentation_eventStarteEigeneSeiten
        RemoveHandler p_receiver.eventStarteDachNotizen, AddressOf UserPraesentation_eventStarteDachNotizen
        RemoveHandler p_receiver.eventStarteAngebotstext, AddressOf UserPraesentation_eventStarteAngebotstext
        RemoveHandler p_receiver.eventTestWasIstErlaubtZuDrucken, AddressOf UserPraesentation_eventTestWasIstErlaubtZuDrucken
        RemoveHandler p_receiver.eventStarteAusdruck, AddressOf UserPraesentation_eventStarteAusdruck
        RemoveHandler p_receiver.eventSetMultipageanzahlen, AddressOf UserPraesentation_eventSetMultipageanzahlen
        RemoveHandler p_receiver.eventDruckAuswahlChanged, AddressOf UserPraesentation_eventDruckAuswahlChanged
        RemoveHandler p_receiver.eventDatumsTypFuerAusdruckeChanged, AddressOf UserPraesentation_eventDatumsTypFuerAusdruckeChanged
        RemoveHandler p_receiver.testErweiterungenVorhanden, AddressOf testErweiterungenVorhanden_FrmMain
    End Sub

#Region "Weitere Events"

#Region "Praesentation"
    ''' <summary>
    ''' Forwards the control's delegate unchanged, so a subscriber can call p_func to write values
    ''' back onto the presentation control instead of returning them.
    ''' </summary>
    Private Sub UserPraesentation_eventWerteLaden(p_sender As Object, p_func As GUI.Report.UserPraesentation.delegateSchreibeWerte)
        RaiseEvent eventSchreibeWerteVonPraesentationAufGui(p_sender, p_func)
    End Sub
#End Region
#End Region

End Class
