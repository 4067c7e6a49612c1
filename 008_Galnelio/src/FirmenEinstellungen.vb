' Holds one company's appearance settings for the application shell: company name, homepage
' address, a banner flag, an ordered list of navigation entries, and nested settings objects for
' the banner, status bar, menu bar, tab navigation, two user frames and a colour palette. The
' nested classes are plain containers. Their constructors either take every value or copy another
' instance field by field, and none of them computes or validates anything. FirmenEinstellungen is
' built in one of two ways: the full constructor adopts the caller's objects by reference, while
' the copy constructor rebuilds most of them as new objects. Which constructor built an instance
' therefore decides whether it shares state with other instances. NavigationsItem adds value
' equality so that entries can be compared by content rather than by identity.
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports Infragistics.Win.Printing

Partial Public Class FirmenEinstellungen

    ''' <summary>
    ''' Name and URL are stored exactly as given; nothing here trims them, checks them for Nothing
    ''' or parses them.
    ''' </summary>
    Private m_FirmenName As String
    Private m_HomepageURL As String
    Private m_showBanner As Boolean
    ''' <summary>
    ''' Entries keep the order in which they were added. The copy constructor fills this list with
    ''' clones, while the full constructor starts it empty.
    ''' </summary>
    Private mMenuePunkte As List(Of NavigationsItem)
    ''' <summary>
    ''' The nested settings objects are held by reference. The copy constructor replaces most of
    ''' them with new objects, but the full constructor keeps the very instances the caller passed
    ''' in.
    ''' </summary>
    Private m_BannerEinstellungen As BannerEinstellung
    Private m_Statusleiste As StatusLeistenEinstellung
    Private m_MenueLeiste As MenueLeistenEinstellung
    Private m_Navigation As NavigationsEinstellung
    Private m_UserHelpFrameEinstellungen As UserFrameEinstellung
    Private m_UserMainFrameEinstellungen As UserFrameEinstellung
    ''' <summary>
    ''' Passed through without copying even by the copy constructor, so a copy and its source point
    ''' at one shared palette object.
    ''' </summary>
    Private m_farbeinstellung As FarbEinstellung

#Region " Eigenschaften "

    ''' <summary>
    ''' A plain get/set with no validation: Nothing or an empty string is stored and returned
    ''' unchanged.
    ''' </summary>
    Public Property firmenName As String
        Get
            Return m_FirmenName
        End Get
        Set(ByVal value As String)
            m_FirmenName = value
        End Set
    End Property

    ''' <summary>
    ''' Held only as text; it is never parsed or checked as an address here.
    ''' </summary>
    Public Property homepageURL As String
        Get
            Return m_HomepageURL
        End Get
        Set(ByVal value As String)
            m_HomepageURL = value
        End Set
    End Property

    Public Property isShowStandardBanner As Boolean
        Get
            Return m_showBanner
        End Get
        Set(ByVal value As Boolean)
            m_showBanner = value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the list reference itself. Code still holding the previous list keeps
    ''' seeing the old entries, and later edits to the new list show up here directly.
    ''' </summary>
    Public Property menuePunkte As List(Of NavigationsItem)
        Get
            Return mMenuePunkte
        End Get
        Set(ByVal value As List(Of NavigationsItem))
            mMenuePunkte = value
        End Set
    End Property

    ''' <summary>
    ''' The setter swaps in a whole object. On an instance built by the full constructor, this
    ''' object is the caller's own and may be shared with it.
    ''' </summary>
    Public Property bannerEinstellungen As BannerEinstellung
        Get
            Return m_BannerEinstellungen
        End Get
        Set(ByVal value As BannerEinstellung)
            m_BannerEinstellungen = value
        End Set
    End Property

    Public Property statusleiste As StatusLeistenEinstellung
        Get
            Return m_Statusleiste
        End Get
        Set(ByVal value As StatusLeistenEinstellung)
            m_Statusleiste = value
        End Set
    End Property

    Public Property menueLeiste As MenueLeistenEinstellung
        Get
            Return m_MenueLeiste
        End Get
        Set(ByVal value As MenueLeistenEinstellung)
            m_MenueLeiste = value
        End Set
    End Property

    Public Property navigation As NavigationsEinstellung
        Get
            Return m_Navigation
        End Get
        Set(ByVal value As NavigationsEinstellung)
            m_Navigation = value
        End Set
    End Property

    Public Property userHelpFrameEinstellungen As UserFrameEinstellung
        Get
            Return m_UserHelpFrameEinstellungen
        End Get
        Set(ByVal value As UserFrameEinstellung)
            m_UserHelpFrameEinstellungen = value
        End Set
    End Property

    Public Property userMainFrameEinstellungen As UserFrameEinstellung
        Get
            Return m_UserMainFrameEinstellungen
        End Get
        Set(ByVal value As UserFrameEinstellung)
            m_UserMainFrameEinstellungen = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the palette object itself, not a copy, so setting a colour through the returned
    ''' object changes it for every holder of that reference.
    ''' </summary>
    Public Property farbeinstellungen As FarbEinstellung
        Get
            Return m_farbeinstellung
        End Get
        Set(ByVal value As FarbEinstellung)
            m_farbeinstellung = value
        End Set
    End Property

#End Region

