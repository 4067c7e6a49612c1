' Designer half of a user control that shows a roof drawing. It holds a docked drawing control,
' Roof1, configured as a gable rafter roof with 25° pitch, azimuth 180 and a fixed colour set, and
' a hidden tool strip with one image button. Dispose releases designer components before the base
' control tears down its children. The class also declares state fields and the events it exposes
' to its host.
Imports Galnelio.helper
Imports Galnelio.Typ


Namespace GUI.PVGenerator
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing check skips managed cleanup on the finalizer path, and the null check
        ' matters because InitializeComponent never assigns components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call comes after the container cleanup and must not be skipped, since it
        ' disposes the child controls Roof1 and ToolStrip1.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Dachart1 As Galnelio.Typ.Dachart = New Galnelio.Typ.Dachart()
        Dim Dacheindeckung1 As Galnelio.Typ.Dacheindeckung = New Galnelio.Typ.Dacheindeckung()
        Dim Dachkonstruktion1 As Galnelio.Typ.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion()
        Dim GeneratorMontage1 As Galnelio.Dachzeichnung.Typ.GeneratorMontage = New Galnelio.Dachzeichnung.Typ.GeneratorMontage()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserDachZeichnung))
        Me.Roof1 = New Galnelio.Dachzeichnung.UserRoofComplete
        Me.ToolStrip1 = New Galnelio.Controls.ToolStrip
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Roof1
        '
        Me.Roof1.AllowNavigatToGSysAnsicht = True
        Me.Roof1.AllowDachManuellVerarbeiten = True
        Me.Roof1.AutoScroll = True
        Me.Roof1.AutoZoom = True
        Me.Roof1.Azimut = 180
        Me.Roof1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.Roof1.ColorAuswahl = System.Drawing.Color.FromArgb(255, 98, 0)
        Me.Roof1.ColorDach = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.Roof1.ColorFehler = System.Drawing.Color.FromArgb(227, 0, 0)
        Me.Roof1.ColorFehlerModul = System.Drawing.Color.FromArgb(227, 0, 0)
        Me.Roof1.ColorFehlerStoerObjekt = System.Drawing.Color.FromArgb(227, 0, 0)
        Me.Roof1.ColorMarkierung = System.Drawing.Color.FromArgb(255, 120, 2)
        Me.Roof1.ColorModulNichtOK = System.Drawing.Color.FromArgb(227, 0, 0)
        Me.Roof1.ColorRafterSelected = System.Drawing.Color.FromArgb(162, 162, 202)
        Me.Roof1.ColorRafterUnSelected = System.Drawing.Color.FromArgb(59, 67, 86)
        Me.Roof1.ColorRoofbeamSelected = System.Drawing.Color.FromArgb(162, 162, 202)
        Me.Roof1.ColorRoofbeamUnSelected = System.Drawing.Color.FromArgb(59, 67, 86)
        Me.Roof1.ColorUeberlappung = System.Drawing.Color.FromArgb(227, 0, 0)
        Me.Roof1.Dachart = Galnelio.Typ.Dachart.SATTELDACH
        Me.Roof1.Dacheindeckung = Nothing
        Me.Roof1.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        Me.Roof1.DachmasseAnzeigen = False
        Me.Roof1.DachName = "Dach"
        Me.Roof1.Dachneigung = 25
        Me.Roof1.Dock = System.Windows.Forms.DockStyle.Fill
        GeneratorMontage1 = Galnelio.Dachzeichnung.Typ.GeneratorMontage.DACHPARALLEL ' Bezeichnung "Montage": GeneratorMontage is an enum here, its value's name is its description
        Me.Roof1.GeneratorMontage = GeneratorMontage1
        Me.Roof1.GridAbstand = 5000
        Me.Roof1._LetzteModulAusrichtung = 0
        Me.Roof1.Location = New System.Drawing.Point(0, 0)
        Me.Roof1.Margin = New System.Windows.Forms.Padding(0)
        Me.Roof1.Name = "Roof1"
        Me.Roof1.UserOrigin = New System.Drawing.Point(0, 0)
        Me.Roof1.Size = New System.Drawing.Size(450, 627)
        Me.Roof1.AutoScrollMinSize = New System.Drawing.Size(0, 0) ' the roof scrolls in its frame (RoofFrame), beside the ruler
        Me.Roof1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Roof1.TabIndex = 0
        Me.Roof1.Text = ""
        Me.Roof1.TrapezblechRichtungID = 0
        Me.Roof1.TrapezblechRichtungImUhrzeigersinn = False
        Me.Roof1.VisibleButtons = Nothing
        Me.Roof1.WartungsgangAnzeigen = False
        Me.Roof1.WatermarkAnzeigen = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ToolStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(35, 35)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(450, 38)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = ""
        Me.ToolStrip1.Visible = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(35, 35)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'UserDachZeichnung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.AutoScrollMargin = New System.Drawing.Size(0, 20)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Roof1)
        Me.Name = "UserDachZeichnung"
        Me.Size = New System.Drawing.Size(450, 627)
        Me.Text = ""
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "Member"
    ''' <summary>
    ''' Booleans start False and Integers start 0 until code sets them.
    ''' </summary>
    Public ueberspringen As Boolean
    Private inWork As Boolean
    Public MinWidth As Integer
    Public MinHeight As Integer
    ''' <summary>
    ''' Reference fields start as Nothing, so these history lists must be created before anything is
    ''' added.
    ''' </summary>
    Private m_listDatenDachzeichnungZurueck As List(Of Galnelio.Dachzeichnung.Data.Verlauf)
    Private m_listDatenDachzeichnungVor As List(Of Galnelio.Dachzeichnung.Data.Verlauf)
    Private m_StatikModulfelder As List(Of IModulFeld)
    Private m_MaxAbstandZwischenBFP_mm As Decimal
#End Region
#Region "Events"


    ''' <summary>
    ''' Each event has its own declared delegate type, which fixes the handler signature that
    ''' subscribers must match.
    ''' </summary>
    Public Event eventGeneratorDatenSchreiben As eventGeneratorDatenSchreibenEventHandler
    Public Event eventGeneratorDatenHolen As eventGeneratorDatenHolenEventHandler
    Public Event eventUserDachzeichnungVerlaufHatSichGeaendert As eventUserDachzeichnungVerlaufHatSichGeaendertEventHandler
    Public Event RoofpointPositionChanged As RoofpointPositionChangedEventHandler
    Public Event SelectedModulChanged As SelectedModulChangedEventHandler
    Public Event eventSelectedPVDisturbObjectChanged As eventSelectedPVDisturbObjectChangedEventHandler
    Public Event eventIShadyAnzahlChanged As eventIShadyAnzahlChangedEventHandler
    Public Event eventDachobjektAnzahlChanged As eventDachobjektAnzahlChangedEventHandler
    Public Event eventModulAnzahlChanged As eventModulAnzahlChangedEventHandler
    Public Event RoofSelectedChanged As RoofSelectedChangedEventHandler

    Public Event verschiebenNichtMoeglich As verschiebenNichtMoeglichEventHandler

    Public Event zeigeStoerObjektEigenschaftenAn As zeigeStoerObjektEigenschaftenAnEventHandler

    Public Event OeffneModulAuswahl_UserDach As OeffneModulAuswahl_UserDachEventHandler
    Public Event SchliesseModulAuswahl_UserDach As SchliesseModulAuswahl_UserDachEventHandler
    Public Event OeffneStoerobjekte_UserDach As OeffneStoerobjekte_UserDachEventHandler
    Public Event OeffnePlatzierung_UserDach As OeffnePlatzierung_UserDachEventHandler
    Public Event ShowHideSubNavUserRoofPointPosition_UserDach As ShowHideSubNavUserRoofPointPosition_UserDachEventHandler
    Public Event eventDachdatenSpeichern As eventDachdatenSpeichernEventHandler
    Public Event AbstandZwischenDenPVModulenBerechnen As AbstandZwischenDenPVModulenBerechnenEventHandler
    Public Event addModuleVoll As addModuleVollEventHandler
    Public Event addModuleNichtVoll As addModuleNichtVollEventHandler
    Public Event WartungsgangChanged As WartungsgangChangedEventHandler


#End Region

End Class
End Namespace
