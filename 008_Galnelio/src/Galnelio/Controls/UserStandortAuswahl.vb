' Provides a location picker: four cascading combo boxes (continent, country, region, place) and a
' supplier combo, with designer-settable label and combo sizes, positions and visibility. Choosing
' an entry in one location combo refills the next one from m_StandortListe and selects its first
' entry, so one change ripples down to the place combo. The place and supplier changes are passed
' to the host through events, gated by semaphore_OrtChanged so that setzteStandortAufGUI can
' repopulate everything without raising them. setzeStandortListe must be called before any combo
' is filled, because every refill reads that list. Option Strict Off permits the late-bound ".ID"
' calls on untyped SelectedItem values.
Option Strict Off
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ
Namespace Galnelio.Controls
Partial Public Class UserStandortAuswahl


    ''' <summary>
    ''' Raised after a user-driven place change with the full place ID, the country item's ID and
    ''' fillLieferanten as a callback, so the handler can push the matching supplier list back into
    ''' comboLieferant.
    ''' </summary>
    Public Event OrtChanged(ByVal sender As Object, ByVal kompletteID As String, ByVal land As String, ByVal p_func As delegateFillLieferanten)
    ''' <summary>
    ''' Raised when the supplier selection changes while semaphore_OrtChanged is True and
    ''' DonotRaiseLieferantChanged is False.
    ''' </summary>
    Public Event LieferantChanged(ByVal sender As Object, ByVal kompletteID As String, ByVal land As String, ByVal p_lieferant As Lieferant)
    Public Event HoleLieferantVonStandort(ByVal sender As Object, ByVal kompletteID As String, ByVal p_func As delegateFillLieferanten)
    ''' <summary>
    ''' Carries the continent number as text and the two-character country part, for example "2" and
    ''' "05" for a country item ID "205".
    ''' </summary>
    Public Event LandChanged(ByVal sender As Object, ByVal p_KontinentID As String, ByVal p_LandID As String)

    ''' <summary>
    ''' Source of every continent, country, region and place list; it stays Nothing until
    ''' setzeStandortListe runs.
    ''' </summary>
    Private m_StandortListe As StandortListe
    ''' <summary>
    ''' Default country and continent parts used when setzteStandortAufGUI gets no location; the
    ''' default country item is found by matching their concatenation.
    ''' </summary>
    Private c_defaultLandID As String
    Private c_defaultKontinentID As String
    ''' <summary>
    ''' While False, comboOrt and comboLieferant changes raise no events; setzteStandortAufGUI
    ''' clears it during programmatic refills and sets it again afterwards.
    ''' </summary>
    Private semaphore_OrtChanged As Boolean = False
    ''' <summary>
    ''' Public switch that silences LieferantChanged entirely, set around the supplier refill in
    ''' setzteStandortAufGUI.
    ''' </summary>
    Public DonotRaiseLieferantChanged As Boolean

    ''' <summary>
    ''' Callback type handed out with OrtChanged and HoleLieferantVonStandort; fillLieferanten
    ''' matches it.
    ''' </summary>
    Public Delegate Sub delegateFillLieferanten(ByVal p_list As List(Of Lieferant))


#Region "Standort Gui"
#Region "Optik"
    ''' <summary>
    ''' The DefaultValue attributes below only tell the designer which value needs no serialization;
    ''' the backing fields start at their type defaults until a setter runs.
    ''' </summary>
    Private m_LabelSize As Size
    ''' <summary>
    ''' Sichtbarkeit , Location , Size , Text
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Label Groesse")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Size), "35, 15")> _
    Public Property LabelSize() As Size
        Get
            Return m_LabelSize
        End Get
        Set(ByVal value As Size)
            m_LabelSize = value
            ' Applies the new size to all labels at once, so changing the property at runtime
            ' resizes them immediately.
            setzeLabelSize()
        End Set
    End Property
    Private m_ComboSize As Size
    ''' <summary>
    ''' Sichtbarkeit , Location , Size , Text
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Label Groesse")> _
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Size), "200, 23")> _
    Public Property ComboSize() As Size
        Get
            Return m_ComboSize
        End Get
        Set(ByVal value As Size)
            m_ComboSize = value
            ' Also sets each DropDownWidth so the open list is exactly as wide as the combo.
            setzeComboSize()
        End Set
    End Property

#Region "Kontinent"

    Private m_KontinentVisible As Boolean
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Sind die Kontinente sichtbar")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "true")> _
    Public Property KontinentVisible() As Boolean
        Get
            Return m_KontinentVisible
        End Get
        Set(ByVal value As Boolean)
            m_KontinentVisible = value
            ' Label and combo are shown or hidden together as a pair.
            setzeKontinentVisible()
        End Set
    End Property

    Private m_LabKontinentLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Kontinente Labels")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "0, 0")> _
    Public Property LabKontinentLocation() As Point
        Get
            Return m_LabKontinentLocation
        End Get
        Set(ByVal value As Point)
            m_LabKontinentLocation = value
            ' Both label and combo are repositioned from the current property values, whichever of
            ' the two changed.
            positoniereKontinent()
        End Set
    End Property

    Private m_ComboKontinentLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location  der Kontinente Combobox")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "30, 0")> _
    Public Property ComboKontinentLocation() As Point
        Get
            Return m_ComboKontinentLocation
        End Get
        Set(ByVal value As Point)
            m_ComboKontinentLocation = value
            positoniereKontinent()
        End Set
    End Property
#End Region
#Region "Land"
    Private m_LandVisible As Boolean
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Sind die Länder sichtbar")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "true")> _
    Public Property LandVisible() As Boolean
        Get
            Return m_LandVisible
        End Get
        Set(ByVal value As Boolean)
            m_LandVisible = value
            setzeLandVisible()
        End Set
    End Property

    Private m_LabLandLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Laender Labels")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "0, 0")> _
    Public Property LabLandLocation() As Point
        Get
            Return m_LabLandLocation
        End Get
        Set(ByVal value As Point)
            m_LabLandLocation = value
            positoniereLand()
        End Set
    End Property

    Private m_ComboLandLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Laender Combobox")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "50,0")> _
    Public Property ComboLandLocation() As Point
        Get
            Return m_ComboLandLocation
        End Get
        Set(ByVal value As Point)
            m_ComboLandLocation = value
            positoniereLand()
        End Set
    End Property
#End Region
#Region "Region"
    Private m_RegionVisible As Boolean
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Sind die Regionen sichtbar")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "true")> _
    Public Property RegionVisible() As Boolean
        Get
            Return m_RegionVisible
        End Get
        Set(ByVal value As Boolean)
            m_RegionVisible = value
            setzeRegionVisible()
        End Set
    End Property

    Private m_LabRegionLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Region Labels")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "0, 30")> _
    Public Property LabRegionLocation() As Point
        Get
            Return m_LabRegionLocation
        End Get
        Set(ByVal value As Point)
            m_LabRegionLocation = value
            positoniereRegion()
        End Set
    End Property

    Private m_ComboRegionLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Region Combobox")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "50, 30")> _
    Public Property ComboRegionLocation() As Point
        Get
            Return m_ComboRegionLocation
        End Get
        Set(ByVal value As Point)
            m_ComboRegionLocation = value
            positoniereRegion()
        End Set
    End Property
#End Region
#Region "Ort"
    Private m_OrtVisible As Boolean
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Sind die Orte sichtbar")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "true")> _
    Public Property OrtVisible() As Boolean
        Get
            Return m_OrtVisible
        End Get
        Set(ByVal value As Boolean)
            m_OrtVisible = value
            setzeOrtVisible()
        End Set
    End Property

    Private m_LabOrtLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Ort Labels")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "0, 60")> _
    Public Property LabOrtLocation() As Point
        Get
            Return m_LabOrtLocation
        End Get
        Set(ByVal value As Point)
            m_LabOrtLocation = value
            positoniereOrt()
        End Set
    End Property

    Private m_ComboOrtLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Orte Combobox")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "50, 60")> _
    Public Property ComboOrtLocation() As Point
        Get
            Return m_ComboOrtLocation
        End Get
        Set(ByVal value As Point)
            m_ComboOrtLocation = value
            positoniereOrt()
        End Set
    End Property
#End Region
#Region "Lieferant"
    Private m_LieferantVisible As Boolean
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Sind die Lieferanten sichtbar")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "true")> _
    Public Property LieferantVisible() As Boolean
        Get
            Return m_LieferantVisible
        End Get
        Set(ByVal value As Boolean)
            m_LieferantVisible = value
            setzeLieferantenVisible()
        End Set
    End Property

    Private m_LieferantLabLocation As Point

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Lieferant Labels")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "0, 60")> _
    Public Property LieferantLabLocation() As Point
        Get
            Return m_LieferantLabLocation
        End Get
        Set(ByVal value As Point)
            m_LieferantLabLocation = value
            positoniereLieferant()
        End Set
    End Property

    Private m_LieferantComboLocation As Point
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("Location der Lieferant Combobox")> _
    <System.ComponentModel.DefaultValue(GetType(Point), "50, 60")> _
    Public Property LieferantComboLocation() As Point
        Get
            Return m_LieferantComboLocation
        End Get
        Set(ByVal value As Point)
            m_LieferantComboLocation = value
            positoniereLieferant()
        End Set
    End Property
#End Region
#End Region
#End Region

#Region "Raise Events"

    Private Sub comboKontinent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboKontinent.SelectedIndexChanged
        comboLand.Items.Clear()
        ' The first character of a continent item's ID is its number, for example ID "2" gives 2;
        ' clearing comboLand first drops the old selection.
        comboLand.Items.AddRange(m_StandortListe.getLaender(CInt(TryCast(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1))))

        ' Selecting the first country fires comboLand_SelectedIndexChanged, which continues the
        ' cascade down to regions and places.
        If (Not comboKontinent.SelectedIndex = -1) And comboLand.Items.Count > 0 Then
            comboLand.SelectedIndex = 0
        End If
    End Sub

    Private Sub comboLand_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboLand.SelectedIndexChanged
        comboRegion.Items.Clear()
        ' Country item IDs carry the continent digit followed by two country characters, so
        ' Substring(1, 2) on "205" yields "05", passed on as 5.
        comboRegion.Items.AddRange(m_StandortListe.getRegionen(CInt(TryCast(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1)), CInt(TryCast(comboLand.SelectedItem, ComboBoxItemListe).ID.Substring(1, 2))))

        ' The event fires on every country change, including programmatic ones, since it is not
        ' gated by semaphore_OrtChanged.
        RaiseEvent LandChanged(Me, CStr(CInt(TryCast(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1))), TryCast(comboLand.SelectedItem, ComboBoxItemListe).ID.Substring(1, 2))

        ' Picking the first region triggers comboRegion_SelectedIndexChanged and so refills the
        ' places.
        If (Not comboLand.SelectedIndex = -1) And comboRegion.Items.Count > 0 Then
            comboRegion.SelectedIndex = 0
        End If
    End Sub

    Private Sub comboRegion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboRegion.SelectedIndexChanged
        comboOrt.Items.Clear()
        ' Region item IDs are continent (1) plus country (2) plus region (3) characters; for
        ' "205017" Substring(3, 3) gives "017", passed as 17.
        comboOrt.Items.AddRange(m_StandortListe.getOrte(CInt(TryCast(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1)), CInt(TryCast(comboLand.SelectedItem, ComboBoxItemListe).ID.Substring(1, 2)), CInt(TryCast(comboRegion.SelectedItem, ComboBoxItemListe).ID.Substring(3, 3))))

        ' Choosing the first place fires comboOrt_SelectedIndexChanged, which raises OrtChanged
        ' only when semaphore_OrtChanged is set.
        If (Not comboLand.SelectedIndex = -1) And _
           (Not comboRegion.SelectedIndex = -1) And _
           comboOrt.Items.Count > 0 Then
            comboOrt.SelectedIndex = 0
        End If
    End Sub

    Private Sub comboOrt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboOrt.SelectedIndexChanged
        ' Programmatic refills run with the flag False, so only user-driven or fully initialised
        ' changes reach the host.
        If Not semaphore_OrtChanged Then Exit Sub

        Dim ortGeaendert As Boolean = True
        ' Reselecting the project's current place counts as no change, so the host is still
        ' informed but no reset question follows.
        If CType(comboOrt.SelectedItem, ComboBoxItemListe).ID = Global.ModPVscout.g_projekt.Standort.ID Then
            ortGeaendert = False
        End If

        ' fillLieferanten is passed by address so the host can load the suppliers of the new place
        ' and hand them straight back to this control.
        RaiseEvent OrtChanged(Me, CType(comboOrt.SelectedItem, ComboBoxItemListe).ID, comboLand.SelectedItem.ID, AddressOf fillLieferanten)

        ' The reset question is only asked when the project exists and already holds at least one
        ' combination, each level checked before it is dereferenced.
        If ortGeaendert Then
            If Global.ModPVscout.g_projekt IsNot Nothing Then
                If Global.ModPVscout.g_projekt.Kombination IsNot Nothing Then
                    If Global.ModPVscout.g_projekt.KombinationListe IsNot Nothing Then
                        If Global.ModPVscout.g_projekt.Kombination.getKombinationen().Count > 0 Then
                            If Global.ModPVscout.g_projekt.Kombination.getKombination(0) IsNot Nothing Then
                                ' Only a "Yes" answer discards the current combination; a "No"
                                ' keeps it while the new place stays selected.
                                If MsgBox(Global.PVscout.Sprache.Sprache.getText("SimulationsOptionenLoeschen"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Global.PVscout.Sprache.Sprache.getText("Warnung")) = MsgBoxResult.Yes Then
                                    resetAktuelleKombination()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub comboLieferant_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboLieferant.SelectedIndexChanged
        ' DonotRaiseLieferantChanged takes precedence over the semaphore, so either one alone
        ' suppresses the event.
        If DonotRaiseLieferantChanged Then
            Exit Sub
        End If
        If semaphore_OrtChanged Then
            ' Sends the selected place ID with the supplier so the host can tie the supplier to
            ' that place.
            RaiseEvent LieferantChanged(Me, CType(comboOrt.SelectedItem, ComboBoxItemListe).ID, comboLand.SelectedItem.ID, CType(comboLieferant.SelectedItem, Lieferant))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' im controlloop werden kontrolle fuer den Lieferanten hinzugefuegt
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fillLieferanten(ByVal p_list As List(Of Lieferant))
        ' Clearing the items and the selections below them fires
        ' comboLieferant_SelectedIndexChanged, which is why callers set DonotRaiseLieferantChanged
        ' or clear the semaphore around this call.
        comboLieferant.Items.Clear()

        ' A Nothing list leaves the combo empty instead of failing.
        If Not p_list Is Nothing Then

            For Each l As Lieferant In p_list
                comboLieferant.Items.Add(l)
            Next
        End If
        Dim i As Integer = 0
        For Each l As Lieferant In comboLieferant.Items
            ' LIEFERANT_SELVOLOR is preferred when present; otherwise the first entry is used.
            If Lieferant.Equals(l, Lieferant.LIEFERANT_SELVOLOR) Then
                comboLieferant.SelectedIndex = i
                Exit For
            End If
            i += 1
        Next
        ' Falls back to the first supplier only when no preferred entry matched; with zero items
        ' the index stays -1.
        If comboLieferant.Items.Count > 0 Then
            If comboLieferant.SelectedIndex = -1 Then
                comboLieferant.SelectedIndex = 0
            End If
        End If

        ' A single choice or none is not worth selecting, so the combo is disabled; for example 1
        ' item disables it, 2 items enable it.
        If comboLieferant.Items.Count <= 1 Then
            comboLieferant.Enabled = False
        Else
            comboLieferant.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' NUR als defaultzuweisung , wenn im Programm nur eine standort belegt wird .
    ''' </summary>
    ''' <param name="p_StandortListe"></param>
    ''' <remarks></remarks>
    Public Sub setzeStandortListe(ByVal p_StandortListe As StandortListe)
        ' Must run before setzteStandortAufGUI or any combo handler, since they all read from this
        ' list.
        m_StandortListe = p_StandortListe

    End Sub

    ''' <summary>
    ''' setzt den Standort auf die GUI
    ''' </summary>
    ''' <param name="p_standort"></param>
    ''' <param name="p_listLieferanten"></param>
    ''' <remarks>für die setzteStandortAufGUI(p_standort As Standort) wird die comboOrt triggern , und bei change werden dann automatischh die Lieferanten geladen </remarks>
    Public Sub setzteStandortAufGUI(ByVal p_standort As Galnelio.Standort.Standort, ByVal p_listLieferanten As List(Of Lieferant))
        ' Filling the suppliers first means the called overload finds its supplier already present
        ' and skips its own lookup.
        fillLieferanten(p_listLieferanten)
        setzteStandortAufGUI(p_standort)
        ' Covers a location without a supplier, where the overload may leave the combo unselected.
        If comboLieferant.SelectedIndex = -1 Then
            If comboLieferant.Items.Count > 0 Then
                comboLieferant.SelectedIndex = 0
            End If
        End If
    End Sub

    Public Sub setzteStandortAufGUI(Optional ByVal p_standort As Galnelio.Standort.Standort = Nothing)
        If p_standort IsNot Nothing Then
            Try
                ' Reloads suppliers for the full place ID when the combo is empty, the location
                ' has no supplier, or the current list does not contain it; the flag keeps the
                ' refill from raising LieferantChanged.
                If comboLieferant.Items.Count = 0 OrElse p_standort.Lieferant Is Nothing OrElse Not comboLieferant.Items.Contains(p_standort.Lieferant) Then
                    DonotRaiseLieferantChanged = True
                    fillLieferanten(Global.ModPVscout.getLieferantenVonEinerKonplettenID(p_standort.ID))
                    DonotRaiseLieferantChanged = False
                End If
                ' If the lookup returned nothing, the location's own supplier becomes the only
                ' entry so it can still be shown.
                If comboLieferant.Items.Count = 0 Then
                    If p_standort.Lieferant <> Nothing Then
                        comboLieferant.Items.Add(p_standort.Lieferant)
                    End If
                End If
                If comboLieferant.Items.Count > 0 Then
                    ' Selecting the supplier with the semaphore cleared keeps LieferantChanged
                    ' from firing for this programmatic choice.
                    semaphore_OrtChanged = False
                    comboLieferant.SelectedItem = p_standort.Lieferant
                    semaphore_OrtChanged = True
                End If
            Catch ex As Exception
            End Try
        End If

        ' Without a location, the combos are built from the defaults; each level sits in its own
        ' Try so a failure at one level still lets the later levels try.
        If p_standort Is Nothing Then
            Try
                ' Cleared so the cascading handlers fired by each SelectedIndex assignment below
                ' do not raise OrtChanged.
                semaphore_OrtChanged = False
                comboKontinent.Items.Clear()
                comboKontinent.Items.AddRange(m_StandortListe.getKontinente())

                For i As Integer = 0 To comboKontinent.Items.Count - 1
                    ' The continent item whose ID equals c_defaultKontinentID is chosen; if none
                    ' matches, the first continent is used.
                    If CType(comboKontinent.Items(i), ComboBoxItemListe).ID = c_defaultKontinentID Then
                        comboKontinent.SelectedIndex = i
                        Exit For
                    End If
                Next
                If comboKontinent.SelectedIndex = -1 And comboKontinent.Items.Count > 0 Then
                    comboKontinent.SelectedIndex = 0
                End If
            Catch ex As Exception
                Console.WriteLine("standortKontinentFehler")
            End Try

            Try
                comboLand.Items.Clear()
                ' Refilled explicitly even though the continent selection has already cascaded, so
                ' the default country can be chosen from a known list.
                comboLand.Items.AddRange(m_StandortListe.getLaender(CInt(CType(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1))))

                For i As Integer = 0 To comboLand.Items.Count - 1
                    ' Country item IDs contain the continent digit, so the default is matched as
                    ' continent plus country, for example "2" & "05" = "205".
                    If CType(comboLand.Items(i), ComboBoxItemListe).ID = c_defaultKontinentID & c_defaultLandID Then
                        comboLand.SelectedIndex = i
                        Exit For
                    End If
                Next
                If comboLand.SelectedIndex = -1 And comboLand.Items.Count > 0 Then
                    comboLand.SelectedIndex = 0
                End If
            Catch ex As Exception
            End Try

            Try
                comboRegion.Items.Clear()
                comboRegion.Items.AddRange(m_StandortListe.getRegionen(CInt(CType(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1)), CInt(CType(comboLand.SelectedItem, ComboBoxItemListe).ID.Substring(1, 2))))
                If comboRegion.Items.Count > 0 Then
                    comboRegion.SelectedIndex = 0
                End If
            Catch ex As Exception
            End Try

            Try
                comboOrt.Items.Clear()
                comboOrt.Items.AddRange(m_StandortListe.getOrte(CInt(CType(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1)), CInt(CType(comboLand.SelectedItem, ComboBoxItemListe).ID.Substring(1, 2)), CInt(CType(comboRegion.SelectedItem, ComboBoxItemListe).ID.Substring(3, 3))))
                If comboOrt.Items.Count > 0 Then
                    comboOrt.SelectedIndex = 0
                End If
                ' Events are enabled again only if the place step completes; an exception earlier
                ' in this block leaves the semaphore False.
                semaphore_OrtChanged = True
            Catch ex As Exception
            End Try
        Else
            ' Cleared so neither the supplier selection nor the cascading refills below raise
            ' events.
            semaphore_OrtChanged = False
            Dim index As Integer = 0
            If p_standort.Lieferant IsNot Nothing Then
                ' Every matching supplier updates the index with no early exit, so the last match
                ' in the list is the one selected.
                For Each l As Lieferant In comboLieferant.Items
                    If l = p_standort.Lieferant Then
                        comboLieferant.SelectedIndex = index
                    End If
                    index += 1
                Next
            End If

            ' The location's own parts are reused to build the item IDs; the numeric overloads of
            ' the StandortListe getters take them through CInt, so "05" becomes 5.
            Dim idKontinent As String = p_standort.IDKontinent
            Dim idLand As String = p_standort.IDLand
            Dim idRegion As String = p_standort.IDRegion
            Dim idOrt As String = p_standort.IDOrt

            Try
                comboKontinent.Items.Clear()
                comboKontinent.Items.AddRange(m_StandortListe.getKontinente())
                ' If no continent matches, the index stays -1 and the fallback after the branches
                ' picks the first one.
                For i As Integer = 0 To comboKontinent.Items.Count - 1
                    If CType(comboKontinent.Items(i), ComboBoxItemListe).ID = idKontinent Then
                        comboKontinent.SelectedIndex = i
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try

            Try
                comboLand.Items.Clear()
                comboLand.Items.AddRange(m_StandortListe.getLaender(CInt(idKontinent)))
                For i As Integer = 0 To comboLand.Items.Count - 1
                    ' The country item ID is continent plus country, so the two parts are
                    ' concatenated before comparing.
                    If CType(comboLand.Items(i), ComboBoxItemListe).ID = idKontinent & idLand Then
                        comboLand.SelectedIndex = i
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try

            Try
                comboRegion.Items.Clear()
                comboRegion.Items.AddRange(m_StandortListe.getRegionen(CInt(idKontinent), CInt(idLand)))
                For i As Integer = 0 To comboRegion.Items.Count - 1
                    ' Region IDs extend the country ID by the region part, for example "205" &
                    ' "017" = "205017".
                    If CType(comboRegion.Items(i), ComboBoxItemListe).ID = idKontinent & idLand & idRegion Then
                        comboRegion.SelectedIndex = i
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try

            Try
                comboOrt.Items.Clear()
                comboOrt.Items.AddRange(m_StandortListe.getOrte(CInt(idKontinent), CInt(idLand), CInt(idRegion)))
                For i As Integer = 0 To comboOrt.Items.Count - 1
                    ' Place IDs carry all four parts; the semaphore is set again only when the
                    ' exact place is found.
                    If CType(comboOrt.Items(i), ComboBoxItemListe).ID = idKontinent & idLand & idRegion & idOrt Then
                        comboOrt.SelectedIndex = i
                        semaphore_OrtChanged = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine(ex.Message & " " & ex.StackTrace)
            End Try
        End If

        ' Any level still unselected falls back to its first entry; in the Else branch with no
        ' matching place the semaphore is still False here, so that fallback raises no OrtChanged.
        If comboKontinent.SelectedIndex = -1 AndAlso comboKontinent.Items.Count > 0 Then
            comboKontinent.SelectedIndex = 0
        End If
        If comboLand.SelectedIndex = -1 AndAlso comboLand.Items.Count > 0 Then
            comboLand.SelectedIndex = 0
        End If
        If comboRegion.SelectedIndex = -1 AndAlso comboRegion.Items.Count > 0 Then
            comboRegion.SelectedIndex = 0
        End If
        If comboOrt.SelectedIndex = -1 AndAlso comboOrt.Items.Count > 0 Then
            comboOrt.SelectedIndex = 0
        End If
        If comboLieferant.SelectedIndex = -1 AndAlso comboLieferant.Items.Count > 0 Then
            comboLieferant.SelectedIndex = 0
        End If
        ' Only disables; re-enabling for several suppliers happens in fillLieferanten.
        If comboLieferant.Items.Count <= 1 Then
            comboLieferant.Enabled = False
        End If
    End Sub

