' Builds the roof panel's context menu for the current drawing mode and exposes the roof
' construction's dimensions. AnsichtGeandertUndSetztKontextMenue first sets which view and edit
' menu items are visible for DachModus. It then either attaches a freshly built context menu to
' pictureBoxRoof or removes it. Most dimension properties read and write parentRoof.DatenZeichnung
' directly, so parentRoof must be set before they are used. The four margin properties convert
' between centimetres and stored metres, read as 0 in DIRECTMODE, and call UpdateDachkonstruktion
' on every set.
Option Strict Off
Option Explicit On

#Region "Imports"

Imports System.Globalization.CultureInfo
Imports Galnelio.ClsGlobalVariablen

#End Region

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Properties"
    ''' <summary>
    ''' The visibility flags are set before the picture-box menu is built, because that menu is made
    ''' from a clone of ansichtItem taken at the end of this method.
    ''' </summary>
    Public Sub AnsichtGeandertUndSetztKontextMenue()
        Dim ebenenMenue As ContextMenu

        ' Kontextmenü anzeigen --> 
        '-------------------------
        ebenenItem.Visible = True
        ' Each mode hides the view item for itself. ModulEbene and GestellsystemEbene offer the
        ' side view only when ANZEIGEMODUS_SeitenAnsicht is true. SeitenAnsicht and Case Else
        ' leave modulItem, the edit items and the zoom separator as they already were.
        Select Case DachModus
            Case enumDachModus.SeitenAnsicht
                ansichtSeitenansichtItem.Visible = False
                ansichtModulansichtItem.Visible = True
                ansichtGesetellsystemItem.Visible = True
                ansichtStrangverschaltungItem.Visible = False
                ansichtVerkabelungItem.Visible = False
                ebenenMenue = New ContextMenu
                ebenenMenue.MenuItems.Add(ebenenItem.CloneMenu())
            Case enumDachModus.ModulEbene
                ansichtSeitenansichtItem.Visible = ANZEIGEMODUS_SeitenAnsicht
                ansichtModulansichtItem.Visible = False
                ansichtGesetellsystemItem.Visible = True
                ansichtStrangverschaltungItem.Visible = False
                ansichtVerkabelungItem.Visible = False
                modulItem.Visible = True
                addDachkonstruktion.Visible = False
                bearbeitenSep.Visible = True
                bearbeitenItem.Visible = True
                cmZoomSep.Visible = True
            ' The combined wiring layer offers only the string-wiring view. It also hides the
            ' module and edit entries.
            Case enumDachModus.StrangverschaltungVekabelungsEbene
                ansichtSeitenansichtItem.Visible = False
                ansichtModulansichtItem.Visible = False
                ansichtGesetellsystemItem.Visible = False
                ansichtStrangverschaltungItem.Visible = True
                ansichtVerkabelungItem.Visible = False
                modulItem.Visible = False
                addDachkonstruktion.Visible = False
                bearbeitenSep.Visible = False
                bearbeitenItem.Visible = False
                cmZoomSep.Visible = True
            ' The string-wiring mode offers only the cabling view, so the user can step from one
            ' wiring view to the other.
            Case enumDachModus.Strangverschaltung
                ansichtSeitenansichtItem.Visible = False
                ansichtModulansichtItem.Visible = False
                ansichtGesetellsystemItem.Visible = False
                ansichtStrangverschaltungItem.Visible = False
                addDachkonstruktion.Visible = False
                ansichtVerkabelungItem.Visible = True
                modulItem.Visible = False
                bearbeitenSep.Visible = False
                bearbeitenItem.Visible = False
                cmZoomSep.Visible = True
            ' This is the only mode that shows addDachkonstruktion and hides cmZoomSep.
            Case enumDachModus.GestellsystemEbene
                ansichtSeitenansichtItem.Visible = ANZEIGEMODUS_SeitenAnsicht
                ansichtModulansichtItem.Visible = True
                ansichtGesetellsystemItem.Visible = False
                ansichtStrangverschaltungItem.Visible = False
                ansichtVerkabelungItem.Visible = False
                addDachkonstruktion.Visible = True
                modulItem.Visible = False
                bearbeitenSep.Visible = False
                bearbeitenItem.Visible = False
                cmZoomSep.Visible = False
            Case Else

        End Select

        'Kontextmenüs zuweisen.
        If m_ModulRasterAktiv OrElse DIRECTMODE = False Then
            ' A new ContextMenu is built on every call. Because of this, the Popup handler is
            ' attached once per menu instance rather than piling up on a shared one.
            ebenenItem.Visible = False
            menuItemsPictureBox = New ContextMenu
            menuItemsPictureBox.MenuItems.Add(ansichtItem.CloneMenu())
            AddHandler menuItemsPictureBox.Popup, AddressOf checkContextMenuOutOfRoof
            pictureBoxRoof.ContextMenu = menuItemsPictureBox 'ContextMenu setzen;
        Else
            ' In this branch ebenenItem stays visible and the picture box has no context menu at
            ' all.
            ebenenItem.Visible = True
            pictureBoxRoof.ContextMenu = Nothing
        End If

    End Sub

    Public Sub UpdateMenuItemModul()
    End Sub

    ''' <summary>
    ''' The edit entry is shown only while at least one of its actions is visible: paste, one of the
    ''' four rail-extension actions, move coordinate, or statik. Otherwise it is hidden, so an empty
    ''' submenu never appears.
    ''' </summary>
    Public Sub checkBearbeitenItemAnzeigen()
        If pasteStoerobjektItem.Visible OrElse pastePVModulItem.Visible OrElse schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Visible OrElse schienenVonModulfeldZumLastenSparrenVerlaengernItem.Visible OrElse schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Visible OrElse schienenVonModulfeldZumLastenPfettenVerlaengernItem.Visible OrElse moveCoordinateItem.Visible OrElse statikItem.Visible Then
            bearbeitenItem.Visible = True
        Else
            bearbeitenItem.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Unlike the dimension properties below, this count is kept in the local field
    ''' m_AnzahlDachkonstruktion. It is not written to DatenZeichnung.
    ''' </summary>
    Public Property AnzahlDachkonstruktion() As Integer
        Get
            Return m_AnzahlDachkonstruktion
        End Get
        Set(ByVal Value As Integer)
            m_AnzahlDachkonstruktion = Value
        End Set
    End Property


    ''' <summary>
    ''' These construction and corrugation spacings are plain pass-throughs: no unit conversion and
    ''' no recalculation happens on set.
    ''' </summary>
    Public Property AbstandDachkonstruktion_cm As Single
        Get
            Return parentRoof.DatenZeichnung.AbstandDachkonstruktion_cm
        End Get
        Set(ByVal Value As Single)
            parentRoof.DatenZeichnung.AbstandDachkonstruktion_cm = Value
        End Set
    End Property


    Public Property AbstandErsteDachkonstruktion_cm As Double
        Get
            Return parentRoof.DatenZeichnung.AbstandErsteDachkonstruktion_cm
        End Get
        Set(ByVal Value As Double)
            parentRoof.DatenZeichnung.AbstandErsteDachkonstruktion_cm = Value
        End Set
    End Property

    Public Property BreiteDachkonstruktion_cm As Double
        Get
            Return parentRoof.DatenZeichnung.BreiteDachkonstruktion_cm
        End Get
        Set(ByVal Value As Double)
            parentRoof.DatenZeichnung.BreiteDachkonstruktion_cm = Value
        End Set
    End Property


    ''' <summary>
    ''' The corrugation (HochSicke) values use Decimal, while the construction values use Single or
    ''' Double.
    ''' </summary>
    Public Property AbstandErsteHochSicke_cm As Decimal
        Get
            Return parentRoof.DatenZeichnung.AbstandErsteHochSicke_cm
        End Get
        Set(ByVal Value As Decimal)
            parentRoof.DatenZeichnung.AbstandErsteHochSicke_cm = Value
        End Set
    End Property

    Public Property BreiteHochSicke_cm As Decimal
        Get
            Return parentRoof.DatenZeichnung.BreiteHochSicke_cm
        End Get
        Set(ByVal Value As Decimal)
            parentRoof.DatenZeichnung.BreiteHochSicke_cm = Value
        End Set
    End Property

    Public Property AbstandHochSicken_cm As Decimal
        Get
            Return parentRoof.DatenZeichnung.AbstandHochSicken_cm
        End Get
        Set(ByVal Value As Decimal)
            parentRoof.DatenZeichnung.AbstandHochSicken_cm = Value
        End Set
    End Property

    Public Property RandLinks_cm As Single
        Get
            ' In DIRECTMODE the getter reports 0 regardless of what is stored, but the setter
            ' still writes. Otherwise a stored 0.25 m reads back as 25 cm.
            If DIRECTMODE Then Return 0
            Return CType(parentRoof.DatenZeichnung.RandLinks_m * 100, Single)
        End Get
        Set(ByVal Value As Single)
            ' The value is converted from centimetres to metres, so 25 is stored as 0.25.
            ' UpdateDachkonstruktion then runs so the count follows the new margin.
            parentRoof.DatenZeichnung.RandLinks_m = Value / 100
            Me.UpdateDachkonstruktion()
        End Set
    End Property
    Public Property RandRechts_cm As Single
        Get
            ' Same handling as the left margin: 0 in DIRECTMODE, otherwise metres times 100.
            If DIRECTMODE Then Return 0
            Return CType(parentRoof.DatenZeichnung.RandRechts_m * 100, Single)
        End Get
        Set(ByVal Value As Single)
            ' Centimetres are divided by 100 before storing. The construction is then recalculated
            ' so it follows the new margin.
            parentRoof.DatenZeichnung.RandRechts_m = Value / 100
            UpdateDachkonstruktion()
        End Set
    End Property
    Public Property RandOben_cm() As Single
        Get
            If DIRECTMODE Then Return 0
            Return CType(parentRoof.DatenZeichnung.RandOben_m * 100, Single)
        End Get
        Set(ByVal Value As Single)
            ' Stored in metres like the other margins, for example 40 cm becomes 0.4. It is
            ' followed by the same recalculation.
            parentRoof.DatenZeichnung.RandOben_m = Value / 100
            UpdateDachkonstruktion()
        End Set
    End Property
    Public Property RandUnten_cm As Single
        Get
            If DIRECTMODE Then Return 0
            Return CType(parentRoof.DatenZeichnung.RandUnten_m * 100, Single)
        End Get
        Set(ByVal Value As Single)
            ' Same conversion and recalculation as the other three margins.
            parentRoof.DatenZeichnung.RandUnten_m = Value / 100
            UpdateDachkonstruktion()
        End Set
    End Property

    Public WithEvents pictureBoxOutOfRoof As PictureBox

    ''' <summary>
    ''' This is the control whose ContextMenu AnsichtGeandertUndSetztKontextMenue replaces or
    ''' clears.
    ''' </summary>
    Public WithEvents pictureBoxRoof As PictureBox

#End Region
End Class
