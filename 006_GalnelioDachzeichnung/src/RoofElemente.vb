' Declares the fields, events and helpers of the WinForms Panel RoofElemente. It declares four
' events, the Galnelio context menu items, one mouse-over field per element type, lists of drawing
' controls, and the geometry, scale and mode state the class's methods work on. The code that runs
' here is a language hook, a TextKey property that stores nothing, and three shared helpers that
' read held keys from Control.ModifierKeys and Control.MouseButtons. These helpers differ:
' GetAsyncKeyState tests a single flag and ignores other held modifiers, while
' istStrgTasteGedrueckt and istAltTasteGedrueckt need their key to be the only modifier held.
#Region "Imports"

Imports Galnelio
Imports Galnelio.Helper.My.Forms
Imports Galnelio.Verschattung
Imports Galnelio.Helper
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports System.Runtime.InteropServices
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

#End Region

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "delegate"
    ''' <summary>
    ''' Each event uses a named delegate type. RaiseEvent on an event with no attached handler does
    ''' nothing, so a raise never fails for lack of listeners.
    ''' </summary>
    Public Event eventDachobjektAnzahlChanged As eventDachobjektAnzahlChangedEventHandler
    Public Event eventModulAnzahlChanged As eventModulAnzahlChangedEventHandler
    Public Event RoofpointPositionChanged As RoofpointPositionChangedEventHandler
    Public Event SelectedModulChanged As SelectedModulChangedEventHandler
#End Region

