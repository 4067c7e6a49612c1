Option Explicit On

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Toolbar-Eventhandler"

    ''' <summary>
    ''' Event ausgelöst, wenn sich das selektierte Modulfeld ändert
    ''' </summary>
    Public Event SelectedModulfeldChanged As SelectedModulfeldChangedEventHandler

    ''' <summary>
    ''' Event ausgelöst, wenn sich das selektierte Dachobjekt ändert
    ''' </summary>
    Public Event SelectedDachobjektChanged As SelectedDachobjektChangedEventHandler

    ''' <summary>
    ''' Event ausgelöst, wenn ein anderes Dach selektiert wird
    ''' </summary>
    Public Event RoofSelectedChanged As RoofSelectedChangedEventHandler

    ''' <summary>
    ''' Private, so only code inside RoofElemente, including its other partial files, can raise
    ''' or handle this event; outside code cannot subscribe.
    ''' </summary>
    Private Event RoofpointDeleted As RoofpointDeletedEventHandler

    Public Event AddModuleVoll As AddModuleVollEventHandler

    Public Event AddModuleNichtVoll As AddModuleNichtVollEventHandler

    Public Event ModulRasterChanged As ModulRasterChangedEventHandler

    ''' <summary>
    ''' Handlers run synchronously, in subscription order, before RaiseEvent returns, so the
    ''' raising code continues only after every handler has finished.
    ''' </summary>
    Public Event DatenDachzeichungVorNeuemArbeitsschrittSpeichern As DatenDachzeichungVorNeuemArbeitsschrittSpeichernEventHandler

    Public Event eventVerlaufEinSchrittVor As eventVerlaufEinSchrittVorEventHandler

    Public Event eventVerlaufEinSchrittZurueck As eventVerlaufEinSchrittZurueckEventHandler

    Public Event eventTesteSichbarkeitVerlauf As eventTesteSichbarkeitVerlaufEventHandler

    Public Event eventRoofElementZwischenAblageVoll As eventRoofElementZwischenAblageVollEventHandler

    Public Event eventRoofElementDachModusChanged As eventRoofElementDachModusChangedEventHandler

    Public Event eventStatikWurdeManuellGeandert As eventStatikWurdeManuellGeandertEventHandler

    ''' <summary>
    ''' Eigentlich ein Placeholder - dieses Event wird von der Property gefeuert und von der Toolbar abgefangen.
    ''' Der Grund hierfür ist, daß die Toolbar sichtbar gemacht werden muss, auch wenn die Kamera schon initialisiert wurde. Ansonsten funktioniert das Screenshooting nicht.
    ''' Passiert dies, sind wir aber in der Initialisierung, können die anderen Controls der Toolbar Disposed sein.
    ''' </summary>
    Public Event MakeScreenshot As MakeScreenshotEventHandler

    ''' <summary>
    ''' Event names are part of the public contract; renaming one breaks every Handles clause or
    ''' AddHandler elsewhere that refers to it.
    ''' </summary>
    Public Event DachflaechveraendertSich As DachflaechveraendertSichEventHandler

    Public Event ModulfeldNachkorrigieren As ModulfeldNachkorrigierenEventHandler

    Public Event AllShadowsDeleted As AllShadowsDeletedEventHandler

    Public Event eventDeleteDisturbobjectByID As eventDeleteDisturbobjectByIDEventHandler

    Public Event StuetzenSchienenSystemBerechnen As StuetzenSchienenSystemBerechnenEventHandler

    Public Event verschiebenNichtMoeglich As verschiebenNichtMoeglichEventHandler

    Public Event WaitingStatusChanged As WaitingStatusChangedEventHandler

    Public Event eventGestellsystemBerechnen As eventGestellsystemBerechnenEventHandler

    Public Event eventDachmodusChanged As eventDachmodusChangedEventHandler

    Public Event setStatikBerechnenMoeglichAktiv As setStatikBerechnenMoeglichAktivEventHandler

    Public Event AbstandZwischenDenPVModulenBerechnen As AbstandZwischenDenPVModulenBerechnenEventHandler

    ''' <summary>
    ''' Raising these only notifies handlers; with no handler attached, RaiseEvent does nothing
    ''' and no zoom happens.
    ''' </summary>
    Public Event ZoomFit As ZoomFitEventHandler
    Public Event ZoomIn As ZoomInEventHandler
    Public Event ZoomOut As ZoomOutEventHandler
    ''' <summary>
    ''' Visual Basic events cannot return a value, so any answer a handler gives to this query
    ''' has to come back through a ByRef parameter or the event arguments of its delegate.
    ''' </summary>
    Public Event istModulMontageMoeglich As istModulMontageMoeglichEventHandler

    Public Event istStatikBerechnenNotwendig As istStatikBerechnenNotwendigEventHandler

    Public Event eventGestellsystemSchienenVerlaengern As eventGestellsystemSchienenVerlaengernEventHandler

    Public Event eventGestellsystemSchienenVerlaengernTechnischMoeglich As eventGestellsystemSchienenVerlaengernTechnischMoeglichEventHandler

#End Region

End Class