#Region "Methoden"

#Region "Setzte die Sichtbarkeit"

    ''' <summary>
    ''' All four location labels share one size so their combos line up.
    ''' </summary>
    Private Sub setzeLabelSize()
        labKontinent.Size = m_LabelSize
        labLand.Size = m_LabelSize
        labRegion.Size = m_LabelSize
        labOrt.Size = m_LabelSize
        ' In the alternative design the supplier label is 5 pixels wider, for example 35 x 15
        ' becomes 40 x 15.
        If PVscout20Design() Then
            labLieferant.Size = New System.Drawing.Size(m_LabelSize.Width + 5, m_LabelSize.Height)
        Else
            labLieferant.Size = m_LabelSize
        End If
    End Sub

    ''' <summary>
    ''' Every combo, including the supplier combo, gets the same size and a matching drop-down
    ''' width.
    ''' </summary>
    Private Sub setzeComboSize()
        comboKontinent.Size = m_ComboSize
        comboKontinent.DropDownWidth = m_ComboSize.Width
        comboLand.Size = m_ComboSize
        comboLand.DropDownWidth = m_ComboSize.Width
        comboRegion.Size = m_ComboSize
        comboRegion.DropDownWidth = m_ComboSize.Width
        comboOrt.Size = m_ComboSize
        comboOrt.DropDownWidth = m_ComboSize.Width

        comboLieferant.Size = m_ComboSize
        comboLieferant.DropDownWidth = m_ComboSize.Width
    End Sub

    Private Sub setzeKontinentVisible()
        comboKontinent.Visible = m_KontinentVisible
        labKontinent.Visible = m_KontinentVisible
    End Sub

    Private Sub setzeLandVisible()
        comboLand.Visible = m_LandVisible
        labLand.Visible = m_LandVisible
    End Sub

    Private Sub setzeRegionVisible()
        comboRegion.Visible = m_RegionVisible
        labRegion.Visible = m_RegionVisible
    End Sub

    Private Sub setzeOrtVisible()
        comboOrt.Visible = m_OrtVisible
        labOrt.Visible = m_OrtVisible

    End Sub

    Private Sub setzeLieferantenVisible()
        comboLieferant.Visible = m_LieferantVisible
        labLieferant.Visible = m_LieferantVisible
    End Sub
#End Region

#Region "positoniere label combo"

    ''' <summary>
    ''' Each positioning method reads both locations from the properties, so it can be called after
    ''' either one changes.
    ''' </summary>
    Private Sub positoniereKontinent()
        labKontinent.Location = LabKontinentLocation
        comboKontinent.Location = ComboKontinentLocation
    End Sub

    Private Sub positoniereLand()
        labLand.Location = LabLandLocation
        comboLand.Location = ComboLandLocation
    End Sub

    Private Sub positoniereRegion()
        labRegion.Location = LabRegionLocation
        comboRegion.Location = ComboRegionLocation
    End Sub

    Private Sub positoniereOrt()
        labOrt.Location = LabOrtLocation
        comboOrt.Location = ComboOrtLocation
    End Sub

    Private Sub positoniereLieferant()
        ' Reads the backing field directly, which gives the same value as the LieferantLabLocation
        ' property.
        labLieferant.Location = m_LieferantLabLocation
        comboLieferant.Location = LieferantComboLocation
    End Sub

#End Region

#Region "Rueckgabe Strings fuer Combobox Inhalte"
    ''' <summary>
    ''' Resolves the name of the selected continent from the first character of its item ID.
    ''' </summary>
    Public Function getKontinentFromId() As String
        Return m_StandortListe.getKontinentFromID(CInt(TryCast(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1)))
    End Function

    Public Function getLandFromId() As String
        ' Splits the selected continent and country items into their numeric parts to look up the
        ' country name.
        Return m_StandortListe.getLandFromID(CInt(TryCast(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1)), CInt(TryCast(comboLand.SelectedItem, ComboBoxItemListe).ID.Substring(1, 2)))
    End Function
    ''' <summary>
    ''' Works on any full ID without touching the combos, for example "205…" gives continent 2 and
    ''' country 5.
    ''' </summary>
    Public Function getLandFromId(ByVal p_kompletteId As String) As String
        Return m_StandortListe.getLandFromID(CInt(p_kompletteId.Substring(0, 1)), CInt(p_kompletteId.Substring(1, 2)))
    End Function

    Public Function getRegionFromId() As String
        ' Uses all three selected levels, taking the region from characters 3 to 5 of the region
        ' item's ID.
        Return m_StandortListe.getRegionFromID(CInt(TryCast(comboKontinent.SelectedItem, ComboBoxItemListe).ID.Substring(0, 1)), CInt(TryCast(comboLand.SelectedItem, ComboBoxItemListe).ID.Substring(1, 2)), CInt(TryCast(comboRegion.SelectedItem, ComboBoxItemListe).ID.Substring(3, 3)))
    End Function

    ''' <summary>
    ''' Returns an empty string when no places are loaded; otherwise the whole place ID is passed to
    ''' the lookup, not split into parts.
    ''' </summary>
    Public Function getOrtFromId() As String

        If comboOrt.Items.Count > 0 Then
            Return m_StandortListe.getOrtFromID(TryCast(comboOrt.SelectedItem, ComboBoxItemListe).ID)

        Else
            Return String.Empty
        End If
    End Function
