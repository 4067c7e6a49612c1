Imports Galnelio.Controls

Partial Public Class UserStandort

    ' Used by UserStandort.2/.6/.7, Galnelio/UserStandort.2: the location values
    ' the screen shows, taken from the project whenever its values are written onto the screen: the
    ' manual load entry, the terrain category and the category list of its country.
    Public Class Landangaben
        Public Property Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie()
    End Class
    Public Class Standortangaben
        Public Property manuelleLasteingabe As Boolean
        Public Property Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie
        Public ReadOnly Property Gelaendekategorien As Galnelio.Standort.Typ.Gelaendekategorie()
            Get
                Return Galnelio.Standort.Typ.Gelaendekategorie.getGelaendekategorienVon(Gelaendekategorie)
            End Get
        End Property
        Public ReadOnly Property Land As Landangaben
            Get
                Return New Landangaben With {.Gelaendekategorie = Gelaendekategorien}
            End Get
        End Property
    End Class
    Public Property Standort As New Standortangaben

    ' Used by SaveMe: True while raiseBenutzerHNN runs.
    Private suppressRaiseNextChanged As Boolean

    ' Used by setOrtstyp in userStandort1_OrtChanged: the full ID of the chosen place.
    Private m_Ortstyp As String

    ' The project's location values written onto the screen (the
    ' callback handed out with StandortdatenHolen, LieferantChanged and OrtChanged).
    Public Sub schreibeWerteAufGUI(ByVal p_Projekt As Projekt, ByVal p_refreshComboBox As Boolean)
        If p_Projekt Is Nothing Then Return
        Me.Standort = New Standortangaben With {.manuelleLasteingabe = p_Projekt.LasteingabeManuell, .Gelaendekategorie = p_Projekt.GK}
        ' The manual loads as the project holds them (Decimal.MinValue: not entered, an empty field),
        ' so that leaving the page hands them on unchanged.
        cbx_manuelleLasteingabe.Checked = p_Projekt.LasteingabeManuell
        txtWindlastzone.schreibeValue(If(p_Projekt.Windgeschwindigkeit_Manuell = Decimal.MinValue, String.Empty, CStr(p_Projekt.Windgeschwindigkeit_Manuell)))
        txtSchneelastzone.schreibeValue(If(p_Projekt.SchneelastAmBoden_Manuell = Decimal.MinValue, String.Empty, CStr(p_Projekt.SchneelastAmBoden_Manuell)))
        schreibeZonenWerte(p_Projekt, p_refreshComboBox)
        If p_Projekt.Standort IsNot Nothing Then
            labBreitengrad.schreibeValue(CStr(p_Projekt.Standort.GeoBreite_grad))
            labLaengengrad.schreibeValue(CStr(p_Projekt.Standort.GeoLaenge_grad))
            labZeitzone.schreibeValue(CStr(p_Projekt.Standort.ZeitZone))
        End If
    End Sub

    ' The page's manual load rows (grpSWManuell), which allowToNavigate checks only while manual load
    ' entry is ticked: ticking shows them, as the page's other version does
    ' (setVisibleManuelleLasteingabe).
    Private Sub cbx_manuelleLasteingabe_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbx_manuelleLasteingabe.CheckedChanged
        grpSWManuell.Visible = cbx_manuelleLasteingabe.Checked
    End Sub

    ' The height entered in the page's height field (keyinBenutzerHNN) is
    ' reported as the user's height, on each change as its neighbours report theirs.
    Private Sub raiseBenutzerHNN()
        RaiseEvent StandortSchreibeBenutzerHNN(Me, keyinBenutzerHNN.Value)
    End Sub

    Private Sub keyinBenutzerHNN_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles keyinBenutzerHNN.ValueChanged
        raiseBenutzerHNN()
    End Sub

    Private Sub setOrtstyp(ByVal p_kompletteStandortID As String)
        m_Ortstyp = p_kompletteStandortID
    End Sub

    ' Used by setDeaktiv, SaveMe: the screen's values are stored in the project, the
    ' manual load entry and both loads with LasteingabeChanged.
    Private Sub speichern()
        saveGK()
        If ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.g_projekt.Standort IsNot Nothing Then
            ModPVscout.g_projekt.Standort.GeoBreite_grad = CSng(labBreitengrad.getValueAsDouble(ModPVscout.g_projekt.Standort.GeoBreite_grad))
            ModPVscout.g_projekt.Standort.GeoLaenge_grad = CSng(labLaengengrad.getValueAsDouble(ModPVscout.g_projekt.Standort.GeoLaenge_grad))
            ModPVscout.g_projekt.Standort.ZeitZone = CInt(labZeitzone.getValueAsDouble(ModPVscout.g_projekt.Standort.ZeitZone))
        End If
        RaiseEvent LasteingabeChanged(Me, cbx_manuelleLasteingabe.Checked, txtWindlastzone.getValueAsDouble(0.0), txtSchneelastzone.getValueAsDouble(0.0))
    End Sub

    ' Status entries go to the main window's status monitor.
    Private Sub addStatusObjekt(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
        If ModPVscout.g_dlgMain IsNot Nothing Then ModPVscout.g_dlgMain.addMessage(p_obj)
    End Sub

    Private Sub removeStatusObjekt(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
        If ModPVscout.g_dlgMain IsNot Nothing Then ModPVscout.g_dlgMain.removeMessage(p_obj)
    End Sub

    ' Used by ResetMe: the screen's sub pages.
    Private ReadOnly Property XtraTabControlMain As Control.ControlCollection
        Get
            Return Me.Controls
        End Get
    End Property

    Private Sub resetControl(ByVal p_Ctrl As Control)
        DirectCast(p_Ctrl, IReloadable).ResetMe()
    End Sub

    ' Used by ModPVscout.47.vb: the weather data of a place are the place's own
    ' data (radiation and temperatures read from its file), and its label for the user is its place name.
    Public Shared Function getWetterdaten(ByVal p_Standort As Galnelio.Standort.Standort) As System.Xml.Serialization.IXmlSerializable
        Return p_Standort
    End Function

    Public Shared Function getZielstandortAsUserString(ByVal p_Standort As Galnelio.Standort.Standort) As String
        Return p_Standort.Ort
    End Function

    ' Used by UserStandort.10, the Swiss zone map: the first control up the parent
    ' chain that is of the given type (the form the page lies on), Nothing if there is none.
    Private Function GetParent(ByVal p_Typ As Type) As Control
        Dim l_Control As Control = Me.Parent
        While l_Control IsNot Nothing AndAlso Not p_Typ.IsInstanceOfType(l_Control)
            l_Control = l_Control.Parent
        End While
        Return l_Control
    End Function

    ' Used by UserStandort.10: the text numbers the page's titles are given by.
    Private NotInheritable Class ID
        ''' <summary>Der Titel der Schweizer Zonenkarte (Text 6242).</summary>
        Public Shared ReadOnly Property W6242 As String
            Get
                Return Galnelio.Sprache.Sprache.getText(6242)
            End Get
        End Property
    End Class

    ' Used by init_SZ_WZ_ES, UserStandort.15: once both zone lists of Spain are
    ' filled, the first zone of each is chosen, as the other countries do (select_First_Item_Combo_SZ_WZ).
    Private Sub init_ES()
        select_First_Item_Combo_SZ_WZ()
    End Sub

End Class
