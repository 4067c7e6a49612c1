' Declares the delegate signatures nested in this Panel-derived partial class, one per
' notification or question that code can raise through them. Many follow the WinForms shape of a
' sender plus EventArgs, with extra values appended after it. Several carry ByRef parameters, so a
' handler writes its answer straight into the caller's variable and the callback works as a query
' to the host, such as whether an action is allowed, which colour or spacing to use, or which undo
' step is next. Every handler in a multicast invocation gets the same ByRef variable, so the last
' one to assign it decides what the caller sees afterwards.
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

#Region "Delegaten"

    ''' <summary>
    ''' The orientation flag and the manual distance are inputs, and the Size is passed by reference
    ''' so the handler sets the module spacing in place; if no handler assigns it, the caller keeps
    ''' the value it held before the call.
    ''' </summary>
    Public Delegate Sub AbstandZwischenDenPVModulenBerechnenEventHandler(ByVal p_sender As Object, ByVal p_IstHochkant As Boolean, ByRef r_AbstandZwischenDenModulen As System.Drawing.Size, ByVal p_ManuellerAbstand As Single)
    Public Delegate Sub AddModuleNichtVollEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub AddModuleVollEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub AllShadowsDeletedEventHandler(ByVal p_sender As Object)
    Public Delegate Sub BallastierungAendernEventHandler(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_erhohen As Boolean)
    Public Delegate Sub DachflaechveraendertSichEventHandler()
    ''' <summary>
    ''' The roof mode goes in by value and the ByRef flag comes back, so the caller should set
    ''' r_moeglich to its default before invoking and read it afterwards.
    ''' </summary>
    Public Delegate Sub DachkonstruktionAusblendenEventHandler(ByRef r_moeglich As Boolean, ByVal p_DachModus As enumDachModus)
    Public Delegate Sub DatenDachzeichungVorNeuemArbeitsschrittSpeichernEventHandler(ByVal p_sender As Object, ByVal p_Arbeitsschritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte, ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
    ''' <summary>
    ''' r_anzeigen is filled by the handler; with no handler attached it stays at whatever the
    ''' raiser initialised it to.
    ''' </summary>
    Public Delegate Sub FirstUndSuedenAnzeigenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_anzeigen As Boolean)
    ''' <summary>
    ''' The colour is ByRef even though it carries the p_ prefix used for plain inputs elsewhere, so
    ''' a handler can replace it and the caller receives the new colour.
    ''' </summary>
    Public Delegate Sub HintergrundModulfeldEventHandler(ByRef p_Farbe As System.Drawing.Color)
    Public Delegate Sub MakeScreenshotEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub ModulEigenschaftAnzeigenEventHandler(ByVal p_pvm As Galnelio.[Interface].Zeichnung.IPVModul)

    Public Delegate Sub ModulEigenschaftMoeglichEventHandler(ByRef r_moeglich As Boolean)
    Public Delegate Sub ModulRasterChangedEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_ModulRasterAktiv As Boolean)
    ''' <summary>
    ''' Because the list itself is ByRef, a handler may swap in a different List instance rather
    ''' than only editing the items, and the caller's variable then points at that new list.
    ''' </summary>
    Public Delegate Sub ModulfeldNachkorrigierenEventHandler(ByRef r_ListeModulfelder As List(Of Galnelio.Dachzeichnung.Controls.ModulField), ByVal p_korrigieren As Boolean)
    ''' <summary>
    ''' All four side offsets are ByRef, so a single call returns left, right, top and bottom values
    ''' together.
    ''' </summary>
    Public Delegate Sub OffsetVerblechungEventHandler(ByRef p_links_mm As Double, ByRef p_rechts_mm As Double, ByRef p_Oben_mm As Double, ByRef p_unten_mm As Double)
    ''' <summary>
    ''' Passing the control ByRef lets a handler reassign the raiser's reference, not just read from
    ''' the instance.
    ''' </summary>
    Public Delegate Sub RoofSelectedChangedEventHandler(ByRef roofElemente As RoofElemente)
    ''' <summary>
    ''' Unlike its neighbours this delegate is Private, so only code inside RoofElemente can name
    ''' the type.
    ''' </summary>
    Private Delegate Sub RoofpointDeletedEventHandler(ByRef sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub RoofpointPositionChangedEventHandler(ByVal roofID As Integer, ByVal position As System.Drawing.PointF, ByVal neu As Boolean)

    ''' <summary>
    ''' The trailing ByRef Boolean is the handler's answer, placed after the usual sender and
    ''' EventArgs pair.
    ''' </summary>
    Public Delegate Sub SchienenZwangsweiseVerlaengernEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_SchienenZwangsweiseVerlaengern As Boolean)

    Public Delegate Sub SelectedDachobjektChangedEventHandler(ByRef p_Dachobjekt As Galnelio.Dachzeichnung.Controls.Dachobjekt)
    Public Delegate Sub SelectedModulChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, ByVal e As System.EventArgs, ByVal p_AnzahlSelectedPVModule As Integer)
    Public Delegate Sub SelectedModulfeldChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul)
    Public Delegate Sub StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichernEventHandler(ByVal p_sender As Object, ByVal p_Arbeitsschritt As enumArbeitsSchrittStrangverschaltung, ByVal p_listeKabel As List(Of Galnelio.Dachzeichnung.Controls.Kabel), ByVal p_listeAnschlussDosePVModul As List(Of Galnelio.Dachzeichnung.Controls.AnschlussDosePVModul), ByVal p_tempKabel As Galnelio.Dachzeichnung.Controls.Kabel)
    Public Delegate Sub StrangVerschaltungVorModultauschSpeichernEventHandler(ByVal p_sender As Object, ByVal p_Arbeitsschritt As enumArbeitsSchrittStrangverschaltung, ByVal p_IDSelectiertesModul As Integer, ByVal p_IDzuTauschendesModul As Integer)
    Public Delegate Sub StuetzenSchienenSystemBerechnenEventHandler(ByRef modulfeld As Galnelio.Dachzeichnung.Controls.ModulField)
    ''' <summary>
    ''' Both the selected modules and the full module list are passed so the handler can check the
    ''' move against every module, then report back through r_moeglich.
    ''' </summary>
    Public Delegate Sub VerschiebenMoeglichEventHandler(ByVal p_selectierte As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_alle As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByRef r_moeglich As Boolean)
    Public Delegate Sub WaitingStatusChangedEventHandler(ByVal waiting As Boolean)
    Public Delegate Sub ZoomFitEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ZoomInEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ZoomOutEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventDachmodusChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_dachmodus As enumDachModus)
    Public Delegate Sub eventDachobjektAnzahlChangedEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_AnzahlDachobjekte As Integer)
    Public Delegate Sub eventDeleteDisturbobjectByIDEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal id As Integer)
    Public Delegate Sub eventGestellsystemBerechnenEventHandler(ByVal p_sender As Object)
    Public Delegate Sub eventGestellsystemSchienenVerlaengernEventHandler(ByVal p_sender As Object, ByVal p_Richtung As Galnelio.Typ.Richtung, ByVal p_ModulUnterMaus As Galnelio.Dachzeichnung.Controls.PVModul)
    ''' <summary>
    ''' The portrait-mounting flag goes in and r_Moeglich comes back, letting the rail-extension
    ''' check depend on module orientation.
    ''' </summary>
    Public Delegate Sub eventGestellsystemSchienenVerlaengernTechnischMoeglichEventHandler(ByVal p_sender As Object, ByVal p_ModulHochkant As Boolean, ByRef r_Moeglich As Boolean)
    Public Delegate Sub eventModulAnzahlChangedEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_AnzahlModule As Integer, ByVal p_neuBerechnen As Boolean)
    Public Delegate Sub eventRoofElementDachModusChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_dachmodus As enumDachModus)
    Public Delegate Sub eventRoofElementZwischenAblageVollEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_pvdisturbObject As Boolean, ByVal p_pvModul As Boolean)
    Public Delegate Sub eventSelectedStoerobjectChangedEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_ID As Integer, ByVal p_selected As Boolean)
    Public Delegate Sub eventSpannWeitenPruefenEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventStarteAutomatikHotizontaleVerschaltungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventStarteAutomatikVertikaleVerschaltungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventStatikWurdeManuellGeandertEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Four values return through one call: two Booleans for whether back and forward are
    ''' available, and the work step each of them would restore.
    ''' </summary>
    Public Delegate Sub eventTesteSichbarkeitVerlaufEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_testerZuerueck As Boolean, ByRef p_testerVor As Boolean, ByRef p_ZurueckArbeitsSchritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte, ByRef p_VorArbeitsSchritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte)
    Public Delegate Sub eventVerlaufEinSchrittVorEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventVerlaufEinSchrittZurueckEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub eventWarnungAbstandsverletzungEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_aktiv As Boolean)
    ''' <summary>
    ''' All eight trailing parameters are ByRef outputs, namely counts and spacings on both axes
    ''' plus per-axis and periodic flags, so one handler supplies the whole multi-copy setup at
    ''' once.
    ''' </summary>
    Public Delegate Sub evt_getValuesForMulticopySelectionEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef anzahlx As Integer, ByRef anzahlY As Integer, ByRef abstandX As Single, ByRef abstandY As Single, ByRef aufXAchse As Boolean, ByRef aufYAchse As Boolean, ByRef periodischXAchse As Boolean, ByRef periodischYAchse As Boolean)
    Public Delegate Sub istGestellsystemAufstaenderungEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_istGSysAufstaenderung As Boolean)
    ''' <summary>
    ''' Besides the ByRef answer, the handler receives the frame system to judge, so the result can
    ''' differ from system to system.
    ''' </summary>
    Public Delegate Sub istGestellsystemAufstaenderungQuerZumFirstEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_istGSysAufstaenderungQuerZumFirst As Boolean, ByVal p_Gestellsystem As Galnelio.[Interface].Gestellsystem.IGestellsystem)
    ''' <summary>
    ''' Two orientation inputs, module mounting portrait and roof structure vertical, follow the
    ''' ByRef result they decide.
    ''' </summary>
    Public Delegate Sub istModulMontageMoeglichEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_moeglich As Boolean, ByVal p_ModulmontageHochkant As Boolean, ByVal p_DachkonstruktionSenkrecht As Boolean)
    Public Delegate Sub istStatikBerechnenNotwendigEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_moeglich As Boolean)
    Public Delegate Sub platzierenVonModulenNichtMoeglichEventHandler(ByVal sender As Object)
    Public Delegate Sub relevanteDachkonstruktionEventHandler(ByRef p_DK As Galnelio.Typ.Dachkonstruktion)
    Public Delegate Sub setStatikBerechnenMoeglichAktivEventHandler(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal value As Boolean)
    ''' <summary>
    ''' Takes no parameters at all, so a handler learns nothing about the sender or the modules
    ''' involved.
    ''' </summary>
    Public Delegate Sub verschiebenNichtMoeglichEventHandler()

#End Region 'Delegaten

End Class
