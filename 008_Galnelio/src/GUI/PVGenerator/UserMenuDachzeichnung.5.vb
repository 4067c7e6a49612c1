' Turns clicks on the roof drawing's toolbar buttons, context menu entries and some menu items
' into this control's own events, so the subscriber does the actual cut, paste, zoom or module
' edit. Every handler runs the same sequence: it raises eventWaitingStatusChanged(True), then the
' action event, then eventWaitingStatusChanged(False). Cut and copy also set m_zwischenablageVoll
' once their event returns. The add-module events also carry a count parsed from the bar's count
' box.
Imports Galnelio

Namespace GUI.PVGenerator

    Partial Public Class UserMenuDachzeichnung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame

#Region "Properties"

#End Region


#Region "MenuDachzeichnung"

        ''' <summary>
        ''' One handler serves the menu item, the toolbar button and the context menu entry, so all
        ''' three raise the same events. The menu item's click is hung on by init_menuLeiste, once.
        ''' </summary>
        Private Sub menuItemCut_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolCut.Click, contextMenuDachzeichnungCut.Click
            ' RaiseEvent calls subscribers synchronously, so the False status is raised only after
            ' every handler of the action event has returned; a listener can keep a busy indicator
            ' up for exactly that span.
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungCut(Me, p_e)
            ' Wenn die Zwischenablage auch leer ist, kann kein PAste stattfinden.
            m_zwischenablageVoll = True
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        Private Sub menuItemCopy_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuItemCopy.Click, menuToolCopy.Click, contextMenuDachzeichnungCopy.Click

            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungCopy(Me, p_e)
            ' The flag is set whatever the subscribers did, so it records that a copy was
            ' requested rather than that one succeeded.
            m_zwischenablageVoll = True
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        ''' <summary>
        ''' Paste leaves m_zwischenablageVoll untouched, so after one cut or copy the flag stays
        ''' True across any number of pastes.
        ''' </summary>
        Private Sub menuItemPaste_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuItemPaste.Click, menuToolPaste.Click, contextMenuDachzeichnungPaste.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungPaste(Me, p_e)
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        ''' <summary>
        ''' Zoom in and out are wired only to the toolbar button and the context entry; this control
        ''' keeps no zoom state, the subscriber applies the change.
        ''' </summary>
        Private Sub menuItemZoomPlus_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolZoomPlus.Click, contextMenuDachzeichnungZoomPlus.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungZoomIn(Me, p_e)
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        Private Sub menuItemZoomMinus_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolZoomMinus.Click, contextMenuDachzeichnungZoomMinus.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungZoomOut(Me, p_e)
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        ''' <summary>
        ''' Only the toolbar button menuToolJahresschatten is wired to this handler; no context menu
        ''' entry raises it.
        ''' </summary>
        Private Sub menuItemJahresschatten_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolJahresschatten.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungJahresschatten(Me, p_e)
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub


        Private Sub menuItemModulAnbauenLinks_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolModulAnbauenLinks.Click, contextMenuDachzeichnungModulAnbauenLinks.Click
            RaiseEvent eventWaitingStatusChanged(True)
            ' The add events pass the count typed into the bar's count box (menuItemModuleAnbauenAnzahl) as read at
            ' click time, an empty box as 0. The move events carry no count.
            RaiseEvent eventMenuDachzeichnungModulAnbauenLinks(Me, p_e, CInt(Val(Me.menuItemModuleAnbauenAnzahl.Text)))
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        Private Sub menuItemModulAnbauenRechts_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolModulAnbauenRechts.Click, contextMenuDachzeichnungModulAnbauenRechts.Click
            RaiseEvent eventWaitingStatusChanged(True)
            ' Val reads leading numeric characters and stops at the first one it cannot use, then
            ' CInt rounds. So "4" gives 4, "3 Stück" gives 3, "2.6" gives 3, "2,6" gives 2 because
            ' Val always takes the period as the decimal sign, and "abc" gives 0. A negative such
            ' as "-2" is passed on unchanged.
            RaiseEvent eventMenuDachzeichnungModulAnbauenRechts(Me, p_e, CInt(Val(Me.menuItemModuleAnbauenAnzahl.Text)))
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        Private Sub menuItemModulAnbauenOben_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolModulAnbauenOben.Click, contextMenuDachzeichnungModulAnbauenOben.Click
            RaiseEvent eventWaitingStatusChanged(True)
            ' Same count parsing as the left and right variants, so all four directions see the
            ' same value for the same box text.
            RaiseEvent eventMenuDachzeichnungModulAnbauenOben(Me, p_e, CInt(Val(Me.menuItemModuleAnbauenAnzahl.Text)))
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        Private Sub menuItemModulAnbauenUnten_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolModulAnbauenUnten.Click, contextMenuDachzeichnungModulAnbauenUnten.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungModulAnbauenUnten(Me, p_e, CInt(Val(Me.menuItemModuleAnbauenAnzahl.Text)))
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        ''' <summary>
        ''' Move handlers pass only sender and arguments. The direction is fixed by which of the
        ''' separate events is raised, so a subscriber needs one handler per direction it supports.
        ''' </summary>
        Private Sub menuItemModulVerschiebenUnten_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolModulVerschiebenUnten.Click, contextMenuDachzeichnungModulVerschiebenUnten.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungModulVerschiebenUnten(Me, p_e)
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        Private Sub menuItemModulVerschiebenOben_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolModulVerschiebenOben.Click, contextMenuDachzeichnungModulVerschiebenOben.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungModulVerschiebenOben(Me, p_e)
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

        ''' <summary>
        ''' Wired to both the toolbar button and the context entry, like the other move directions.
        ''' </summary>
        Private Sub menuItemModulVerschiebenLinks_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles menuToolModulVerschiebenLinks.Click, contextMenuDachzeichnungModulVerschiebenLinks.Click
            RaiseEvent eventWaitingStatusChanged(True)
            RaiseEvent eventMenuDachzeichnungModulVerschiebenLinks(Me, p_e)
            RaiseEvent eventWaitingStatusChanged(False)
        End Sub

#End Region

    End Class

End Namespace
