' The menu of the string wiring view turns each menu click into an event for the host, and wraps
' each raised event between eventWaitingStatusChanged True and False. The host can use that pair
' to show a busy state while its handlers run. The code also keeps some menu items mutually
' exclusive: the cable and string views, and the months in the monthly shading submenu. The host
' pushes history and drawing-mode state back into the menu through setzeSichtbarkeitHistory and
' setzteSichtbarkeitAnsicht.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Windows.Forms

Imports Galnelio.Auslegung
Imports Galnelio.Interface
Imports Galnelio.Controls.Menue
Imports Galnelio.Navigation
#End Region

Namespace GUI.Auslegung

Partial Public Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

#Region "Events"

#End Region

#Region "Event-Handlers"

#End Region


#Region "Control-Events"


    Private Sub menuItemZoomMinus_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' RaiseEvent runs its handlers synchronously, so the False notification is raised only
        ' after every zoom handler has returned. An exception in a handler would skip the False
        ' call.
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungZoomOut(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)

    End Sub

    Private Sub menuItemZurueck_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungZurueck(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemVorwaerts_Click(ByVal sender As Object, ByVal e As EventArgs)


        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungVorwaerts(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)

    End Sub


    Private Sub menuItemKabelansicht_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungKabelansicht(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)

        ' Once cable view is shown, its item is disabled and the string view item is enabled, so
        ' only the other view can be chosen. setzteSichtbarkeitAnsicht sets the same pair from the
        ' drawing mode.
        Me.menuItemKabelansicht.Enabled = False
        Me.menuItemStrangansicht.Enabled = True

    End Sub

    Private Sub menuItemStrangansicht_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungStringansicht(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)

        Me.menuItemKabelansicht.Enabled = True
        Me.menuItemStrangansicht.Enabled = False

    End Sub

    Private Sub tsmiSchattenEntfernen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiSchattenEntfernen.Click
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventLoescheSchatten(sender, e)
        RaiseEvent eventWaitingStatusChanged(False)

        ' Removing the shading re-enables every month so that any month can be picked again. The
        ' For Each casts each drop-down item to ToolStripMenuItemLanguage, so an item of any other
        ' type would throw InvalidCastException.
        Dim C As ToolStripMenuItemLanguage
        For Each C In Me.menuItemMonatsschatten.DropDownItems
            C.Enabled = True
        Next

    End Sub

    ''' <summary>
    ''' This handler keeps exactly one month disabled. Clicking März first re-enables all twelve
    ''' items and then disables März, which leaves the other eleven selectable.
    ''' </summary>
    Private Sub menuItemMonatsschatten_DropDownItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles menuItemMonatsschatten.DropDownItemClicked
        Dim C As ToolStripMenuItemLanguage
        For Each C In Me.menuItemMonatsschatten.DropDownItems
            C.Enabled = True
        Next

        e.ClickedItem.Enabled = False

    End Sub

    Private Sub menuItemJahresschatten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemJahresschatten.Click
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungJahresschatten(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    ''' <summary>
    ''' This is the shared body of the twelve month handlers. Unlike the other forwards, which pass
    ''' Me, it passes the clicked month item as sender. p_Monat runs from 1 for January to 12 for
    ''' December.
    ''' </summary>
    Private Sub doRaiseEventMonatsschatten(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_Monat As Integer)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungMonatsschatten(p_sender, p_e, p_Monat)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    ''' <summary>
    ''' Each month handler supplies only its month number. For example, the Juni handler passes 6.
    ''' </summary>
    Private Sub mitVerschattungMonatsschattenJanuar_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenJanuar.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 1)
    End Sub

    Private Sub mitVerschattungMonatsschattenFebruar_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenFebruar.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 2)
    End Sub

    Private Sub mitVerschattungMonatsschattenMaerz_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenMaerz.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 3)
    End Sub

    Private Sub mitVerschattungMonatsschattenApril_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenApril.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 4)
    End Sub

    Private Sub mitVerschattungMonatsschattenMai_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenMai.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 5)
    End Sub

    Private Sub mitVerschattungMonatsschattenJuni_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenJuni.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 6)
    End Sub

    Private Sub mitVerschattungMonatsschattenJuli_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenJuli.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 7)
    End Sub

    Private Sub mitVerschattungMonatsschattenAugust_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenAugust.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 8)
    End Sub

    Private Sub mitVerschattungMonatsschattenSeptember_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenSeptember.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 9)
    End Sub

    Private Sub mitVerschattungMonatsschattenOktober_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenOktober.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 10)
    End Sub

    Private Sub mitVerschattungMonatsschattenNovember_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenNovember.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 11)
    End Sub

    Private Sub mitVerschattungMonatsschattenDezember_Click(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles mitVerschattungMonatsschattenDezember.Click
        doRaiseEventMonatsschatten(p_sender, p_e, 12)
    End Sub

#End Region

#Region "Allgemeine Methoden"
    ''' <summary>
    ''' Both flags are always stored in m_warHistoryBackAktiv and m_warHistoryPreAktiv. They are
    ''' applied to the back and forward items only while the module grid is hidden. While the grid
    ''' is visible, the items keep their current state and only the stored values change.
    ''' </summary>
    Public Overloads Sub setzeSichtbarkeitHistory(ByVal p_menuItemHistoryBack_Enabled As Boolean, ByVal p_menuItemHistoryPre_Enabled As Boolean, ByVal p_modulrasterSichtbar As Boolean)


        m_warHistoryBackAktiv = p_menuItemHistoryBack_Enabled
        m_warHistoryPreAktiv = p_menuItemHistoryPre_Enabled

        If Not p_modulrasterSichtbar Then
            Me.menuItemZurueck.Enabled = p_menuItemHistoryBack_Enabled
            Me.menuItemVorwaerts.Enabled = p_menuItemHistoryPre_Enabled

        End If

    End Sub

#End Region

#Region "Methoden gui.auslegung.UserMainFrame"

    ''' <summary>
    ''' Switching these top-level menus switches access to all of their submenus as well. A value of
    ''' False makes every item under Datei, Ansicht, Extras and Help unreachable.
    ''' </summary>
    Public Overloads Sub Enabed(ByVal p_Enabed As Boolean)

        Me.menuItemDatei.Enabled = p_Enabed

        Me.menuItemAnsicht.Enabled = p_Enabed

        Me.menuItemExtras.Enabled = p_Enabed

        Me.menuItemHelp.Enabled = p_Enabed

        Me.menuItemDatei.Enabled = p_Enabed

        Me.menuItemDatei.Enabled = p_Enabed

        Me.menuItemDatei.Enabled = p_Enabed

    End Sub

    ''' <summary>
    ''' The drawing mode decides which view switch is offered. STRANGVERSCHALTUNG leaves only cable
    ''' view selectable, and StrangverschaltungVekabelungsEbene leaves only string view selectable.
    ''' Any other mode disables both items, so the views cannot be switched outside these two modes.
    ''' </summary>
    Public Overloads Sub setzteSichtbarkeitAnsicht(ByVal p_Dachmodus As Galnelio.Dachzeichnung.enumDachModus)

        Select Case p_Dachmodus

            Case Galnelio.Dachzeichnung.enumDachModus.STRANGVERSCHALTUNG

                Me.menuItemKabelansicht.Enabled = True
                Me.menuItemStrangansicht.Enabled = False

            Case Galnelio.Dachzeichnung.enumDachModus.StrangverschaltungVekabelungsEbene

                Me.menuItemKabelansicht.Enabled = False
                Me.menuItemStrangansicht.Enabled = True

            Case Else

                Me.menuItemKabelansicht.Enabled = False
                Me.menuItemStrangansicht.Enabled = False


        End Select

    End Sub


#End Region


End Class

End Namespace