#Region " Methoden "

    ''' <summary>
    ''' Builds a new settings object from an existing one. It requires the source's statusleiste,
    ''' bannerEinstellungen, menueLeiste, navigation and menuePunkte to be non-Nothing; otherwise a
    ''' NullReferenceException is raised partway through, leaving this object half built. Only some
    ''' values are carried over, as the steps below describe.
    ''' </summary>
    Public Sub New(ByVal p_einstellungen As FirmenEinstellungen)
        Me.firmenName = p_einstellungen.firmenName
        Me.homepageURL = p_einstellungen.homepageURL
        Me.isShowStandardBanner = p_einstellungen.isShowStandardBanner
        ' A fresh status bar object, so changing the copy's colours does not reach the source. The
        ' colours are value types and copy outright, but the Font is a reference type, so both
        ' objects end up pointing at the same Font instance.
        Me.statusleiste = New StatusLeistenEinstellung()
        Me.statusleiste.vordergrundFarbe = p_einstellungen.statusleiste.vordergrundFarbe
        Me.statusleiste.hintergrundFarbe = p_einstellungen.statusleiste.hintergrundFarbe
        Me.statusleiste.schriftArt = p_einstellungen.statusleiste.schriftArt

        ' All four banner values are carried over into a new object. The Image is assigned by
        ' reference, so disposing it through one settings object affects the other.
        Me.bannerEinstellungen = New BannerEinstellung()
        Me.bannerEinstellungen.isToggleBannerErlaubt = p_einstellungen.bannerEinstellungen.isToggleBannerErlaubt
        Me.bannerEinstellungen.bannerHoehe = p_einstellungen.bannerEinstellungen.bannerHoehe
        Me.bannerEinstellungen.bannerFarbe = p_einstellungen.bannerEinstellungen.bannerFarbe
        Me.bannerEinstellungen.bannerBild = p_einstellungen.bannerEinstellungen.bannerBild

        ' Only the bar font and the two bar colours are copied. The item colours, the mouse-over
        ' colour and the item font keep whatever the parameterless constructor leaves, unlike
        ' MenueLeistenEinstellung's own copy constructor, which takes all seven values.
        Me.menueLeiste = New MenueLeistenEinstellung()
        Me.menueLeiste.schriftArtLeiste = p_einstellungen.menueLeiste.schriftArtLeiste
        Me.menueLeiste.vordergrundFarbeLeiste = p_einstellungen.menueLeiste.vordergrundFarbeLeiste
        Me.menueLeiste.hintergrundFarbeLeiste = p_einstellungen.menueLeiste.hintergrundFarbeLeiste

        ' Only the tabs-on-top flag comes from the source; heights and orientation come from the
        ' parameterless constructor. For example, a source with registerKartenHoehe 50 and
        ' aktiveRegisterKartenHoehe 60 yields a copy with 34 and 37, and with
        ' isRegisterKarteHorizontal True.
        Me.navigation = New NavigationsEinstellung()
        Me.navigation.isZeigeRegisterKartenOben = p_einstellungen.navigation.isZeigeRegisterKartenOben

        ' Each entry is cloned through NavigationsItem's copy constructor in source order. The two
        ' lists and their items are therefore independent, and editing an entry in one leaves the
        ' other untouched.
        Me.menuePunkte = New List(Of NavigationsItem)
        For Each element As FirmenEinstellungen.NavigationsItem In p_einstellungen.menuePunkte
            Dim newItem As New NavigationsItem(element)
            Me.menuePunkte.Add(newItem)
        Next

        ' Both frames start from new default objects instead of the source's frame values, so
        ' frame settings are not inherited by the copy.
        Me.userHelpFrameEinstellungen = New UserFrameEinstellung()
        Me.userMainFrameEinstellungen = New UserFrameEinstellung()

        ' CType to the property's own type is only a reference cast and creates no new
        ' FarbEinstellung. Changing a colour through either settings object changes it for both.
        Me.farbeinstellungen = CType(p_einstellungen.farbeinstellungen, FirmenEinstellungen.FarbEinstellung)
    End Sub

    ''' <summary>
    ''' Takes ten values and stores every object argument by reference, without copying or null
    ''' checks. Later changes the caller makes to those objects therefore show up in this instance.
    ''' </summary>
    Public Sub New(ByVal p_FirmenName As String, ByVal p_URL As String, ByVal p_showBanner As Boolean, _
                   ByVal p_BannerEinstellungen As BannerEinstellung, _
                   ByVal p_Statusleiste As StatusLeistenEinstellung, _
                   ByVal p_NavigationsEinstellung As NavigationsEinstellung, _
                   ByVal p_MenueLeistenEinstellung As MenueLeistenEinstellung, _
                   ByVal p_userHelpFrameEinstellung As UserFrameEinstellung, _
                   ByVal p_userMainFrameEinstellung As UserFrameEinstellung, _
                   ByVal p_Farbeinstellungen As FarbEinstellung)

        ' Unlike the copy constructor, this one never receives entries, so the list always starts
        ' empty here.
        menuePunkte = New List(Of FirmenEinstellungen.NavigationsItem)
        Me.navigation = p_NavigationsEinstellung
        Me.menueLeiste = p_MenueLeistenEinstellung
        Me.userHelpFrameEinstellungen = p_userHelpFrameEinstellung
        Me.userMainFrameEinstellungen = p_userMainFrameEinstellung
        Me.bannerEinstellungen = p_BannerEinstellungen
        Me.firmenName = p_FirmenName
        Me.isShowStandardBanner = p_showBanner
        Me.homepageURL = p_URL
        Me.statusleiste = p_Statusleiste
        Me.farbeinstellungen = p_Farbeinstellungen
    End Sub

