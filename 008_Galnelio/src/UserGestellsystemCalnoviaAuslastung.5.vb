' Fills the selection controls for this rack system: the rail profile kinds in a list view and in
' cmbSchiene, the clamp systems in cmbKlemme, the wood screws in cmbSchraubeAnschluss, and the
' column headers of lvBFM. The rail and clamp lists depend on the rack system type selected in
' cmbGestellsystemtyp and on the chosen BFM hook. The clamp list also depends on the frame of the
' PV module. Both init routines save the current selection before clearing their controls and then
' restore it, or choose a fallback.
Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Gives the passed list view and cmbSchiene the same profile kinds in the same order, so an
    ''' entry's position matches in both controls.
    ''' </summary>
    Private Sub initSchienen(ByVal p_lv As ListView, ByVal p_gewaehltesBFM As Calnovia.Artikel.Haken)
        Dim m_TraegerProfilArt As Calnovia.Typ.TraegerProfilArt
        Dim m_lvi As ListViewItem

        Dim selTraegerProfilArt As Calnovia.Typ.TraegerProfilArt = Nothing
        Dim selTraegerProfilArtBackup As Calnovia.Typ.TraegerProfilArt = Nothing

        ' Auswahl nur sichern, wenn das Gestellsystem gleich geblieben ist
        If CStr(Me.aktuellesGestellsystem.NAME) = CStr(Me.letzterGestellsystemtyp.NAME) Then
            selTraegerProfilArt = getTraegerProfilArt()
            selTraegerProfilArtBackup = Backup_getTraegerProfilArt
        End If

        p_lv.Clear()
        Me.cmbSchiene.Items.Clear()
        ' ListView.Clear removes the columns as well as the items, so the columns have to be built
        ' again before items are added.
        Me.initLvColumns(p_lv)

        Dim sList As List(Of Calnovia.Artikel.Schiene) = ModDatenbankCalnovia.getDatabaseSchieneCalnovia

        ' The SingleFix set is used only when a BFM is given and hatBFMHaken accepts it. A
        ' SingleFix type without such a hook does not match the FixZ test, so it falls through to
        ' the general list.
        If CType(Me.cmbGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX _
            AndAlso Not p_gewaehltesBFM Is Nothing AndAlso hatBFMHaken(p_gewaehltesBFM) Then
            For Each m_TraegerProfilArt In getTraegerProfilartenSingleFix()
                m_lvi = New ListViewItem
                ' The Tag holds the profile kind object itself, so a selected row leads straight
                ' back to its profile kind.
                m_lvi.Tag = m_TraegerProfilArt
                m_lvi.Text = getBezeichnung(m_TraegerProfilArt)
                m_lvi.ToolTipText = getBeschreibung(m_TraegerProfilArt)
                p_lv.Items.Add(m_lvi)
                Me.cmbSchiene.Items.Add(m_TraegerProfilArt)
            Next
        ElseIf CType(Me.cmbGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ Then
            For Each m_TraegerProfilArt In Calnovia.Typ.TraegerProfilArt.getTraegerProfilArtenFixZ()
                m_lvi = New ListViewItem
                m_lvi.Tag = m_TraegerProfilArt
                m_lvi.Text = getBezeichnung(m_TraegerProfilArt)
                m_lvi.ToolTipText = getBeschreibung(m_TraegerProfilArt)
                p_lv.Items.Add(m_lvi)
                Me.cmbSchiene.Items.Add(m_TraegerProfilArt)
            Next
        Else
            For Each m_TraegerProfilArt In Calnovia.Typ.TraegerProfilArt.getTraegerProfilArten()
                m_lvi = New ListViewItem
                m_lvi.Tag = m_TraegerProfilArt
                m_lvi.Text = getBezeichnung(m_TraegerProfilArt)
                m_lvi.ToolTipText = getBeschreibung(m_TraegerProfilArt)
                p_lv.Items.Add(m_lvi)
                Me.cmbSchiene.Items.Add(m_TraegerProfilArt)
            Next
        End If

        ' If either the selection or its backup is missing, the current selection is passed for
        ' both arguments.
        If selTraegerProfilArt Is Nothing OrElse selTraegerProfilArtBackup Is Nothing Then
            Me.setLvListView(selTraegerProfilArt, selTraegerProfilArt)
        Else
            Me.setLvListView(selTraegerProfilArt, selTraegerProfilArtBackup)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds cmbKlemme for the given module. The chosen clamp list depends on the module frame
    ''' and on whether the selected SingleFix BFM has clamps.
    ''' </summary>
    Private Sub initKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_gewaehltesBFM As Calnovia.Artikel.Haken)
        Dim m_Klemmsystem As Calnovia.Typ.Klemmsystem
        Dim selKlemmsystemBacup As Calnovia.Typ.Klemmsystem = Nothing

        ' bisherige Auswahl sichern
        If Not Me.cmbKlemme Is Nothing AndAlso Me.cmbKlemme.Items.Count > 0 AndAlso Not Me.cmbKlemme.SelectedItem Is Nothing Then
            selKlemmsystemBacup = CType(Me.cmbKlemme.SelectedItem, Calnovia.Typ.Klemmsystem)
        End If

        Me.cmbKlemme.Items.Clear()

        ' ohne Modul oder ohne bekannten Rahmen alle Klemmen anbieten
        If p_PVModul Is Nothing OrElse Galnelio.Typ.PVModulrahmen.UNBEKANNT = p_PVModul.Rahmen OrElse p_PVModul.Rahmen = Nothing Then
            For Each m_Klemmsystem In Calnovia.Typ.Klemmsystem.getKlemmsysteme()
                Me.cmbKlemme.Items.Add(m_Klemmsystem)
            Next
            Exit Sub
        End If

        If CType(Me.cmbGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX _
            AndAlso Not p_gewaehltesBFM Is Nothing AndAlso hatBFMKlemmen(p_gewaehltesBFM) Then
            For Each m_Klemmsystem In getKlemmsystemeSingleFix()
                Me.cmbKlemme.Items.Add(m_Klemmsystem)
            Next
        Else
            ' These two frame tests are separate Ifs, not an If/Else. A frame that meets both
            ' conditions gets the framed and the frameless clamps together.
            If Galnelio.Typ.PVModulrahmen.RAHMEN = p_PVModul.Rahmen Then
                For Each m_Klemmsystem In Calnovia.Typ.Klemmsystem.getKlemmsystemeRahmen()
                    Me.cmbKlemme.Items.Add(m_Klemmsystem)
                Next
            End If

            If p_PVModul.Rahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS OrElse p_PVModul.Rahmen.TextKey = "" Then
                For Each m_Klemmsystem In Calnovia.Typ.Klemmsystem.getKlemmsystemeRahmenlos()
                    Me.cmbKlemme.Items.Add(m_Klemmsystem)
                Next
            End If
        End If

        ' Auswahl wiederherstellen
        If Me.cmbKlemme.Items.Count > 0 AndAlso Not selKlemmsystemBacup Is Nothing Then
            Me.cmbKlemme.SelectedItem = selKlemmsystemBacup
        ElseIf Me.cmbKlemme.Items.Count > 0 AndAlso selKlemmsystemBacup Is Nothing Then
            Me.cmbKlemme.SelectedIndex = 0
        End If

        If Me.cmbKlemme.Items.Count > 0 AndAlso Me.cmbKlemme.SelectedIndex = -1 Then
            Me.cmbKlemme.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Lists only non-null entries that are wood screws and are marked available.
    ''' </summary>
    Private Sub initHolzschrauben()
        Dim liste As List(Of Calnovia.Artikel.Schraube)
        Dim i As Calnovia.Artikel.Schraube
        Me.cmbSchraubeAnschluss.Items.Clear()
        liste = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia
        For Each i In liste
            If Not i Is Nothing AndAlso i.Schraubentyp = Calnovia.Artikel.Schraube.enumSchraubenTyp.HolzSchraube AndAlso i.Verfuegbar Then
                cmbSchraubeAnschluss.Items.Add(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Both column headers are translated with Uebersetzen. The widths are 400 and 75 pixels.
    ''' </summary>
    Private Sub initLvBfmColumns()
        lvBFM.Columns.Clear()
        lvBFM.Columns.Add(Uebersetzen("Position"), 400)
        lvBFM.Columns.Add(Uebersetzen("Trapez/S- Dach"), 75)
    End Sub

End Class
