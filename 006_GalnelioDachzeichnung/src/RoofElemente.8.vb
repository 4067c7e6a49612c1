' Keeps the right-click menus of a roof drawing panel in step with the current roof mode and with
' what lies under the mouse. A recursive lookup finds a context menu entry by its caption at any
' depth and sets its visibility. A handler for the free picture area either reuses the shared roof
' menu or rebuilds a private menu on each popup, adding entries for the roof mode and a copy of
' the view entry. A second handler hides the view entries, then shows or hides the wiring and
' cabling entries from the roof mode, the cable count, the selected connection boxes and the box
' or cable under the mouse.
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage



    ''' <summary>
    ''' Searches depth first for the first entry whose Text equals the given caption and sets only
    ''' that one entry's Visible. Returns True once an entry is found and False when nothing matches
    ''' or there is no context menu. With duplicate captions, only the first one met in the search
    ''' changes.
    ''' </summary>
    Private Function SetMenuItemVisible(ByVal p_MenuItemName As String, ByVal p_Visible As Boolean, Optional ByRef p_arrMenuItems As Menu.MenuItemCollection = Nothing) As Boolean
        If Me.m_ContextMenu Is Nothing Then Return False
        ' The optional collection is left out on the top-level call. In that case the search
        ' starts at the root items of m_ContextMenu. Recursive calls pass a submenu's items
        ' instead.
        If p_arrMenuItems Is Nothing Then
            p_arrMenuItems = Me.m_ContextMenu.MenuItems
        End If

        For Each oMenuItem As MenuItem In p_arrMenuItems
            If oMenuItem.Text = p_MenuItemName Then
                oMenuItem.Visible = p_Visible

                Return True

            ElseIf oMenuItem.MenuItems Is Nothing Then
                Continue For
            ElseIf oMenuItem.MenuItems.Count <= 0 Then
                Continue For
            End If
            ' A match deeper in the tree ends the whole search at once, so sibling items after
            ' this one are not visited.
            If (Me.SetMenuItemVisible(p_MenuItemName, p_Visible, oMenuItem.MenuItems)) Then
                Return True
            End If
        Next
        If p_arrMenuItems Is Me.m_ContextMenu.MenuItems Then Return False

        Return False
    End Function

    ''' <summary>
    ''' The signature matches an EventHandler, and neither argument is read. When the menu is
    ''' shared, the free picture area simply uses the roof's context menu.
    ''' </summary>
    Private Sub checkContextMenuOutOfRoof(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.IstKontextMenuGeteilt Then
            Me.menuItemsPictureBox = Me.DachKontextMenu
            Me.SimuBildFrei.ContextMenu = Me.DachKontextMenu
        Else
            ' The menu is emptied on each call, so the entries added below appear once and do not
            ' pile up across popups.
            If Me.menuItemsPictureBox Is Nothing OrElse Me.menuItemsPictureBox Is Me.DachKontextMenu Then
                Me.menuItemsPictureBox = New System.Windows.Forms.ContextMenu
            End If
            Me.SimuBildFrei.ContextMenu = Me.menuItemsPictureBox
            ' Each item is disposed before the collection is cleared. Counting down keeps the
            ' index valid even if disposing an item also takes it out of the collection.
            For i As Integer = Me.menuItemsPictureBox.MenuItems.Count - 1 To 0 Step -1
                Me.menuItemsPictureBox.MenuItems(i).Dispose()
            Next
            Me.menuItemsPictureBox.MenuItems.Clear()
            ' The handler is attached once to the menu, so every popup of it runs this
            ' method again and refills the menu.
            RemoveHandler Me.menuItemsPictureBox.Popup, AddressOf checkContextMenuOutOfRoof
            AddHandler Me.menuItemsPictureBox.Popup, AddressOf checkContextMenuOutOfRoof

            'falls sich alle Schichten in einem Gestellsystem befinden, soll Gestellsystem in das Kontextmenü eintragen.
            Select Case Me.DachModus
                Case enumDachModus.GestellsystemEbene
                    Dim mnuItem2 As New Galnelio.Zeichnung.Controls.Menue.MenuItem
                    Dim mnuItem1 As New Galnelio.Zeichnung.Controls.Menue.MenuItem
                    mnuItem2.Text = "Gestellsystem setzen"
                    mnuItem1.Text = "Punkt hinzufügen"
                    AddHandler mnuItem1.Click, AddressOf AddRoofpointItem_Click
                    ' "Punkt hinzufügen" is placed as a child of "Gestellsystem setzen", so it
                    ' appears as a submenu. Its click goes to AddRoofpointItem_Click.
                    mnuItem2.MenuItems.Add(mnuItem1)
                    ' At this point SimuBildFrei.ContextMenu is the same object as
                    ' menuItemsPictureBox, so this adds to the menu that was just emptied.
                    Me.SimuBildFrei.ContextMenu.MenuItems.Add(mnuItem2)
            End Select

            ' A copy of ansichtItem is added rather than the item itself, so the original stays in
            ' the menu it already belongs to.
            Me.menuItemsPictureBox.MenuItems.Add(Me.ansichtItem.CloneMenu())
        End If
    End Sub

    ''' <summary>
    ''' Like the handler above, neither argument is used. Visibility is recomputed from the current
    ''' state each time.
    ''' </summary>
    Private Sub checkContextMenuStrangverschaltung(ByVal sender As Object, ByVal e As System.EventArgs)

        'Ansichtseinträge ausblenden
        Me.showEinteilungItem.Visible = False
        Me.hideEinteilungItem.Visible = False
        Me.showCoordinateItem.Visible = False
        Me.HideCoordinateItem.Visible = False
        Me.showRasterItem.Visible = False
        Me.hideRasterItem.Visible = False
        Me.ansichtModulansichtItem.Visible = False
        Me.ansichtGesetellsystemItem.Visible = False
        Me.ansichtSeitenansichtItem.Visible = False

        Select Case Me.DachModus
            ' Cabling mode. All cabling entries are hidden first, and the checks below switch
            ' individual entries back on.
            Case enumDachModus.StrangverschaltungVekabelungsEbene
                Me.strangverschaltungVertikaleVerschaltungItem.Visible = False
                Me.strangverschaltungHorizontaleVerschaltungItem.Visible = False
                Me.KabelWegpunktItem.Visible = False
                Me.ManuellesKabelAbschliessenItem.Visible = False
                Me.ManuellesKabelAbbrechenItem.Visible = False

                ' KabelSortierungItem stays hidden in both branches. Deleting the cables of one
                ' string is offered only from three cables up: for example 3 cables shows it, and
                ' 2 hides it.
                If Me.getAnzahlKabel() <= 2 Then
                    Me.KabelSortierungItem.Visible = False
                    Me.KabelEinesStrangsLoeschenItem.Visible = False
                Else
                    Me.KabelSortierungItem.Visible = False
                    Me.KabelEinesStrangsLoeschenItem.Visible = True
                End If

                'Wegpunkte
                If Me.AnzahlSelektierteAnschlussDosen = 1 OrElse Me.ManuellesKabel IsNot Nothing Then
                    If Me.parentRoof.ModusKabelZeichnen = enumModusKabelZeichnen.Wegpunkte Then
                        Me.KabelWegpunktItem.Visible = False
                    Else
                        Me.KabelWegpunktItem.Visible = True
                    End If
                Else
                    Me.KabelWegpunktItem.Visible = False
                End If

                'manuelles Kabel
                If Me.ManuellesKabel Is Nothing Then
                    Me.ManuellesKabelAbbrechenItem.Visible = False
                    Me.ManuellesKabelAbschliessenItem.Visible = False
                Else
                    Me.ManuellesKabelAbbrechenItem.Visible = True
                    If Not Me.m_AnschlussDoseUnterMaus Is Nothing Then
                        Me.ManuellesKabelAbschliessenItem.Visible = True
                    End If
                End If

                'Anschlussdose unter der Maus
                If Not Me.m_AnschlussDoseUnterMaus Is Nothing AndAlso Me.getAnzahlKabel() <= 0 Then
                    Me.StrangverschaltungAnschlussDosenItem.Visible = True

                    ' An unselected box only offers selection. A selected box offers deselection,
                    ' plus connecting, start and end actions.
                    If Not Me.m_AnschlussDoseUnterMaus.IsSelected Then
                        Me.StrangverschaltungAnschlussDosenSelectierenItem.Visible = True
                        Me.StrangverschaltungAnschlussDosenDeselectierenItem.Visible = False
                        Me.StrangverschaltungAnschlussDosenVerbindenItem.Visible = False
                        Me.StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Visible = False
                        Me.StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Visible = False
                    Else
                        Me.StrangverschaltungAnschlussDosenSelectierenItem.Visible = False
                        Me.StrangverschaltungAnschlussDosenDeselectierenItem.Visible = True

                        ' Connecting needs at least two selected boxes: for example 1 selected box
                        ' hides the entry, and 2 shows it.
                        If Me.AnzahlSelektierteAnschlussDosen < 2 Then
                            Me.StrangverschaltungAnschlussDosenVerbindenItem.Visible = False
                        Else
                            Me.StrangverschaltungAnschlussDosenVerbindenItem.Visible = True
                        End If

                        ' Setting the box as cable start or end is offered only when it is not
                        ' already that start or end.
                        If Me.isKabelAnfang(Me.m_AnschlussDoseUnterMaus) Then
                            Me.StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Visible = False
                        Else
                            Me.StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Visible = True
                        End If

                        If Me.isKabelEnde(Me.m_AnschlussDoseUnterMaus) Then
                            Me.StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Visible = False
                        Else
                            Me.StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Visible = True
                        End If
                    End If
                Else
                    Me.StrangverschaltungAnschlussDosenItem.Visible = False
                End If

                'Kontextmenü updaten, wenn ein Kabel unter der Maus ist
                If Not Me.m_KabelUnterMaus Is Nothing Then
                    Me.StrangverschaltungKabelItem.Visible = True

                    ' Deleting is offered only for a cable that is already selected, next to the
                    ' deselect entry.
                    If Not Me.m_KabelUnterMaus.IsSelected Then
                        Me.StrangverschaltungKabelSelectierenItem.Visible = True
                        Me.StrangverschaltungKabelDeselectierenItem.Visible = False
                        Me.StrangverschaltungKabelLoeschenItem.Visible = False
                    Else
                        Me.StrangverschaltungKabelSelectierenItem.Visible = False
                        Me.StrangverschaltungKabelDeselectierenItem.Visible = True
                        Me.StrangverschaltungKabelLoeschenItem.Visible = True
                    End If
                Else
                    Me.StrangverschaltungKabelItem.Visible = False
                End If

            ' String-wiring mode offers only the vertical and horizontal wiring entries. The Left
            ' and Top sorting children are not touched here, but their parent entry is hidden.
            Case enumDachModus.Strangverschaltung
                Me.strangverschaltungVertikaleVerschaltungItem.Visible = True
                Me.strangverschaltungHorizontaleVerschaltungItem.Visible = True
                Me.KabelSortierungItem.Visible = False
                Me.StrangverschaltungAnschlussDosenItem.Visible = False
                Me.StrangverschaltungKabelItem.Visible = False
                Me.KabelEinesStrangsLoeschenItem.Visible = False
                Me.KabelWegpunktItem.Visible = False
                Me.ManuellesKabelAbschliessenItem.Visible = False
                Me.ManuellesKabelAbbrechenItem.Visible = False

            ' Any other mode hides every wiring and cabling entry, including all child entries.
            Case Else
                Me.strangverschaltungVertikaleVerschaltungItem.Visible = False
                Me.strangverschaltungHorizontaleVerschaltungItem.Visible = False
                Me.KabelSortierungItem.Visible = False
                Me.KabelSortierungItemLeftItem.Visible = False
                Me.KabelSortierungItemTopItem.Visible = False
                Me.KabelEinesStrangsLoeschenItem.Visible = False
                Me.KabelWegpunktItem.Visible = False
                Me.ManuellesKabelAbschliessenItem.Visible = False
                Me.ManuellesKabelAbbrechenItem.Visible = False
                Me.StrangverschaltungAnschlussDosenItem.Visible = False
                Me.StrangverschaltungAnschlussDosenSelectierenItem.Visible = False
                Me.StrangverschaltungAnschlussDosenDeselectierenItem.Visible = False
                Me.StrangverschaltungAnschlussDosenKabelAnfangSetzenItem.Visible = False
                Me.StrangverschaltungAnschlussDosenKabelEndeSetzenItem.Visible = False
                Me.StrangverschaltungAnschlussDosenVerbindenItem.Visible = False
                Me.StrangverschaltungKabelItem.Visible = False
                Me.StrangverschaltungKabelSelectierenItem.Visible = False
                Me.StrangverschaltungKabelDeselectierenItem.Visible = False
                Me.StrangverschaltungKabelLoeschenItem.Visible = False
        End Select

    End Sub

End Class
