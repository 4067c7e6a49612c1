' Fills the selection controls of the rack-system load panel: the system-type combo, the rail and
' traverse list views, the clamp and wood-screw lists, and the register tabs. The rail and clamp
' initialisers read the current selection before clearing their lists, so a refill can restore
' what the user had chosen. The rail column header needs a selected system type and, in the
' two-layer case, at least one row in ListViewBfms, because it reads the tag of that first row.
' Column titles and tab captions are looked up with Language.getText by numeric text id.
Imports Galnelio

Namespace elmenia.GUI
Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl

#Region "init"

    Private Sub initGestellsystemtypen(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung)
        ' Clearing first means that repeated calls replace the offered types instead of appending
        ' to them.
        comboGestellsystemTyp.Items.Clear()
        ' Only elmenia types that match both the roof type and the roof covering are offered.
        For Each g As PVscout.Gestellsystem.Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.elmenia, p_Dachart, p_Eindeckung)
            comboGestellsystemTyp.Items.Add(g)
        Next
    End Sub

    Private Sub initHakenVariante()
        ' The sub-frame and adapter selectors are hidden and emptied together, so neither keeps
        ' items from an earlier state.
        cbUntergestell.Visible = False
        comboAdapter.Visible = False
        cbUntergestell.Items.Clear()
        comboAdapter.Items.Clear()
    End Sub

    Private Sub initDachhaken(ByVal p_NurSingleFixAnzeigen As Boolean)

    End Sub

    Private Sub initSchienen(ByVal p_lv As ListView, ByVal p_gewaehltesBFM As Artikel.Haken)
        Dim ausgewaehlteSchiene As Typ.Schienentyp = Nothing
        Dim ausgewaehlteSchieneOben As Typ.Schienentyp = Nothing

        ' The choices are read only while the occupancy-plan-with-rafter tab is active, and the
        ' tab names are compared case-insensitively through ToUpper.
        If userRegisterkarten.AktiveRegisterkarte.ToUpper() = CTRL_BelegungsplanMitSparrenAnzeige.Name.ToUpper() Then
            ausgewaehlteSchiene = DirectCast(cbSchieneUnten.SelectedItem, Typ.Schienentyp)
            ausgewaehlteSchieneOben = DirectCast(cbSchieneOben.SelectedItem, Typ.Schienentyp)
        End If

        p_lv.Clear()
        ListBoxSchienen.Items.Clear()
        initLvSchieneColumns(p_lv)

        Dim verfuegbareSchienen As List(Of Artikel.Schiene) = ModDatenbankElmenia.getDatabaseSchieneelmenia()

        ' fillSchienen gets distinct lower and upper rails only when both were read; otherwise the
        ' lower choice, which may be Nothing, is passed for both positions.
        If ausgewaehlteSchiene IsNot Nothing AndAlso ausgewaehlteSchieneOben IsNot Nothing Then
            fillSchienen(ausgewaehlteSchiene, ausgewaehlteSchieneOben)
        Else
            fillSchienen(ausgewaehlteSchiene, ausgewaehlteSchiene)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the clamp choice across a refill: the selected clamp is saved, the list is cleared and
    ''' refilled from Klemmsystem.getKlemmsysteme, and then the saved clamp or the first entry is
    ''' selected.
    ''' </summary>
    Private Sub initKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_gewaehltesBFM As Artikel.Haken)

        Dim gewaehlteKlemme As Typ.Klemmsystem = Nothing

        If ListBoxKlemmen IsNot Nothing AndAlso ListBoxKlemmen.Items.Count > 0 AndAlso ListBoxKlemmen.SelectedItem IsNot Nothing Then
            gewaehlteKlemme = DirectCast(ListBoxKlemmen.SelectedItem, Typ.Klemmsystem)
        End If

        ListBoxKlemmen.Items.Clear()

        ' A missing module, or a frame that is unknown or unset, lists every clamp system and
        ' returns without restoring any selection.
        If p_PVModul Is Nothing OrElse Galnelio.Typ.PVModulrahmen.UNBEKANNT = p_PVModul.Modulrahmen OrElse p_PVModul.Modulrahmen Is Nothing Then
            Dim moeglicheKlemmen() As Typ.Klemmsystem = Typ.Klemmsystem.getKlemmsysteme()
            For Each l_KS As Typ.Klemmsystem In moeglicheKlemmen
                ListBoxKlemmen.Items.Add(l_KS)
            Next
            Exit Sub
        End If

        If Galnelio.Typ.PVModulrahmen.RAHMEN = p_PVModul.Modulrahmen Then
            Dim moeglicheKlemmenRahmen() As Typ.Klemmsystem = Typ.Klemmsystem.getKlemmsysteme()
            For Each l_KS As Typ.Klemmsystem In moeglicheKlemmenRahmen
                ListBoxKlemmen.Items.Add(l_KS)
            Next
        End If

        ' These checks are independent of the framed check above, so each one that matches appends
        ' the full clamp set again.
        If p_PVModul.Modulrahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS OrElse p_PVModul.Modulrahmen.ToString() = "281104" Then
            Dim moeglicheKlemmen2() As Typ.Klemmsystem = Typ.Klemmsystem.getKlemmsysteme()
            For Each l_KS As Typ.Klemmsystem In moeglicheKlemmen2
                ListBoxKlemmen.Items.Add(l_KS)
            Next
        End If

        If ListBoxKlemmen.Items.Count > 0 Then
            If gewaehlteKlemme IsNot Nothing Then
                ListBoxKlemmen.SelectedItem = gewaehlteKlemme
            Else
                ListBoxKlemmen.SelectedIndex = 0
            End If
        End If

        ' This covers the case where restoring the saved clamp left no entry selected.
        If ListBoxKlemmen.Items.Count > 0 AndAlso ListBoxKlemmen.SelectedIndex = -1 Then
            ListBoxKlemmen.SelectedIndex = 0
        End If
    End Sub

    Private Sub initHolzschrauben()
        ListBoxHolzschrauben.Items.Clear()
        ' Only entries that are present, of the wood-screw type and marked available are listed.
        Dim schrauben As List(Of Artikel.Schraube) = ModDatenbankElmenia.getDatabaseSchraubenelmenia()
        For Each schraube As Artikel.Schraube In schrauben
            If schraube IsNot Nothing AndAlso schraube.Schraubentyp = Artikel.Schraube.enumSchraubenTyp.HolzSchraube AndAlso schraube.Verfuegbar Then
                ListBoxHolzschrauben.Items.Add(schraube)
            End If
        Next
    End Sub

    Private Sub initLvBfmColumns()

        ' Clearing the columns first keeps repeated calls from stacking header columns.
        ListViewBfms.Columns.Clear()
        ListViewBfms.Columns.Add(Galnelio.Sprache.Language.getText(10014), 400)
        ListViewBfms.Columns.Add(Galnelio.Sprache.Language.getText(10021), 75)

    End Sub


    Private Sub initLvSchieneColumns(ByVal p_lv As ListView)

        p_lv.Columns.Clear()

        Dim strSpannung As String = ""

        ' The title suffix applies only to the two-layer elmenia type when no static module fields
        ' are drawn. An NwP49 hook gives the rail view text 281234 and the traverse view text
        ' 281340, and other hooks swap the two. Example: a non-NwP49 hook with ListViewTravers
        ' yields the title 10132 followed by 281234.
        If CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG) AndAlso CType(ModPVscout.g_dlgMain.navUserMainFrameUserContainer, Galnelio.Controls.Navigation.UserMainFrame).userDachZeichnung1.StatikModulfelder.Count = 0 Then

            If isHaken_NwP49(CType(ListViewBfms.Items(0).Tag, Artikel.Haken)) AndAlso p_lv.Name = ListViewSchienen.Name Then
                strSpannung = Galnelio.Sprache.Language.getText(281234)
            ElseIf isHaken_NwP49(CType(ListViewBfms.Items(0).Tag, Artikel.Haken)) AndAlso p_lv.Name = ListViewTravers.Name Then
                strSpannung = Galnelio.Sprache.Language.getText(281340)
            ElseIf Not isHaken_NwP49(CType(ListViewBfms.Items(0).Tag, Artikel.Haken)) AndAlso p_lv.Name = ListViewSchienen.Name Then
                strSpannung = Galnelio.Sprache.Language.getText(281340)
            ElseIf Not isHaken_NwP49(CType(ListViewBfms.Items(0).Tag, Artikel.Haken)) AndAlso p_lv.Name = ListViewTravers.Name Then
                strSpannung = Galnelio.Sprache.Language.getText(281234)
            End If

        End If

        Dim ColumnHeader10 As Galnelio.Controls.ColumnHeader = Nothing

        ' The views are told apart by Name, so the traverse view gets title 10132 and any other
        ' view gets 281538.
        If p_lv.Name = ListViewTravers.Name Then
            p_lv.Columns.Add(Galnelio.Sprache.Language.getText(10132) & strSpannung, 185)
        Else
            p_lv.Columns.Add(Galnelio.Sprache.Language.getText(281538) & strSpannung, 185)
        End If

        p_lv.Columns.Add(Galnelio.Sprache.Language.getText(10035), 75)

    End Sub

    Private Sub initRegisterkarte()
        ' The fixed background colour is set only when visual styles are rendered.
        If Application.RenderWithVisualStyles Then
            userRegisterkarten.BackColor = Color.FromArgb(241, 242, 236)
        End If
        userRegisterkarten.addRegisterkarte("281728", "279116")
        userRegisterkarten.addRegisterkarte("281804", "280190")
        ' The rafter occupancy-plan tab is shown before it is selected.
        userRegisterkarten.showRegisterkarte(CTRL_BelegungsplanMitSparrenAnzeige.Name)
        userRegisterkarten.selectRegisterkarte(CTRL_BelegungsplanMitSparrenAnzeige.Name)
    End Sub


#End Region

    ''' <summary>Der in comboGestellsystemTyp gewählte elmenia-Gestellsystemtyp (Nothing ohne Auswahl).</summary>
    Private ReadOnly Property gestellsystemTyp As PVscout.Gestellsystem.Gestellsystemtyp
        Get
            ' TryCast also yields Nothing when the selected item is not a Gestellsystemtyp,
            ' instead of throwing an exception.
            Return TryCast(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp)
        End Get
    End Property


End Class
End Namespace
