<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements Galnelio.Sprache.IControlMultiLanguage

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents RoofFrame As Galnelio.Zeichnung.Controls.Panel

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SetStyle(System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, True)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserRoofComplete))
        Me.RoofFrame = New Galnelio.Zeichnung.Controls.Panel
        Me.RoofElemente1 = New RoofElemente(Me)
        Me.RoofFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'RoofFrame
        '
        Me.RoofFrame.AutoScroll = True
        Me.RoofFrame.DoubleBuffered = True
        Me.RoofFrame.Controls.Add(Me.RoofElemente1)
        Me.RoofFrame.Location = New System.Drawing.Point(50, 0)
        Me.RoofFrame.Name = "RoofElemente1"
        Me.RoofFrame.Size = New System.Drawing.Size(510, 520)
        Me.RoofFrame.TabIndex = 0
        Me.RoofFrame.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        '
        'UserRoofComplete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.RoofFrame)
        Me.Name = "UserRoofComplete"
        Me.Size = New System.Drawing.Size(560, 560)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RoofFrame.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.DoubleBuffered = True

    End Sub

    Public Event eventDachobjektAnzahlChanged As eventDachobjektAnzahlChangedEventHandler
    Public Event eventModulAnzahlChanged As eventModulAnzahlChangedEventHandler
    Public Event eventIShadyAnzahlChanged As eventIShadyAnzahlChangedEventHandler
    Public Event DoppelSchienenSystemBerechnen As DoppelSchienenSystemBerechnenEventHandler
    Public Event EinSchieneSystemBerechnen As EinSchieneSystemBerechnenEventHandler
    Public Event RoofpointPositionChanged As RoofpointPositionChangedEventHandler
    Public Event StoerobjektEigenschaftEditieren As StoerobjektEigenschaftEditierenEventHandler
    Public Event StoerobjektEigenschaftEditierenNeuerDialog As StoerobjektEigenschaftEditierenNeuerDialogEventHandler
    Public Event RoofSelectedChanged As RoofSelectedChangedEventHandler
    Public Event SelectedModulChanged As SelectedModulChangedEventHandler
    Public Event SelectedModulfeldChanged As SelectedModulfeldChangedEventHandler
    Public Event SelectedPVDisturbObjectChanged As SelectedPVDisturbObjectChangedEventHandler
    Public Event SelectedPVDisturbFieldsObjectChanged As SelectedPVDisturbFieldsObjectChangedEventHandler
    Public Event eventFehlerVerschieben As eventFehlerVerschiebenEventHandler
    Public Event WaitingStatusChanged As WaitingStatusChangedEventHandler
    Public Event evt_getValuesForMulticopySelection As evt_getValuesForMulticopySelectionEventHandler
    Public Event eventDeleteDisturbobjectExternByID As eventDeleteDisturbobjectExternByIDEventHandler
    Public Event WartungsgangChanged As WartungsgangChangedEventHandler
    Public Event DatenDachzeichungVorNeuemArbeitsschrittSpeichern As DatenDachzeichungVorNeuemArbeitsschrittSpeichernEventHandler
    Public Event eventVerlaufEinSchrittVor As eventVerlaufEinSchrittVorEventHandler
    Public Event eventVerlaufEinSchrittZurueck As eventVerlaufEinSchrittZurueckEventHandler
    Public Event eventTesteSichbarkeitVerlauf As eventTesteSichbarkeitVerlaufEventHandler
    Public Event ModulRasterChanged As ModulRasterChangedEventHandler
    Public Event eventRoofElementDachModusChanged As eventRoofElementDachModusChangedEventHandler
    Public Event eventRoofElementStatikMussNeuBerechnetWerden As eventRoofElementStatikMussNeuBerechnetWerdenEventHandler
    Public Event roofAusrichtungAnzeigen As roofAusrichtungAnzeigenEventHandler
    Public Event addModuleVoll As addModuleVollEventHandler
    Public Event addModuleNichtVoll As addModuleNichtVollEventHandler
    Public Event MakeScreenshot As MakeScreenshotEventHandler
    Public Event eventSetzeStatikFuerFlachdach As eventSetzeStatikFuerFlachdachEventHandler
    Public Event eventStatikWurdeManuellGeandert As eventStatikWurdeManuellGeandertEventHandler
    Public Event AllShadowsDeleted As AllShadowsDeletedEventHandler
    Public Event eventModulGroesseAbhaenigVomGestellsystemBerechnen As eventModulGroesseAbhaenigVomGestellsystemBerechnenEventHandler
    Public Event eventGestellsystemBerechnen As eventGestellsystemBerechnenEventHandler
    Public Event eventGestellsystemSchienenVerlaengern As eventGestellsystemSchienenVerlaengernEventHandler
    Public Event eventGestellsystemSchienenVerlaengernTechnischMoeglich As eventGestellsystemSchienenVerlaengernTechnischMoeglichEventHandler
    Public Event istModulMontageMoeglich As istModulMontageMoeglichEventHandler
    Public Event istStatikBerechnenNotwendig As istStatikBerechnenNotwendigEventHandler
    Public Event AbstandZwischenDenPVModulenBerechnen As AbstandZwischenDenPVModulenBerechnenEventHandler
    Public Event istGestellsystemAufstaenderung As istGestellsystemAufstaenderungEventHandler
    Public Event zoomFit_Roof As zoomFit_RoofEventHandler
    Public Event zoomIn_Roof As zoomIn_RoofEventHandler
    Public Event zoomOut_Roof As zoomOut_RoofEventHandler
    Public Event eventDachmodusChanged As eventDachmodusChangedEventHandler
    Public Event setzeDachzeichnungMenueStatik As setzeDachzeichnungMenueStatikEventHandler
    Public Event SchienenZwangsweiseVerlaengern As SchienenZwangsweiseVerlaengernEventHandler
    Public Event istGestellsystemAufstaenderungQuerZumFirst As istGestellsystemAufstaenderungQuerZumFirstEventHandler
    Public Event FirstUndSuedenAnzeigen As FirstUndSuedenAnzeigenEventHandler
    Public Event platzierenVonModulenNichtMoeglich As platzierenVonModulenNichtMoeglichEventHandler
    Public Event ModulEigenschaftAnzeigen As ModulEigenschaftAnzeigenEventHandler
    Public Event ModulEigenschaftMoeglich As ModulEigenschaftMoeglichEventHandler
    Public Event VerschiebenMoeglich As VerschiebenMoeglichEventHandler
    Public Event DachkonstruktionAusblenden As DachkonstruktionAusblendenEventHandler
    Public Event relevanteDachkonstruktion As relevanteDachkonstruktionEventHandler
    Public Event HintergrundModulfeld As HintergrundModulfeldEventHandler
    Public Event BallastierungAendern As BallastierungAendernEventHandler
    Public Event OffsetVerblechung As OffsetVerblechungEventHandler
    Public Event DachflaechveraendertSich As DachflaechveraendertSichEventHandler
    Public Event eventSelectedStoerobjectChanged As eventSelectedStoerobjectChangedEventHandler
    Public Event eventWarnungAbstandsverletzung As eventWarnungAbstandsverletzungEventHandler
    Public Event eventSpannWeitenPruefen As eventSpannWeitenPruefenEventHandler
    Public Event ModulfeldNachkorrigieren As ModulfeldNachkorrigierenEventHandler

    Private m_ColorBackgroundRuler As System.Drawing.Color
    Private m_ColorRoof As System.Drawing.Color
    Private m_TexturRoof As System.Drawing.Image
    Private m_ColorBorder As System.Drawing.Color
    Private m_ColorOutOfRoof As System.Drawing.Color
    Private m_ColorZoneF As System.Drawing.Color
    Private m_ColorZoneG As System.Drawing.Color
    Private m_ColorPVModuleMonokristalline As System.Drawing.Color = System.Drawing.Color.DarkBlue
    Private m_ColorPVModulePolykristalline As System.Drawing.Color = System.Drawing.Color.Blue
    Private m_ColorPVModuleCIS As System.Drawing.Color = System.Drawing.Color.Black
    Private m_ColorRafterSelected As System.Drawing.Color
    Private m_ColorModulTraegerSelektiert As System.Drawing.Color
    Private m_ColorModulTraegerNichtSelektiert As System.Drawing.Color
    Private m_ColorRafterUnSelected As System.Drawing.Color
    Private m_ColorRafterPointUnSelected As System.Drawing.Color
    Private m_ColorRafterPointSelected As System.Drawing.Color
    Private m_ColorRafterPointInvisible As System.Drawing.Color
    Private m_ColorRoofbeamSelected As System.Drawing.Color
    Private m_ColorRoofbeamUnSelected As System.Drawing.Color
    Private m_ColorGrundschieneSelektiert As System.Drawing.Color
    Private m_ColorGrundschieneNichtSelektiert As System.Drawing.Color
    Private m_ColorRoofPointUnSelected As System.Drawing.Color = System.Drawing.Color.Black
    Private m_ColorRoofPointSelected As System.Drawing.Color = System.Drawing.Color.Red
    Private m_listOfErrorTextKeys As System.Collections.Generic.List(Of String)
    Private m_datenZeichnung As New Galnelio.Dachzeichnung.Data.Dachzeichnung
    Private m_Graphics As System.Drawing.Graphics
    Private m_ModusKabelZeichnen As enumModusKabelZeichnen
    Private m_VerwerfeModuleUndStoerobjekteBeimNeuZeichnen As Boolean
    Private m_DachMussNeugezeichnetWerden As Boolean
    Private m_minimaled As Boolean
    Public NeuEingelesen As Boolean
    Public ShowEinteilung As Boolean
    Public ResizeStart As Boolean
    Private m_ByInit As Boolean
    Public Roofsized As Boolean
    Private m_GeneratorMontage As Galnelio.Dachzeichnung.Typ.GeneratorMontage
    Private m_SizeInCM As System.Drawing.Size
    Private m_SizeRealInCM As System.Drawing.Size
    Private m_ScaleFactor As Single
    Private m_ModulSizeHochkantDarstellung_mm As System.Drawing.Size
    Private m_ModulSizeQuerDarstellung_mm As System.Drawing.Size
    Private m_ShiftStep_cm As Single
    Public m_WithRaster As Boolean
    Private m_ZiegelRaster As Boolean
    Private m_Offset As System.Drawing.Point
    Private m_ID As Integer
    Private m_UnverschalteteModulanzahl As Integer
    Private m_Dachname As String
    Private m_AllowX_YPfeil As Boolean
    Private m_AllowDachManuellVerarbeiten As Boolean
    Private m_AllowDachVerformung As Boolean
    Private m_AllowSetGestellsystem As Boolean
    Private m_AllowNavigatToGSysAnsicht As Boolean
    Private m_AllowNavigatToSeitenAnsicht As Boolean
    Private m_AllowZiegelRaster As Boolean
    Private m_LinealBreiteAufDerLinkenSeite_pixel As Integer
    Private m_LinealHoeheAufDerUnterenSeite_pixel As Integer
    Private m_zeigeDacheckPunkte As Boolean
    Private m_zeigeLineal As Boolean
    Private m_zeigeZonenFundG As Boolean
    Private m_zeigeDachkonstruktion As Boolean
    Private m_farbeinstellung As Farbeinstellungen

    Public Event eventStarteAutomatikVertikaleVerschaltung As eventStarteAutomatikVertikaleVerschaltungEventHandler
    Public Event eventStarteAutomatikHotizontaleVerschaltung As eventStarteAutomatikHotizontaleVerschaltungEventHandler

End Class
