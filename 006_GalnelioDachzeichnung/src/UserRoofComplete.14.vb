' Declares, as one part of the partial UserRoofComplete control, only the delegate signatures for
' its callbacks; it holds no state and no methods. Most signatures are notifications that pass a
' sender, EventArgs and a changed value such as a count, an ID or a mode. Many others use ByRef
' parameters so that a handler can write an answer, such as a spacing, a colour, a yes/no decision
' or a replacement object, back into the caller's variable. When several handlers are attached to
' one multicast delegate, each sees what the previous one wrote, and the caller reads the last
' value once the invocation returns.
Partial Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The two spacings are outputs in millimetres, computed from the integer roof pitch in
    ''' degrees, the portrait flag and the module. If no handler assigns them, the caller's
    ''' variables keep whatever they held before the call.
    ''' </summary>
    Public Delegate Sub AbstandZwischenDenPVModulenBerechnenEventHandler(ByVal sender As Object, ByVal p_Dachneigung_grad As Integer, ByRef r_AbstandPVModuleHorizontal_mm As Single, ByRef r_AbstandPVModuleVertikal_mm As Single, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.[Interface].Zeichnung.IPVModul)
    Public Delegate Sub AllShadowsDeletedEventHandler(ByVal p_sender As Object)
    Public Delegate Sub BallastierungAendernEventHandler(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_erhohen As Boolean)
    Public Delegate Sub DachflaechveraendertSichEventHandler()
    ''' <summary>
    ''' r_moeglich is the handler's answer, for the given roof mode, to whether the roof
    ''' construction may be hidden.
    ''' </summary>
    Public Delegate Sub DachkonstruktionAusblendenEventHandler(ByRef r_moeglich As Boolean, ByVal p_DachModus As enumDachModus)
    Public Delegate Sub DatenDachzeichungVorNeuemArbeitsschrittSpeichernEventHandler(ByVal p_sender As Object, ByVal p_Arbeitsschritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte, ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
    ''' <summary>
    ''' modulfeld and the rafter-point list are ByRef, so a handler can replace the caller's
    ''' instances and not only change their contents. The one-rail variant on the next line has the
    ''' same shape.
    ''' </summary>
    Public Delegate Sub DoppelSchienenSystemBerechnenEventHandler(ByVal roof As UserRoofComplete, ByRef modulfeld As Galnelio.Dachzeichnung.Controls.ModulField, ByRef rafterpoints As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
    Public Delegate Sub EinSchieneSystemBerechnenEventHandler(ByVal roof As UserRoofComplete, ByRef modulfeld As Galnelio.Dachzeichnung.Controls.ModulField, ByRef rafterpoints As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
    Public Delegate Sub FirstUndSuedenAnzeigenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_anzeigen As Boolean)
    ''' <summary>
    ''' Color is a structure, so the colour only reaches the caller through ByRef; despite its p_
    ''' prefix this parameter is effectively an output.
    ''' </summary>
    Public Delegate Sub HintergrundModulfeldEventHandler(ByRef p_Farbe As System.Drawing.Color)
    Public Delegate Sub MakeScreenshotEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ModulEigenschaftAnzeigenEventHandler(ByVal p_pvm As Galnelio.[Interface].Zeichnung.IPVModul)
    ''' <summary>
    ''' A single ByRef Boolean lets the handler allow or refuse showing module properties.
    ''' </summary>
    Public Delegate Sub ModulEigenschaftMoeglichEventHandler(ByRef r_moeglich As Boolean)
    Public Delegate Sub ModulRasterChangedEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_ModulRasterAktiv As Boolean)
    Public Delegate Sub ModulfeldNachkorrigierenEventHandler(ByRef r_ListeModulfelder As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.ModulField), ByVal p_korrigieren As Boolean)
    ''' <summary>
    ''' All four edge offsets are Double millimetre values passed by reference for the handler to
    ''' fill or adjust.
    ''' </summary>
    Public Delegate Sub OffsetVerblechungEventHandler(ByRef p_links_mm As Double, ByRef p_rechts_mm As Double, ByRef p_Oben_mm As Double, ByRef p_unten_mm As Double)
    Public Delegate Sub RoofSelectedChangedEventHandler(ByRef p_roofElemente As RoofElemente)
    ''' <summary>
    ''' The new flag separates a freshly created roof point from a moved one at the given position.
    ''' </summary>
    Public Delegate Sub RoofpointPositionChangedEventHandler(ByVal roofID As Integer, ByVal position As System.Drawing.PointF, ByVal neu As Boolean)
    Public Delegate Sub SchienenZwangsweiseVerlaengernEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_SchienenZwangsweiseVerlaengern As Boolean)
    ''' <summary>
    ''' The selected module is passed ByRef, so a handler could reassign the caller's variable; the
    ''' count carries how many modules are currently selected.
    ''' </summary>
    Public Delegate Sub SelectedModulChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, ByVal e As System.EventArgs, ByVal p_AnzahlSelectedPVModule As Integer)
    Public Delegate Sub SelectedModulfeldChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul)
    Public Delegate Sub SelectedPVDisturbFieldsObjectChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.Dachobjekt)
    Public Delegate Sub SelectedPVDisturbObjectChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.Dachobjekt)
    Public Delegate Sub StoerobjektEigenschaftEditierenEventHandler(ByRef obj As Galnelio.Dachzeichnung.Controls.Dachobjekt)
    Public Delegate Sub StoerobjektEigenschaftEditierenNeuerDialogEventHandler(ByRef obj As Galnelio.Dachzeichnung.Controls.Dachobjekt)
    ''' <summary>
    ''' The two lists are passed ByVal, but List is a reference type, so a handler still works on
    ''' the caller's lists and can change their contents. Its verdict on whether moving is allowed
    ''' returns through r_moeglich.
    ''' </summary>
    Public Delegate Sub VerschiebenMoeglichEventHandler(ByVal p_selectierte As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_alle As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByRef r_moeglich As Boolean)
    Public Delegate Sub WaitingStatusChangedEventHandler(ByVal waiting As Boolean)
    Public Delegate Sub WartungsgangChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_wartungsang As Galnelio.Dachzeichnung.Data.Wartungsgang)
    ''' <summary>
    ''' This has the same signature as the next delegate; only the type name tells the "not full"
    ''' and "full" cases apart.
    ''' </summary>
    Public Delegate Sub addModuleNichtVollEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub addModuleVollEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Callback shape for receiving a ballast value in kilograms per mounting stand as a Decimal.
    ''' </summary>
    Public Delegate Sub delegateSchreibeAufstaenderungBallastrierung(ByVal p_getBallastrierungProAufstaenderung_kG As Decimal)
    ''' <summary>
    ''' Callback shape for receiving the flat-roof side-view dimensions: minimum distance, angles in
    ''' whole degrees, and module and stand sizes in millimetres.
    ''' </summary>
    Public Delegate Sub delegateschreibeFlachdachSeitenansichtAbstaende(ByVal p_mindestabstand_mm As Decimal, ByVal p_verschattungswinkel_Grad As Integer, ByVal p_dachneigung_Grad As Integer, ByVal p_anstellwinkel_Grad As Integer, ByVal p_modulLaenge_mm As Decimal, ByVal p_aufstanderungTiefe_mm As Decimal, ByVal p_aufstanderungHoehe_mm As Decimal)
    Public Delegate Sub eventDachmodusChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_dachmodus As enumDachModus)
    Public Delegate Sub eventDachobjektAnzahlChangedEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_AnzahlDachobjekte As Integer)
    Public Delegate Sub eventDeleteDisturbobjectExternByIDEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal ID As Integer)
    Public Delegate Sub eventFehlerVerschiebenEventHandler()
    Public Delegate Sub eventGestellsystemBerechnenEventHandler(ByVal p_sender As Object)
    Public Delegate Sub eventGestellsystemSchienenVerlaengernEventHandler(ByVal p_sender As Object, ByVal p_Richtung As Galnelio.Typ.Richtung, ByVal p_ModulUnterMaus As Galnelio.Dachzeichnung.Controls.PVModul)
    Public Delegate Sub eventGestellsystemSchienenVerlaengernTechnischMoeglichEventHandler(ByVal p_sender As Object, ByVal p_ModulHochkant As Boolean, ByRef r_Moeglich As Boolean)
    Public Delegate Sub eventIShadyAnzahlChangedEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_AnzahlIShady As Integer)
    ''' <summary>
    ''' Besides the new module count, the roof ID names the affected roof, and p_neuBerechnen says
    ''' whether a recalculation is requested.
    ''' </summary>
    Public Delegate Sub eventModulAnzahlChangedEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_AnzahlModul As Integer, ByVal p_roofID As Integer, ByVal p_neuBerechnen As Boolean)
    ''' <summary>
    ''' Width and length come back as Decimal millimetres, whereas the spacing delegate above uses
    ''' Single, so callers working with both must convert.
    ''' </summary>
    Public Delegate Sub eventModulGroesseAbhaenigVomGestellsystemBerechnenEventHandler(ByVal p_sender As Object, ByVal p_PVModul As Galnelio.[Interface].Zeichnung.IPVModul, ByRef r_PVModulBreite_mm As Decimal, ByRef r_PVModulLaenge_mm As Decimal, ByVal p_Hochkant As Boolean)
    Public Delegate Sub eventRoofElementDachModusChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_dachmodus As enumDachModus)
    Public Delegate Sub eventRoofElementStatikMussNeuBerechnetWerdenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_mussneuBerechnetWerden As Boolean)
    Public Delegate Sub eventSelectedStoerobjectChangedEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_ID As Integer, ByVal p_selected As Boolean)
    ''' <summary>
    ''' Both delegate parameters are ByRef, so a handler can hand back two callbacks of the shapes
    ''' declared above for the raising code to use afterwards. A handler that leaves them unassigned
    ''' leaves the caller's variables unchanged.
    ''' </summary>
    Public Delegate Sub eventSetzeStatikFuerFlachdachEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_funLast As delegateSchreibeAufstaenderungBallastrierung, ByRef p_funAbmessungen As delegateschreibeFlachdachSeitenansichtAbstaende)
    Public Delegate Sub eventSpannWeitenPruefenEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventStarteAutomatikHotizontaleVerschaltungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventStarteAutomatikVertikaleVerschaltungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventStatikWurdeManuellGeandertEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' A handler reports through four ByRef outputs whether a step back and a step forward are
    ''' available, and which work step each would reach.
    ''' </summary>
    Public Delegate Sub eventTesteSichbarkeitVerlaufEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_testerZuerueck As Boolean, ByRef p_testerVor As Boolean, ByRef p_ZurueckArbeitsSchritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte, ByRef p_VorArbeitsSchritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte)
    Public Delegate Sub eventVerlaufEinSchrittVorEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventVerlaufEinSchrittZurueckEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventWarnungAbstandsverletzungEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_aktiv As Boolean)
    ''' <summary>
    ''' Every parameter after e is an output: the copy counts and spacings per axis, whether each
    ''' axis is used, and whether it repeats periodically.
    ''' </summary>
    Public Delegate Sub evt_getValuesForMulticopySelectionEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef anzahlX As Integer, ByRef anzahlY As Integer, ByRef abstandX As Single, ByRef abstandY As Single, ByRef aufXAchse As Boolean, ByRef aufYAchse As Boolean, ByRef periodischXAchse As Boolean, ByRef periodischYAchse As Boolean)
    Public Delegate Sub istGestellsystemAufstaenderungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_istGSysAufstaenderung As Boolean)
    ''' <summary>
    ''' The rack system to be checked is passed in, and the verdict on the cross-to-ridge mounting
    ''' variant returns through the ByRef flag.
    ''' </summary>
    Public Delegate Sub istGestellsystemAufstaenderungQuerZumFirstEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_istGSysAufstaenderungQuerZumFirst As Boolean, ByVal p_Gestellsystem As Galnelio.[Interface].Gestellsystem.IGestellsystem)
    ''' <summary>
    ''' The two input flags describe the module orientation and the construction direction; the
    ''' handler decides whether mounting is possible for that combination.
    ''' </summary>
    Public Delegate Sub istModulMontageMoeglichEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_moeglich As Boolean, ByVal p_ModulmontageHochkant As Boolean, ByVal p_DachkonstruktionSenkrecht As Boolean)
    Public Delegate Sub istStatikBerechnenNotwendigEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_moeglich As Boolean)
    Public Delegate Sub platzierenVonModulenNichtMoeglichEventHandler(ByVal sender As Object)
    Public Delegate Sub relevanteDachkonstruktionEventHandler(ByRef p_DK As Galnelio.Typ.Dachkonstruktion)
    Public Delegate Sub roofAusrichtungAnzeigenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_show As Boolean)
    Public Delegate Sub setzeDachzeichnungMenueStatikEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal valuie As Boolean)
    ''' <summary>
    ''' Zoom-to-fit, zoom-in and zoom-out share the plain sender and EventArgs signature and differ
    ''' only by type name.
    ''' </summary>
    Public Delegate Sub zoomFit_RoofEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub zoomIn_RoofEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub zoomOut_RoofEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

End Class