#End Region

    ''' <summary>
    ''' Describes one navigation entry by text key, control name, dialog flag, group name and
    ''' second-level parent name. Two items are equal exactly when all five of these values match.
    ''' </summary>
    Public Class NavigationsItem

        Private m_CtrlTextKey As String
        Private m_CtrlName As String
        Private m_isDialog As Boolean
        Private m_GroupName As String
        Private m_parentNameSecondLevelCtrl As String

        ''' <summary>
        ''' Delegates to the main constructor with an empty key, an empty name and no dialog. The
        ''' optional defaults then also set the group and parent name to empty strings.
        ''' </summary>
        Public Sub New()
            Me.New("", "", False)
        End Sub

        ''' <summary>
        ''' Group and parent name are optional and default to empty strings, so callers can build an
        ''' entry from the first three values only.
        ''' </summary>
        Public Sub New(ByVal p_ctrlTextKey As String, ByVal p_ctrlName As String, ByVal p_isDialog As Boolean, Optional ByVal p_groupName As String = "", Optional ByVal p_parentNameSecondLevelCtrl As String = "")
            Me.ctrlTextKey = p_ctrlTextKey
            Me.ctrlName = p_ctrlName
            Me.isDialog = p_isDialog
            Me.groupName = p_groupName
            Me.parentNameSecondLevelCtrl = p_parentNameSecondLevelCtrl
        End Sub

        ''' <summary>
        ''' A field-by-field copy. The members are strings, which are immutable, and a Boolean, so
        ''' the copy shares no changeable state with its source.
        ''' </summary>
        Public Sub New(ByVal p_NavigationsItem As NavigationsItem)
            Me.ctrlTextKey = p_NavigationsItem.ctrlTextKey
            Me.ctrlName = p_NavigationsItem.ctrlName
            Me.isDialog = p_NavigationsItem.isDialog
            Me.groupName = p_NavigationsItem.groupName
            Me.parentNameSecondLevelCtrl = p_NavigationsItem.parentNameSecondLevelCtrl
        End Sub

        Public Property ctrlTextKey As String
            Get
                Return m_CtrlTextKey
            End Get
            Set(ByVal value As String)
                m_CtrlTextKey = value
            End Set
        End Property

        Public Property ctrlName As String
            Get
                Return m_CtrlName
            End Get
            Set(ByVal value As String)
                m_CtrlName = value
            End Set
        End Property

        Public Property isDialog As Boolean
            Get
                Return m_isDialog
            End Get
            Set(ByVal value As Boolean)
                m_isDialog = value
            End Set
        End Property

        Public Property groupName As String
            Get
                Return m_GroupName
            End Get
            Set(ByVal value As String)
                m_GroupName = value
            End Set
        End Property

        Public Property parentNameSecondLevelCtrl As String
            Get
                Return m_parentNameSecondLevelCtrl
            End Get
            Set(ByVal value As String)
                m_parentNameSecondLevelCtrl = value
            End Set
        End Property

        ''' <summary>
        ''' Every item returns the same constant, so equal items always share a hash code, as Equals
        ''' requires. In a Dictionary or HashSet all items fall into one bucket, and lookups are
        ''' then decided by calling Equals on each stored item.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 123
        End Function

        ''' <summary>
        ''' Value equality over all five fields; the check ends at the first field that differs.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If (obj Is Nothing) Then
                Return False
            End If

            ' TypeOf also accepts subclasses, so a derived item with matching values compares
            ' equal to a base item.
            If Not TypeOf obj Is NavigationsItem Then
                Return False
            End If

            ' Reading the other item's private fields is allowed because the code runs inside the
            ' same class.
            Dim nextNavItem As NavigationsItem = CType(obj, NavigationsItem)

            ' VB's string <> treats Nothing and an empty string as equal. An item whose parent
            ' name is Nothing therefore matches one whose parent name is empty. Case sensitivity
            ' follows whichever Option Compare setting is in effect.
            If (Me.m_parentNameSecondLevelCtrl <> nextNavItem.m_parentNameSecondLevelCtrl) Then
                Return False
            End If

            If (Me.m_CtrlTextKey <> nextNavItem.m_CtrlTextKey) Then
                Return False
            End If

            ' The only non-string comparison; items that differ only in whether they open as a
            ' dialog are unequal.
            If (Me.m_isDialog <> nextNavItem.m_isDialog) Then
                Return False
            End If

            If (Me.m_GroupName <> nextNavItem.m_GroupName) Then
                Return False
            End If

            If (Me.m_CtrlName <> nextNavItem.m_CtrlName) Then
                Return False
            End If

            Return True
        End Function

    End Class

#Region " Banner Einstellungen "
    Partial Public Class BannerEinstellung

        Private m_toggleBannerErlaubt As Boolean
        Private m_BannerHoehe As Integer
        Private m_BannerFarbe As Color
        Private m_BannerBild As Image

        ''' <summary>
        ''' Stores the four values as given. The height is not range-checked, so zero or negative
        ''' values are kept, and the image is held by reference.
        ''' </summary>
        Public Sub New(ByVal p_isToggleBannerErlaubt As Boolean, ByVal p_BannerHoehe As Integer, ByVal p_BannerFarbe As Color, ByVal p_BannerBild As Image)
            Me.isToggleBannerErlaubt = p_isToggleBannerErlaubt
            Me.bannerHoehe = p_BannerHoehe
            Me.bannerFarbe = p_BannerFarbe
            Me.bannerBild = p_BannerBild
        End Sub

        ' das Kopieren der Einstellung
        Public Sub New(ByVal p_BannerEinstellungen As BannerEinstellung)
            ' The copy shares the source's Image object, while the colour, height and flag are
            ' value copies.
            Me.bannerFarbe = p_BannerEinstellungen.bannerFarbe
            Me.bannerBild = p_BannerEinstellungen.bannerBild
            Me.bannerHoehe = p_BannerEinstellungen.bannerHoehe
            Me.isToggleBannerErlaubt = p_BannerEinstellungen.isToggleBannerErlaubt
        End Sub

        Public Property isToggleBannerErlaubt As Boolean
            Get
                Return m_toggleBannerErlaubt
            End Get
            Set(ByVal value As Boolean)
                m_toggleBannerErlaubt = value
            End Set
        End Property

        Public Property bannerHoehe As Integer
            Get
                Return m_BannerHoehe
            End Get
            Set(ByVal value As Integer)
                m_BannerHoehe = value
            End Set
        End Property

        Public Property bannerFarbe As Color
            Get
                Return m_BannerFarbe
            End Get
            Set(ByVal value As Color)
                m_BannerFarbe = value
            End Set
        End Property

        Public Property bannerBild As Image
            Get
                Return m_BannerBild
            End Get
            Set(ByVal value As Image)
                m_BannerBild = value
            End Set
        End Property

    End Class
#End Region