#End Region


    Public Sub SaveMe()
        If semaphore_OrtChanged = False Then Exit Sub

    End Sub

#End Region

#Region "TextBox Focus"
    ''' <summary>
    ''' Outside the alternative design, the focused location combo takes the sub-navigation back
    ''' colour; the control is identified by comparing its Name.
    ''' </summary>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboOrt.GotFocus, comboLand.GotFocus, comboRegion.GotFocus, comboKontinent.GotFocus
        If Not PVscout20Design() Then
            If CType(sender, Control).Name = "comboKontinent" Then
                CType(comboKontinent, ComboBoxLanguage).Backcolor = Style.Color.SubNav.getSubNavBackColor()
            End If
            If CType(sender, Control).Name = "comboLand" Then
                CType(comboLand, ComboBoxLanguage).Backcolor = Style.Color.SubNav.getSubNavBackColor()
            End If
            If CType(sender, Control).Name = "comboRegion" Then
                CType(comboRegion, ComboBoxLanguage).Backcolor = Style.Color.SubNav.getSubNavBackColor()
            End If
            If CType(sender, Control).Name = "comboOrt" Then
                CType(comboOrt, ComboBoxLanguage).Backcolor = Style.Color.SubNav.getSubNavBackColor()
            End If
            If CType(sender, Control).Name = "comboLieferant" Then
                CType(comboLieferant, ComboBoxLanguage).Backcolor = Style.Color.SubNav.getSubNavBackColor()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores the normal content back colour when a location combo loses focus, undoing
    ''' TextBox_GotFocus.
    ''' </summary>
    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboOrt.LostFocus, comboLand.LostFocus, comboRegion.LostFocus, comboKontinent.LostFocus
        If Not PVscout20Design() Then
            If CType(sender, Control).Name = "comboKontinent" Then
                CType(comboKontinent, ComboBoxLanguage).Backcolor = Style.Color.Allgemein.getInhaltBackcolor()
            End If
            If CType(sender, Control).Name = "comboLand" Then
                CType(comboLand, ComboBoxLanguage).Backcolor = Style.Color.Allgemein.getInhaltBackcolor()
            End If
            If CType(sender, Control).Name = "comboRegion" Then
                CType(comboRegion, ComboBoxLanguage).Backcolor = Style.Color.Allgemein.getInhaltBackcolor()
            End If
            If CType(sender, Control).Name = "comboOrt" Then
                CType(comboOrt, ComboBoxLanguage).Backcolor = Style.Color.Allgemein.getInhaltBackcolor()
            End If
            If CType(sender, Control).Name = "comboLieferant" Then
                CType(comboLieferant, ComboBoxLanguage).Backcolor = Style.Color.Allgemein.getInhaltBackcolor()
            End If
        End If

    End Sub

#End Region

#Region "labels -clicks"

    ''' <summary>
    ''' A click on any label moves focus to its combo, which also triggers the focus colouring
    ''' above.
    ''' </summary>
    Private Sub labKontinent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labKontinent.Click
        comboKontinent.Focus()
    End Sub

    Private Sub labLand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labLand.Click
        comboLand.Focus()
    End Sub

    Private Sub labOrt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labOrt.Click
        comboOrt.Focus()
    End Sub

    Private Sub labRegion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labRegion.Click
        comboRegion.Focus()
    End Sub

    Private Sub labLieferant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labLieferant.Click
        comboLieferant.Focus()
    End Sub

#End Region

End Class
End Namespace