#Region "Contextmenu - Items"
    Private modulItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private addModulItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private modulRasterItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private addModulRasterItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private addModulQuerformatItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private Moduleigenschaften As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private sepModuleigenschaften As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlDeleteAllSelectedModuleItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private deleteAllModuleItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlDeselectModuleItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private selectAllModuleItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private propertyModuleItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlDeselectStoerobjectItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlDeleteAllSelectedStoerobjectItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlCopy As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlCut As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private auswahlMultiCopy As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private schienenVonModulfeldZumNaechstenSparrenVerlaengernItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private schienenVonModulfeldZumLastenSparrenVerlaengernItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private schienenVonModulfeldZumNaechstenPfettenVerlaengernItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private schienenVonModulfeldZumLastenPfettenVerlaengernItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private SchienenVerlaengerungSep As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private addDachkonstruktion As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ausrichtungAnzeigen As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ausrichtungAusblenden As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private showCoordinateItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private HideCoordinateItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private moveCoordinateItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private showRasterItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private hideRasterItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private showZiegelRasterItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private hideZiegelRasterItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private rasterAktivierenRoofElementItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private rasterDeaktivierenRoofElementItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private cmZoom As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private cmZoomFit As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private cmZoomIn As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private cmZoomOut As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private cmZoomSep As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private showEinteilungItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private hideEinteilungItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ansichtItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ebenenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ansichtModulansichtItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ansichtGesetellsystemItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ansichtSeitenansichtItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ansichtStrangverschaltungItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ansichtVerkabelungItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    ''' <summary>
    ''' Unlike the neighbouring items these two are plain System.Windows.Forms.MenuItem, so
    ''' members of Galnelio.Zeichnung.Controls.Menue.MenuItem are not available on them, and a
    ''' variable of that type cannot hold them.
    ''' </summary>
    Private verlaufVorItem As System.Windows.Forms.MenuItem
    Private verlaufZurueckItem As System.Windows.Forms.MenuItem
    Private verlaufSep As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private bearbeitenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private bearbeitenSep As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private statikItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private pasteStoerobjektItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private pastePVModulItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private pasteSep As Galnelio.Zeichnung.Controls.Menue.MenuItem

    ''' <summary>
    ''' A ContextMenu separate from menuItemsPictureBox. The fields after it, through BallastSep,
    ''' use the same Galnelio menu item type as those before it.
    ''' </summary>
    Private m_StrangverschaltungContextMenu As ContextMenu
    Private strangverschaltungVertikaleVerschaltungItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private strangverschaltungHorizontaleVerschaltungItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private KabelSortierungItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private KabelSortierungItemLeftItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private KabelSortierungItemTopItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private KabelEinesStrangsLoeschenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private KabelWegpunktItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ManuellesKabelAbschliessenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private ManuellesKabelAbbrechenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungAnschlussDosenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungAnschlussDosenSelectierenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungAnschlussDosenDeselectierenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungAnschlussDosenKabelAnfangSetzenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungAnschlussDosenKabelEndeSetzenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungAnschlussDosenVerbindenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungKabelItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungKabelSelectierenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungKabelDeselectierenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private StrangverschaltungKabelLoeschenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private BallastItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private BallastErhoehenItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private BallastVerringernItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private BallastSep As Galnelio.Zeichnung.Controls.Menue.MenuItem

#End Region

    Private m_AnzahlDachkonstruktion As Integer
    'strgVerschaltungsModus
    Public Const c_sepModultauschStrangverschaltung As String = "@"


    Private roofReset As Boolean

    'mouse over
    Private m_DachkonstruktionUnterMaus As Controls.Dachkonstruktion
    ''' <summary>
    ''' One typed field per kind of element rather than one shared object field. Each holds only its
    ''' own type, and several can be non-Nothing at the same moment.
    ''' </summary>
    Private m_DachobjektUnterMaus As Controls.Dachobjekt
    Private m_ModulUnterMaus As Controls.PVModul
    Private m_DachhakenUnterMaus As Controls.RafterPoint
    Private m_DachpunktUnterMaus As Controls.Roofpoint
    Private m_SchienenUnterMaus As Controls.Rail
    Private m_SparrenUnterMaus As Controls.Rafter
    Private m_PfettenUnterMaus As Controls.Roofbeam
    Private m_AnschlussDoseUnterMaus As Controls.AnschlussDosePVModul
    Private m_KabelUnterMaus As Controls.Kabel

    Private m_showWarnings As Boolean
    ''' <summary>
    ''' Held as Decimal, unlike the Single centimetre values below, so its arithmetic is exact in
    ''' base ten.
    ''' </summary>
    Private m_symetrischerAbstandStuetzenFuerAufstaenderungZaltanex_cm As Decimal

    ''' <summary>
    ''' Graphics, Region, Pen and Image all implement IDisposable and hold GDI+ resources, so
    ''' replacing one of these fields does not by itself free the old object.
    ''' </summary>
    Private m_Graphics As Graphics

    Private m_ListeStoerObjekte As List(Of Controls.Dachobjekt)

    ''' <summary>
    ''' The list is typed by the interface, so it can hold any class that implements
    ''' IGeneratorEinheit side by side.
    ''' </summary>
    Private m_PvGeneratorEinheiten As List(Of Dachzeichnung.Controls.IGeneratorEinheit)

    Private m_ListePVModule As List(Of Controls.PVModul)
    Private m_ModulFelderOld As List(Of Controls.ModulField)
    ''' <summary>
    ''' Each inner list holds Integer values, and the Old twin has the same shape. Replacing one
    ''' list does not change the other.
    ''' </summary>
    Private m_ListeVonZusammenhaengendeModulfelderOld As List(Of List(Of Integer))
    Private m_ListeVonZusammenhaengendeModulfelder As List(Of List(Of Integer))

    Private m_RoofpointsControls As List(Of Controls.Roofpoint)
    Private m_ListeDachkonstruktion As List(Of Controls.Dachkonstruktion)
    Private m_listeQuerlattung As List(Of Controls.Dachkonstruktion)
    Private m_ListeVerblechungen As List(Of Controls.Verblechung)
    Private m_ListeBuegel As List(Of Controls.Buegel)
    Private m_Rafterpoints As List(Of Controls.RafterPoint)
    Private m_ListeSchienen As List(Of Controls.Rail)
    Private m_listeAnschlussDosenPVModul As List(Of Controls.AnschlussDosePVModul)
    Private m_listeKabel As List(Of Controls.Kabel)

    Private m_auslegungsRichtungStrangverschaltung As Richtung
    Public strangVerschaltungSonderMakierungMehrerePVModule As Boolean
    Private m_tempKabel As Controls.Kabel
    Private listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung As List(Of Controls.PVModul)
    Private listeWRundStrangNummerGetauschteModuleStrangverschaltung As List(Of String)
    ''' <summary>
    ''' SortedDictionary with the default string comparer orders keys by text, not by number. A key
    ''' "10" comes before "2" when enumerating.
    ''' </summary>
    Private m_sortDicVerteilungStrangverschaltung As SortedDictionary(Of String, List(Of Controls.PVModul))

    Private m_RandRegion As Region
    Private m_zoomCounts As Integer

    Private m_zwischenablageDachobjekt As Controls.Dachobjekt
    Private m_listSelektiertePVModuleDieKopiertWerdenSollen As List(Of Controls.PVModul)
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to the tooltip's events. Assigning a new ToolTip to the
    ''' field moves those handlers to the new instance. Friend makes it reachable from the whole
    ''' assembly.
    ''' </summary>
    Friend WithEvents ToolTipRoofElement As ToolTip


    Private m_DachModus As enumDachModus
    Private m_SeitenansichtWarAktiv As Boolean


    Private menuItemsPictureBox As ContextMenu
    Public parentRoof As UserRoofComplete
    Private m_ParentAdded As Boolean

    Private selectedRoofpointMoving As Boolean
    Private m_MousePosition As Point
    Private m_MarkStartpoint As Point
    Private m_Marking As Boolean

    ''' <summary>
    ''' A public field, so code outside the class can replace or reconfigure the pen directly.
    ''' </summary>
    Public m_penMarkierung As Pen

    Private m_MarkRectAngleF As RectangleF
    Private m_SelectedRoofpointPosition As PointF
    Private m_copiedStoerobjektId As Integer
    Public ShowMassstab As Boolean
    Private m_MousePositionOnRoof As Point

    Private m_VerschiebensModus As enumVerschiebungsModus
    Private m_ModulRasterBasisModul As Controls.PVModul
    Private m_ModulRasterAktiv As Boolean
    Private m_modulPositionierungsRasterAktiv As Boolean
    Private m_SnapInModulfeldRaster As Boolean

    ''' <summary>
    ''' These spacing values are Single and default to 0 until assigned. A zero spacing or grid size
    ''' must be allowed for by any code that divides by it.
    ''' </summary>
    Private m_WartungsgangAbstand_cm As Single
    Private m_MaximalProfillaengeQuer_cm As Single
    Private m_WellenRaster_cm As Single
    Private m_SchieneAbstandOben As Single
    Private m_SchieneAbstandUnten As Single
    ''' <summary>
    ''' Neighbouring tolerances use different units: this one is in centimetres and the next in
    ''' millimetres. Comparing them needs a factor of ten, so 1.5 cm corresponds to 15 mm.
    ''' </summary>
    Private m_GrundSchieneAbstandToleranz_cm As Single
    Private m_QuerSchieneAbstandToleranz_mm As Single

    Private m_RoofpointSize_cm As Single


    Private m_RoofRegion As Region     'für die Shapes mit Circus
    Private m_RoofRegionValid As Region    'für die Shapes ohne Circus
    Private m_RoofRegionFree As Region   'Roof minus ungültige Bereiche und Dachüberstände
    Private m_RoofUnselectedRegionFree As Region 'ungültiger Bereich inkl. Überständen
    Private m_Points As PointF()
    ''' <summary>
    ''' The roof bounds are Single millimetres, while the width and height below are whole
    ''' centimetres. A span of 1234 mm is 123.4 cm and fits an Integer field only as a whole number.
    ''' </summary>
    Private m_RoofLeft_mm As Single
    Private m_RoofRight_mm As Single
    Private m_RoofTop_mm As Single
    Private m_RoofBottom_mm As Single
    Private m_RoofWidth_cm As Integer
    Private m_RoofHeight_cm As Integer
    ''' <summary>
    ''' The only field here with an explicit initial value. It starts at 1.0F, so multiplying by it
    ''' leaves sizes unchanged until it is set. Every other numeric field starts at zero.
    ''' </summary>
    Private m_ScaleFactor As Single = 1.0F
    Public ByScale As Boolean
    Private ByShift As Boolean

    Private m_UpdateVerbotSema As Boolean
    Public Origin_cm As PointF
    Public MessStartpoint As PointF
    ''' <summary>
    ''' Integer offsets and previous values. Like the other Integer fields, they keep no fractional
    ''' centimetres.
    ''' </summary>
    Private m_MinnusXOld As Integer
    Private m_MinnusYOld As Integer
    Private m_OffsetYTemp_cm As Integer
    Private m_OffsetXTemp_cm As Integer

    'Roofpoint-Eigenschaften
    Private m_RoofpointSelected As Boolean
    ''' <summary>
    ''' Defaults to 0, the same value as an unset ID, so a valid selection cannot be recognised from
    ''' this field alone.
    ''' </summary>
    Private m_SelectedRoofpointID As Integer

    'Ständerung

    Private m_StatikNeuBerechnenNotwendig As Boolean


    'Modulbild
    Private m_ModulbildHochkant As Image
    ''' <summary>
    ''' Image fields default to Nothing until assigned, so drawing code must not assume any of them
    ''' is loaded.
    ''' </summary>
    Private m_ModulbildQuerkantSelektiert As Image
    Private m_ModulbildHochkantSelektiert As Image
    Private m_ModulbildQuerkant As Image

    Private m_MausAufspannungsModus As enumMausAufspannenModus

    Private m_penBemassung As Pen

    Private m_listeStrangverschaltungWechelrichterBezeichnungen As List(Of BezeichnungWechselrichterUndStrang)
    Private m_listeStrangverschaltungStrangBezeichnungen As List(Of BezeichnungWechselrichterUndStrang)

    Private listeSelectiereAnschlussDosen As List(Of Controls.AnschlussDosePVModul)

    Private m_arrSchatten As List(Of Data.Shadow)
    Private m_VerschattungsLegendeTitle As String
    Private m_VerschattungsLegendeTime As String

    ''' <summary>
    ''' Returns -1 while the Shift, Ctrl or Alt key (left, right or either) or the mouse button
    ''' is held, else 0. WinForms gives no state for other keys, so they read as 0.
    ''' </summary>
    Public Shared Function GetAsyncKeyState(ByVal nVirtKey As Keys) As IntPtr
        ' Collapses the left, right and generic variant of each modifier onto the one flag that
        ' Control.ModifierKeys reports, since that property does not tell sides apart. For
        ' example, Keys.RControlKey and Keys.LControlKey both map to Keys.Control, so either one
        ' reads as held while any Ctrl key is down.
        Dim modifier As Keys = If(nVirtKey = Keys.ShiftKey OrElse nVirtKey = Keys.LShiftKey OrElse nVirtKey = Keys.RShiftKey, Keys.Shift, If(nVirtKey = Keys.ControlKey OrElse nVirtKey = Keys.LControlKey OrElse nVirtKey = Keys.RControlKey, Keys.Control, If(nVirtKey = Keys.Menu OrElse nVirtKey = Keys.LMenu OrElse nVirtKey = Keys.RMenu, Keys.Alt, Keys.None)))
        ' Maps the three mouse-button virtual keys onto the MouseButtons flags that
        ' Control.MouseButtons reports. Any other key maps to MouseButtons.None.
        Dim button As MouseButtons = If(nVirtKey = Keys.LButton, MouseButtons.Left, If(nVirtKey = Keys.RButton, MouseButtons.Right, If(nVirtKey = Keys.MButton, MouseButtons.Middle, MouseButtons.None)))
        ' Each test masks the one flag and ignores the rest. With Ctrl and Shift held,
        ' ModifierKeys is Control Or Shift, and masking with Control gives Control, so ControlKey
        ' returns -1. The <> None guards are needed because masking with None is always None,
        ' which would make every unmapped key read as held.
        If (modifier <> Keys.None AndAlso (Control.ModifierKeys And modifier) = modifier) OrElse (button <> MouseButtons.None AndAlso (Control.MouseButtons And button) = button) Then Return New IntPtr(-1)
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Passes this panel to SpracheAnwenden; the interface member is satisfied by that single call.
    ''' </summary>
    Public Sub setLanguage() Implements Sprache.IControlMultiLanguage.setLanguage
        SpracheAnwenden(Me)
    End Sub

    Property TextKey As String Implements IControlMultiLanguage.TextKey
        Get
            ' The getter always returns an empty string and the setter discards its value, so a
            ' TextKey assigned from outside is not kept.
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property


    Public Shared Function istStrgTasteGedrueckt() As Boolean
        ' Compares ModifierKeys for equality, so this is True only when Ctrl is the sole modifier.
        ' Ctrl plus Shift gives Control Or Shift, which is not equal to Keys.Control, so this
        ' returns False while GetAsyncKeyState(Keys.ControlKey) returns -1 for the same keys.
        If Control.ModifierKeys = Keys.Control OrElse Control.ModifierKeys = Keys.LControlKey OrElse Control.ModifierKeys = Keys.RControlKey Then
            '      -->Strg Taste wird gedrückt
            Return True
        End If

        Return False

    End Function


    Public Shared Function istAltTasteGedrueckt() As Boolean
        ' Also an equality test: Alt must be the only modifier held. Alt together with Ctrl
        ' returns False here.
        If Control.ModifierKeys = Keys.Alt Then
            '      -->Alt Taste wird gedrückt
            Return True
        End If
        Return False
    End Function

End Class