#Region " StatusLeisten Einstellungen "
    Partial Public Class StatusLeistenEinstellung

        Private m_VordergrundFarbe As Color
        Private m_HintergrundFarbe As Color
        Private m_SchriftArt As Font

        ''' <summary>
        ''' The colours are stored by value and the font by reference.
        ''' </summary>
        Public Sub New(ByVal p_VordergrundFarbe As Color, ByVal p_HintergrundFarbe As Color, ByVal p_Font As Font)
            Me.vordergrundFarbe = p_VordergrundFarbe
            Me.hintergrundFarbe = p_HintergrundFarbe
            Me.schriftArt = p_Font
        End Sub

        ' das kopieren der Einstellung
        Public Sub New(ByVal p_Statusleiste As StatusLeistenEinstellung)
            ' Foreground and background colours copy outright, while the Font object is shared
            ' with the source.
            Me.vordergrundFarbe = p_Statusleiste.vordergrundFarbe
            Me.hintergrundFarbe = p_Statusleiste.hintergrundFarbe
            Me.schriftArt = p_Statusleiste.schriftArt
        End Sub

        Public Property vordergrundFarbe As Color
            Get
                Return m_VordergrundFarbe
            End Get
            Set(ByVal value As Color)
                m_VordergrundFarbe = value
            End Set
        End Property

        Public Property hintergrundFarbe As Color
            Get
                Return m_HintergrundFarbe
            End Get
            Set(ByVal value As Color)
                m_HintergrundFarbe = value
            End Set
        End Property

        Public Property schriftArt As Font
            Get
                Return m_SchriftArt
            End Get
            Set(ByVal value As Font)
                m_SchriftArt = value
            End Set
        End Property

    End Class
#End Region

#Region " Kopfzeile "
    Partial Public Class MenueLeistenEinstellung

        ''' <summary>
        ''' Appearance is kept at two levels: three values for the bar itself (fore colour, back
        ''' colour, font) and four for its items (fore colour, back colour, mouse-over colour,
        ''' font).
        ''' </summary>
        Private m_VordergrundFarbeLeiste As Color
        Private m_HintergrundFarbeLeiste As Color
        Private m_SchriftArtHauptLeiste As Font
        Private m_VordergrundFarbeItem As Color
        Private m_HintergrundFarbeItem As Color
        Private m_MouseOverFarbe As Color
        Private m_SchriftartItem As Font

        ''' <summary>
        ''' Parameters come in order: the bar's three values, then the item values. The item font is
        ''' written straight to its field, which has the same effect as going through schriftartItem
        ''' because that setter does nothing else.
        ''' </summary>
        Public Sub New(ByVal p_VordergrundFarbeLeiste As Color, ByVal p_HintergrundFarbeLeiste As Color, ByVal p_FontLeiste As Font, ByVal p_VordergrundFarbeItem As Color, ByVal p_HintergrundFarbeItem As Color, ByVal p_MouseOverFarbe As Color, ByVal p_SchriftartItem As Font)
            Me.vordergrundFarbeLeiste = p_VordergrundFarbeLeiste
            Me.hintergrundFarbeLeiste = p_HintergrundFarbeLeiste
            Me.schriftArtLeiste = p_FontLeiste
            Me.vordergrundFarbeItem = p_VordergrundFarbeItem
            Me.hintergrundFarbeItem = p_HintergrundFarbeItem
            Me.mousOverFarbe = p_MouseOverFarbe
            m_SchriftartItem = p_SchriftartItem
        End Sub

        ' das kopieren der Einstellung
        Public Sub New(ByVal p_MenueLeiste As MenueLeistenEinstellung)
            ' Copies all seven values, the colours by value and both fonts by reference.
            Me.vordergrundFarbeLeiste = p_MenueLeiste.vordergrundFarbeLeiste
            Me.hintergrundFarbeLeiste = p_MenueLeiste.hintergrundFarbeLeiste
            Me.schriftArtLeiste = p_MenueLeiste.schriftArtLeiste
            Me.vordergrundFarbeItem = p_MenueLeiste.vordergrundFarbeItem
            Me.hintergrundFarbeItem = p_MenueLeiste.hintergrundFarbeItem
            Me.mousOverFarbe = p_MenueLeiste.mousOverFarbe
            Me.schriftartItem = p_MenueLeiste.schriftartItem
        End Sub

        Public Property vordergrundFarbeLeiste As Color
            Get
                Return m_VordergrundFarbeLeiste
            End Get
            Set(ByVal value As Color)
                m_VordergrundFarbeLeiste = value
            End Set
        End Property

        Public Property hintergrundFarbeLeiste As Color
            Get
                Return m_HintergrundFarbeLeiste
            End Get
            Set(ByVal value As Color)
                m_HintergrundFarbeLeiste = value
            End Set
        End Property

        Public Property schriftArtLeiste As Font
            Get
                Return m_SchriftArtHauptLeiste
            End Get
            Set(ByVal value As Font)
                m_SchriftArtHauptLeiste = value
            End Set
        End Property

        Public Property vordergrundFarbeItem As Color
            Get
                Return m_VordergrundFarbeItem
            End Get
            Set(ByVal value As Color)
                m_VordergrundFarbeItem = value
            End Set
        End Property

        Public Property hintergrundFarbeItem As Color
            Get
                Return m_HintergrundFarbeItem
            End Get
            Set(ByVal value As Color)
                m_HintergrundFarbeItem = value
            End Set
        End Property

        Public Property mousOverFarbe As Color
            Get
                Return m_MouseOverFarbe
            End Get
            Set(ByVal value As Color)
                m_MouseOverFarbe = value
            End Set
        End Property

        Public Property schriftartItem As Font
            Get
                Return m_SchriftartItem
            End Get
            Set(ByVal value As Font)
                m_SchriftartItem = value
            End Set
        End Property

    End Class
#End Region

#Region " Navigationseinstellungen "
    ''' <summary>
    ''' Describes the tab strip: whether tabs sit on top, the normal and active tab heights, and the
    ''' orientation.
    ''' </summary>
    Public Class NavigationsEinstellung

        Private m_ZeigeRegisterKartenOben As Boolean
        Private m_RegisterkarteHoehe As Integer
        Private m_AktiveRegisterkarteHoehe As Integer
        Private m_IsRegisterKarteHorizontal As Boolean

        ''' <summary>
        ''' Defaults are tabs on top, normal height 34, active height 37, and horizontal
        ''' orientation. FirmenEinstellungen's copy constructor relies on these for everything
        ''' except the tabs-on-top flag.
        ''' </summary>
        Public Sub New()
            Me.New(True, 34, 37, True)
        End Sub

        ''' <summary>
        ''' Only the first flag goes through its property. The other three are written straight to
        ''' their fields, which is equivalent because the properties only store the value.
        ''' </summary>
        Public Sub New(ByVal p_ZeigeRegisterkartenOben As Boolean, ByVal p_HoeheRegisterKarte As Integer, ByVal p_HoeheRegisterKarteAktiv As Integer, ByVal p_RegisterKartenHorizontal As Boolean)
            Me.isZeigeRegisterKartenOben = p_ZeigeRegisterkartenOben
            m_RegisterkarteHoehe = p_HoeheRegisterKarte
            m_AktiveRegisterkarteHoehe = p_HoeheRegisterKarteAktiv
            m_IsRegisterKarteHorizontal = p_RegisterKartenHorizontal
        End Sub

        ''' <summary>
        ''' Reads the source's private fields directly, which VB permits within the same class, and
        ''' copies all four values.
        ''' </summary>
        Public Sub New(ByVal p_NavEinstellung As NavigationsEinstellung)
            Me.isZeigeRegisterKartenOben = p_NavEinstellung.isZeigeRegisterKartenOben
            m_RegisterkarteHoehe = p_NavEinstellung.m_RegisterkarteHoehe
            m_AktiveRegisterkarteHoehe = p_NavEinstellung.m_AktiveRegisterkarteHoehe
            m_IsRegisterKarteHorizontal = p_NavEinstellung.m_IsRegisterKarteHorizontal
        End Sub

        Public Property isZeigeRegisterKartenOben As Boolean
            Get
                Return m_ZeigeRegisterKartenOben
            End Get
            Set(ByVal value As Boolean)
                m_ZeigeRegisterKartenOben = value
            End Set
        End Property

        Public Property registerKartenHoehe As Integer
            Get
                Return m_RegisterkarteHoehe
            End Get
            Set(ByVal value As Integer)
                m_RegisterkarteHoehe = value
            End Set
        End Property

        ''' <summary>
        ''' Stored independently of registerKartenHoehe; nothing here ties the two heights together
        ''' or keeps the active height at or above the normal one.
        ''' </summary>
        Public Property aktiveRegisterKartenHoehe As Integer
            Get
                Return m_AktiveRegisterkarteHoehe
            End Get
            Set(ByVal value As Integer)
                m_AktiveRegisterkarteHoehe = value
            End Set
        End Property

        Public Property isRegisterKarteHorizontal As Boolean
            Get
                Return m_IsRegisterKarteHorizontal
            End Get
            Set(ByVal value As Boolean)
                m_IsRegisterKarteHorizontal = value
            End Set
        End Property
    End Class
#End Region

#Region " User Frame "
    Partial Public Class UserFrameEinstellung

        ''' <summary>
        ''' The explicit False only restates the Boolean default; both constructors shown overwrite
        ''' it.
        ''' </summary>
        Private m_TitelToUpper As Boolean = False
        Private m_zeigePfeil As Boolean
        Private m_OffsetEckeObererRand As Integer
        Private m_OffsetEckeRechterRand As Integer
        ''' <summary>
        ''' A System.Drawing.Drawing2D.LinearGradientMode value: Horizontal, Vertical,
        ''' ForwardDiagonal or BackwardDiagonal.
        ''' </summary>
        Private m_FarbVerlauf As System.Drawing.Drawing2D.LinearGradientMode
        ''' <summary>
        ''' Exposed through the isZeigeOben property.
        ''' </summary>
        Private m_zeigeObenUnten As Boolean
        Private m_zeigeRechtsLinks As Boolean
        Private m_TextKey As String
        Private m_Hoehe As Integer
        Private m_PaddingTop As Integer
        Private m_PaddingLeft As Integer
        ''' <summary>
        ''' Exposed through isZeichneUnteresRechteck.
        ''' </summary>
        Private m_UnteresRechteck As Boolean
        Private m_FuelleBanner As Boolean
        Private m_ZeigeLinieUnterBanner As Boolean
        Private m_LinienFarbeUnten As System.Drawing.Color

        ''' <summary>
        ''' Takes fifteen values by position, one per field. Several neighbouring parameters share a
        ''' type (Integer offsets, height and paddings; many Boolean flags), so swapped arguments
        ''' still compile and simply land in the wrong field.
        ''' </summary>
        Public Sub New(ByVal p_ZeigePfeil As Boolean, ByVal p_OffsetOben As Integer, ByVal p_OffsetRechts As Integer, ByVal p_Verlauf As System.Drawing.Drawing2D.LinearGradientMode, ByVal p_ObenUnten As Boolean, ByVal p_LinksRechts As Boolean, ByVal p_TextKey As String, ByVal p_Hoehe As Integer, ByVal p_PaddingTop As Integer, ByVal p_PaddingLeft As Integer, ByVal p_unteresRechteck As Boolean, ByVal p_fuelleBanner As Boolean, ByVal p_LinieUnterBanner As Boolean, ByVal p_LinienFarbeUnten As System.Drawing.Color, ByVal p_titelToUpper As Boolean)
            m_zeigePfeil = p_ZeigePfeil
            m_OffsetEckeObererRand = p_OffsetOben
            m_OffsetEckeRechterRand = p_OffsetRechts
            m_FarbVerlauf = p_Verlauf
            m_zeigeObenUnten = p_ObenUnten
            m_zeigeRechtsLinks = p_LinksRechts
            m_TextKey = p_TextKey
            m_Hoehe = p_Hoehe
            m_PaddingTop = p_PaddingTop
            m_PaddingLeft = p_PaddingLeft
            m_UnteresRechteck = p_unteresRechteck
            m_FuelleBanner = p_fuelleBanner
            m_ZeigeLinieUnterBanner = p_LinieUnterBanner
            m_LinienFarbeUnten = p_LinienFarbeUnten
            m_TitelToUpper = p_titelToUpper
        End Sub

        ''' <summary>
        ''' Copies all fifteen values through the source's properties, one property per field, in an
        ''' order that differs from the field declarations. For example, isZeigeOben goes into
        ''' m_zeigeObenUnten and isZeichneUnteresRechteck goes into m_UnteresRechteck. The text key
        ''' string is shared, but strings are immutable.
        ''' </summary>
        Public Sub New(ByVal p_Einstellungen As UserFrameEinstellung)
            m_FarbVerlauf = p_Einstellungen.farbVerlauf
            m_zeigeObenUnten = p_Einstellungen.isZeigeOben
            m_PaddingTop = p_Einstellungen.paddingTop
            m_zeigeRechtsLinks = p_Einstellungen.isZeigeRechtsLinks
            m_LinienFarbeUnten = p_Einstellungen.linienFarbeUnten
            m_FuelleBanner = p_Einstellungen.fuelleBanner
            m_OffsetEckeRechterRand = p_Einstellungen.offsetEckeRechterRand
            m_ZeigeLinieUnterBanner = p_Einstellungen.isZeigeLinieUnterBanner
            m_OffsetEckeObererRand = p_Einstellungen.offsetEckeObererRand
            m_zeigePfeil = p_Einstellungen.isZeigePfeil
            m_UnteresRechteck = p_Einstellungen.isZeichneUnteresRechteck
            m_PaddingLeft = p_Einstellungen.paddingLeft
            m_TextKey = p_Einstellungen.textKey
            m_Hoehe = p_Einstellungen.hoehe
            m_TitelToUpper = p_Einstellungen.TitelToUpper
        End Sub

        ''' <summary>
        ''' Unlike the other properties of this class, the name starts with a capital letter; it
        ''' maps one-to-one to m_TitelToUpper.
        ''' </summary>
        Public Property TitelToUpper As Boolean
            Get
                Return m_TitelToUpper
            End Get
            Set(ByVal value As Boolean)
                m_TitelToUpper = value
            End Set
        End Property

        Public Property isZeigePfeil As Boolean
            Get
                Return m_zeigePfeil
            End Get
            Set(ByVal value As Boolean)
                m_zeigePfeil = value
            End Set
        End Property

        Public Property offsetEckeObererRand As Integer
            Get
                Return m_OffsetEckeObererRand
            End Get
            Set(ByVal value As Integer)
                m_OffsetEckeObererRand = value
            End Set
        End Property

        Public Property offsetEckeRechterRand As Integer
            Get
                Return m_OffsetEckeRechterRand
            End Get
            Set(ByVal value As Integer)
                m_OffsetEckeRechterRand = value
            End Set
        End Property

        ''' <summary>
        ''' Stores the gradient direction only; the colours it blends are not held in this class.
        ''' </summary>
        Public Property farbVerlauf As System.Drawing.Drawing2D.LinearGradientMode
            Get
                Return m_FarbVerlauf
            End Get
            Set(ByVal value As System.Drawing.Drawing2D.LinearGradientMode)
                m_FarbVerlauf = value
            End Set
        End Property

        Public Property isZeigeOben As Boolean
            Get
                Return m_zeigeObenUnten
            End Get
            Set(ByVal value As Boolean)
                m_zeigeObenUnten = value
            End Set
        End Property

        Public Property isZeigeRechtsLinks As Boolean
            Get
                Return m_zeigeRechtsLinks
            End Get
            Set(ByVal value As Boolean)
                m_zeigeRechtsLinks = value
            End Set
        End Property

        Public Property textKey As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        Public Property hoehe As Integer
            Get
                Return m_Hoehe
            End Get
            Set(ByVal value As Integer)
                m_Hoehe = value
            End Set
        End Property

        Public Property paddingTop As Integer
            Get
                Return m_PaddingTop
            End Get
            Set(ByVal value As Integer)
                m_PaddingTop = value
            End Set
        End Property

        Public Property paddingLeft As Integer
            Get
                Return m_PaddingLeft
            End Get
            Set(ByVal value As Integer)
                m_PaddingLeft = value
            End Set
        End Property

        Public Property isZeichneUnteresRechteck As Boolean
            Get
                Return m_UnteresRechteck
            End Get
            Set(ByVal value As Boolean)
                m_UnteresRechteck = value
            End Set
        End Property

        Public Property fuelleBanner As Boolean
            Get
                Return m_FuelleBanner
            End Get
            Set(ByVal value As Boolean)
                m_FuelleBanner = value
            End Set
        End Property

        Public Property isZeigeLinieUnterBanner As Boolean
            Get
                Return m_ZeigeLinieUnterBanner
            End Get
            Set(ByVal value As Boolean)
                m_ZeigeLinieUnterBanner = value
            End Set
        End Property

        Public Property linienFarbeUnten As System.Drawing.Color
            Get
                Return m_LinienFarbeUnten
            End Get
            Set(ByVal value As System.Drawing.Color)
                m_LinienFarbeUnten = value
            End Set
        End Property

    End Class
#End Region

#Region " Farbeinstellungen "

    ''' <summary>
    ''' A palette of twenty-seven named colours. Each property is a plain get/set over its own
    ''' field, so setting one never changes another, even where two defaults are the same value.
    ''' </summary>
    Public Class FarbEinstellung

        Private m_HeadLineForeColor As Color
        Private m_FontDefaultForeColor As Color
        Private m_DruckContentBackColor As Color
        Private m_DefaultBorderColor As Color
        Private m_DefaultForeColor As Color
        Private m_InhaltBorderColor As Color
        Private m_UserAuswahlmodustypForeColor As Color
        Private m_PVModuleFilterLineBackColor As Color
        Private m_LeftBackColor As Color
        Private m_HeaderTitleForeColor As Color
        Private m_headerAktiveTitleForeColor As Color
        Private m_DefaultSecondDefaultBackColor As Color
        Private m_SecondDefaultForeColor As Color
        Private m_SubBackColor As Color
        Private m_SubAktivBackColor As Color
        Private m_DefaultErrorForeColor As Color
        Private m_LightGrayBackColor As Color
        Private m_LightBlueGrayBackColor As Color
        Private m_BackColor As Color
        Private m_ContentBackColor As Color
        Private m_DefaultBackColor As Color
        Private m_RedHighlightingColor As Color
        Private m_HiglightBackColor As Color
        Private m_HighlightSecondBackColor As Color
        Private m_DarkHighlightBackColor As Color
        Private m_defaultHeadlineBackColor As Color
        Private m_defaultHeadlineSecondBackColor As Color

        ''' <summary>
        ''' Gives every one of the twenty-seven fields a value. Nine start as Color.Black, four as
        ''' Color.White, one as LightGray and one as LightSalmon, and the rest as RGB triples built
        ''' with Color.FromArgb, which uses an alpha of 255.
        ''' </summary>
        Public Sub New()
            m_HeadLineForeColor = Color.Black
            m_FontDefaultForeColor = Color.Black
            m_DruckContentBackColor = Color.Black
            m_DefaultBorderColor = Color.Black
            m_DefaultForeColor = Color.Black
            m_InhaltBorderColor = Color.Black
            m_UserAuswahlmodustypForeColor = Color.Black
            m_PVModuleFilterLineBackColor = Color.Black
            m_LeftBackColor = Color.Black
            m_HeaderTitleForeColor = Color.White
            m_headerAktiveTitleForeColor = Color.LightGray
            m_DefaultSecondDefaultBackColor = Color.White
            m_SecondDefaultForeColor = Color.White
            ' This triple appears only here; no other default in the palette matches it.
            m_SubBackColor = Color.FromArgb(39, 58, 137)
            m_SubAktivBackColor = Color.White
            m_DefaultErrorForeColor = Color.LightSalmon
            m_LightGrayBackColor = Color.FromArgb(165, 165, 165)
            m_LightBlueGrayBackColor = Color.FromArgb(217, 227, 234)
            ' backColor, contentBackColor and defaultBackColor all start at (241, 242, 236). They
            ' are separate fields, so changing one leaves the other two at the default.
            m_BackColor = Color.FromArgb(241, 242, 236)
            m_ContentBackColor = Color.FromArgb(241, 242, 236)
            m_DefaultBackColor = Color.FromArgb(241, 242, 236)
            m_RedHighlightingColor = Color.FromArgb(255, 0, 0)
            m_HiglightBackColor = Color.FromArgb(255, 120, 2)
            ' highlightSecondBackColor and defaultHeadlineBackColor both start at (255, 154, 0)
            ' but are stored separately.
            m_HighlightSecondBackColor = Color.FromArgb(255, 154, 0)
            ' darkHighlightBackcolor and defaultHeadlineSecondBackColor both start at (255, 98, 0)
            ' but are stored separately.
            m_DarkHighlightBackColor = Color.FromArgb(255, 98, 0)
            m_defaultHeadlineBackColor = Color.FromArgb(255, 154, 0)
            m_defaultHeadlineSecondBackColor = Color.FromArgb(255, 98, 0)
        End Sub

        ''' <summary>
        ''' Returns a new instance on every call, so a caller can change the result without
        ''' affecting other holders of the defaults.
        ''' </summary>
        Public Shared Function getStandardEinstellungen() As FarbEinstellung
            Dim dieStandardEinstellungen As New FarbEinstellung
            Return dieStandardEinstellungen
        End Function

#Region "Default Farben"

        ' Farbe der Ueberschrift auf der Registerkarte.
        Public Property headLineForeColor As Color
            Get
                Return m_HeadLineForeColor
            End Get
            Set(ByVal value As Color)
                m_HeadLineForeColor = value
            End Set
        End Property

        ' Standard Fornterfarbe eines Reiters auf der Bildflaeche
        Public Property RegKartenDefaultForeColor As Color
            Get
                ' Backed by m_FontDefaultForeColor; the property name and the field name differ,
                ' and the default is black.
                Return m_FontDefaultForeColor
            End Get
            Set(ByVal value As Color)
                m_FontDefaultForeColor = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as black, the same as the other eight black defaults, but is stored independently
        ''' of them.
        ''' </summary>
        Public Property druckContentBackColor As Color
            Get
                Return m_DruckContentBackColor
            End Get
            Set(ByVal value As Color)
                m_DruckContentBackColor = value
            End Set
        End Property

        Public Property defaultBorderColor As Color
            Get
                Return m_DefaultBorderColor
            End Get
            Set(ByVal value As Color)
                m_DefaultBorderColor = value
            End Set
        End Property

        Public Property defaultForeColor As Color
            Get
                Return m_DefaultForeColor
            End Get
            Set(ByVal value As Color)
                m_DefaultForeColor = value
            End Set
        End Property

        Public Property inhaltBorderColor As Color
            Get
                Return m_InhaltBorderColor
            End Get
            Set(ByVal value As Color)
                m_InhaltBorderColor = value
            End Set
        End Property

        Public Property userAuswahlModustypForeColor As Color
            Get
                Return m_UserAuswahlmodustypForeColor
            End Get
            Set(ByVal value As Color)
                m_UserAuswahlmodustypForeColor = value
            End Set
        End Property

#End Region

#Region "Navigationsfarben"
        Public Property PVModuleFilterLineBackColor As Color
            Get
                Return m_PVModuleFilterLineBackColor
            End Get
            Set(ByVal value As Color)
                m_PVModuleFilterLineBackColor = value
            End Set
        End Property

        ''' <summary>
        ''' Backed by m_LeftBackColor, which starts as black.
        ''' </summary>
        Public Property regKartenTopBackColor As Color
            Get
                Return m_LeftBackColor
            End Get
            Set(ByVal value As Color)
                m_LeftBackColor = value
            End Set
        End Property

#End Region

#Region " Header "

        Public Property headerTitleForeColor As Color
            Get
                Return m_HeaderTitleForeColor
            End Get
            Set(ByVal value As Color)
                m_HeaderTitleForeColor = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as LightGray, while headerTitleForeColor starts as White.
        ''' </summary>
        Public Property headerAktiveTitleForeColor As Color
            Get
                Return m_headerAktiveTitleForeColor
            End Get
            Set(ByVal value As Color)
                m_headerAktiveTitleForeColor = value
            End Set
        End Property

#End Region

#Region "Seitenleiste"

        ''' <summary>
        ''' Starts as White and is independent of secondDefaultForeColor, which also starts as
        ''' White.
        ''' </summary>
        Public Property defaultSecondDefaultBackColor As Color
            Get
                Return m_DefaultSecondDefaultBackColor
            End Get
            Set(ByVal value As Color)
                m_DefaultSecondDefaultBackColor = value
            End Set
        End Property

        Public Property secondDefaultForeColor As Color
            Get
                Return m_SecondDefaultForeColor
            End Get
            Set(ByVal value As Color)
                m_SecondDefaultForeColor = value
            End Set
        End Property

        Public Property regKartensubBackColor As Color
            Get
                ' Stored in m_SubBackColor, which starts as the dark band (39, 58, 137) that first-level steps sit on.
                Return m_SubBackColor
            End Get
            Set(ByVal value As Color)
                m_SubBackColor = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as White, while regKartensubBackColor starts as the (39, 58, 137) triple.
        ''' </summary>
        Public Property regKartenAktivsubBackColor As Color
            Get
                Return m_SubAktivBackColor
            End Get
            Set(ByVal value As Color)
                m_SubAktivBackColor = value
            End Set
        End Property

#End Region

#Region "Textboxen"

        ''' <summary>
        ''' Starts as the named colour LightSalmon rather than an RGB triple.
        ''' </summary>
        Public Property defaultErrorForeColor As Color
            Get
                Return m_DefaultErrorForeColor
            End Get
            Set(ByVal value As Color)
                m_DefaultErrorForeColor = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at (165, 165, 165).
        ''' </summary>
        Public Property lightGrayBackColor As Color
            Get
                Return m_LightGrayBackColor
            End Get
            Set(ByVal value As Color)
                m_LightGrayBackColor = value
            End Set
        End Property

        ''' <summary>
        ''' Backed by m_LightBlueGrayBackColor, which starts at (217, 227, 234); the property and
        ''' field names differ.
        ''' </summary>
        Public Property regKartenDefaultBackColor As Color
            Get
                Return m_LightBlueGrayBackColor
            End Get
            Set(ByVal value As Color)
                m_LightBlueGrayBackColor = value
            End Set
        End Property

#End Region

#Region " Flächen "
        Public Property backColor As Color
            Get
                Return m_BackColor
            End Get
            Set(ByVal value As Color)
                m_BackColor = value
            End Set
        End Property

        Public Property contentBackColor As Color
            Get
                Return m_ContentBackColor
            End Get
            Set(ByVal value As Color)
                m_ContentBackColor = value
            End Set
        End Property

        Public Property defaultBackColor As Color
            Get
                Return m_DefaultBackColor
            End Get
            Set(ByVal value As Color)
                m_DefaultBackColor = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at (255, 0, 0), which is the same value as Color.Red apart from the named-colour
        ''' flag. Color equality compares that flag as well, so the two do not test equal.
        ''' </summary>
        Public Property redHighlightingColor As Color
            Get
                Return m_RedHighlightingColor
            End Get
            Set(ByVal value As Color)
                m_RedHighlightingColor = value
            End Set
        End Property

        ''' <summary>
        ''' Backed by m_HiglightBackColor, which starts at (255, 120, 2) and differs from the second
        ''' and dark highlight defaults.
        ''' </summary>
        Public Property highlightBackColor As Color
            Get
                Return m_HiglightBackColor
            End Get
            Set(ByVal value As Color)
                m_HiglightBackColor = value
            End Set
        End Property

        Public Property highlightSecondBackColor As Color
            Get
                Return m_HighlightSecondBackColor
            End Get
            Set(ByVal value As Color)
                m_HighlightSecondBackColor = value
            End Set
        End Property

        Public Property darkHighlightBackcolor As Color
            Get
                Return m_DarkHighlightBackColor
            End Get
            Set(ByVal value As Color)
                m_DarkHighlightBackColor = value
            End Set
        End Property

#End Region

#Region "Icons"

        ''' <summary>
        ''' Shares its default with highlightSecondBackColor. Changing either one later does not
        ''' change the other.
        ''' </summary>
        Public Property defaultHeadlineBackColor As Color
            Get
                Return m_defaultHeadlineBackColor
            End Get
            Set(ByVal value As Color)
                m_defaultHeadlineBackColor = value
            End Set
        End Property

        ''' <summary>
        ''' Shares its default with darkHighlightBackcolor. Changing either one later does not
        ''' change the other.
        ''' </summary>
        Public Property defaultHeadlineSecondBackColor As Color
            Get
                Return m_defaultHeadlineSecondBackColor
            End Get
            Set(ByVal value As Color)
                m_defaultHeadlineSecondBackColor = value
            End Set
        End Property

#End Region

    End Class

#End Region

End Class
