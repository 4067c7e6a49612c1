' Roof-drawing menu clicks are forwarded as events of this control, and most forwarding handlers
' raise eventWaitingStatusChanged with True before and False after so that listeners can show a
' busy state around the work. Public setters enable or disable groups of items, and some of them
' store the requested state in fields that later calls read back. deaktiviereAlleMenuItems
' disables the language entries, enables a fixed set of items, restores shading from its stored
' flag, and decides which energy, battery and tile-grid items are visible from load-profile
' settings, licences and project values.
#Region "Imports"

Imports System.Windows.Forms
Imports Galnelio

#End Region 'Imports

Namespace GUI.PVGenerator
Partial Public Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl


#Region "Declarations"

#End Region 'Declarations

#Region "Events"

    ''' <summary>
    ''' Unlike the other forwarding handlers, this one passes Me rather than p_sender as the event
    ''' sender.
    ''' </summary>
    Private Sub menuItemModulVerschiebenRechts_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungModulVerschiebenRechts(Me, p_e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemGestellsystemAnsicht_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungAnsichtGestellsystem(p_sender, p_e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemModulAnsicht_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungAnsichtModul(p_sender, p_e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemStatikBerechnen_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungStatik(p_sender, p_e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    ''' <summary>
    ''' Passes True from the "mit_Akku" item and False from the "ohne_Akku" item in the next
    ''' handler; neither handler raises waiting-status events itself.
    ''' </summary>
    Private Sub menuItemNennleistungsvorschlagBerechnen_mit_Akku_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        berechneNennleistungsVorschlag(True)
    End Sub

    Private Sub menuItemNennleistungsvorschlagBerechnen_ohne_Akku_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        berechneNennleistungsVorschlag(False)
    End Sub

#End Region 'Events

#Region "Events"

    Private Sub menuItemZiegelRaster_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        ' The flag starts False and is handed to the event's listeners, but nothing here reads it
        ' afterwards.
        Dim abbrechen As Boolean = False
        RaiseEvent eventMenuDachzeichnungZiegelRaster(p_sender, p_e, abbrechen)
        ' The item text is cleared after listeners return, whatever value abbrechen ends up
        ' holding.
        Me.tsmiZiegelRaster.Text = ""
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub


    Private Sub menuItemWindrose_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(Me, New System.EventArgs(), "", False, True)
    End Sub


#End Region 'Events

#Region "Functions"

    ''' <summary>
    ''' Each flag is checked on its own in this order, so several True flags cause several calls and
    ''' the last one is applied last; for example, Ansicht and SeitenAnsicht both True give (True,
    ''' False) then (True, True). With all three False, nothing changes.
    ''' </summary>
    Public Sub setzeSichtbarkeitAnsicht(ByVal p_GestellsystemAnsicht As Boolean, ByVal p_GestellsystemModul As Boolean, ByVal p_SeitenAnsicht As Boolean)
        If p_GestellsystemAnsicht Then
            deaktiviereMenuItemsFuerGestellsystemAnsicht(True, False)
        End If
        If p_GestellsystemModul Then
            deaktiviereMenuItemsFuerGestellsystemAnsicht(False, False)
        End If
        If p_SeitenAnsicht Then
            deaktiviereMenuItemsFuerGestellsystemAnsicht(True, True)
        End If
    End Sub

    Public Sub setzeSichtbarkeitCopyAndCut(ByVal p_show As Boolean)
        If p_show Then
            menuItemCutAndCopy.Enabled = True
        Else
            menuItemCutAndCopy.Enabled = False
        End If
    End Sub

    Public Sub setzeSichtbarkeitZoom(ByVal p_enabled As Boolean)
        Me.ToolStripMenuItemPictureSize.Enabled = p_enabled
        Me.ToolStripMenuItemZoom.Enabled = p_enabled
    End Sub

    ''' <summary>
    ''' m_SchattenAktiv is stored so that deaktiviereAlleMenuItems can restore this state after
    ''' re-enabling the menu.
    ''' </summary>
    Public Sub setzeSichtbarkeitVerschattung(ByVal p_enabled As Boolean)
        Me.menuItemShaded.Enabled = p_enabled
        m_SchattenAktiv = p_enabled
    End Sub


    ''' <summary>
    ''' Both requested states are always stored, but they are applied to the items only while the
    ''' module grid is hidden; while it is visible, the items keep their current state.
    ''' </summary>
    Public Sub setzeSichtbarkeitHistory(ByVal p_menuItemHistoryBack_Enabled As Boolean, ByVal p_menuItemHistoryPre_Enabled As Boolean, ByVal p_modulrasterSichtbar As Boolean)
        m_warHistoryBackAktiv = p_menuItemHistoryBack_Enabled
        m_warHistoryPreAktiv = p_menuItemHistoryPre_Enabled

        If Not p_modulrasterSichtbar Then
            Me.menuItemHistoryBack.Enabled = p_menuItemHistoryBack_Enabled
            Me.menuItemHistoryPre.Enabled = p_menuItemHistoryPre_Enabled
        End If

    End Sub

    Public Sub setzeSichtbarkeitModuleVerschiebenOderAnbauen(ByVal p_enabled As Boolean)
        Me.MenueItemModulbelegungStatusMenueLoeschen.Enabled = p_enabled
        Me.menuItemModulVerschiebenRechts.Enabled = p_enabled
        Me.menuItemModulbelegungBearbeiten.Enabled = p_enabled
        Me.menuItemModulbelegungVerschieben.Enabled = p_enabled
        Me.menuItemModulAnbauenMenu.Enabled = p_enabled
    End Sub

    Public Sub deaktiviereAlleMenuItems()
        If Me.ToolStripMenuItemLanguage IsNot Nothing Then
            ' Only entries of type ToolStripMenuItemLanguage are disabled; other drop-down items,
            ' such as separators, are left unchanged.
            For Each tsmi_language As System.Windows.Forms.ToolStripItem In Me.ToolStripMenuItemLanguage.DropDownItems
                If TypeOf tsmi_language Is Galnelio.Controls.Menue.ToolStripMenuItemLanguage Then
                    If tsmi_language IsNot Nothing Then
                        tsmi_language.Enabled = False
                    End If
                End If
            Next
        End If

        Me.ToolStripMenuItemDachdrehung.Enabled = True
        Me.ToolStripMenuItemHubLastenSetzen.Enabled = True
        Me.setzeStatusSteuerElement(True)
        Me.ToolStripMenuItemModulbelegungLoeschen.Enabled = True
        Me.ToolStripMenuItemMenueModulBelegungLoeschenAuswahl.Enabled = True
        Me.ToolStripMenuItemMenueReihenfolgeAendern.Enabled = True
        Me.ToolStripMenuItemPlanInformation.Enabled = True

        Me.setzeSichtbarkeitVerschattung(Me.m_SchattenAktiv)

        ' The energy-demand and load-profile import items need an active load-profile calculation
        ' whose type is not Statisch; the battery sketch and Areader import also need a storage
        ' licence. The Else branch leaves the load-profile import item's visibility as it was.
        If ModPVscout.istLastgangBerechnungAktiv() AndAlso ModPVscout.g_projekt.BerechnungsTyp <> Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Statisch.ToString() Then
            Me.ToolStripMenuItemEnergieBedarfSetzen.Visible = True
            Me.ToolStripMenuItemEnergieBedarfSetzen.Enabled = True
            Me.menuItemImportFromLastgangDetektor.Visible = True
            If ModPVscout.istSpeicherLizenziert() Then
                Me.ToolStripMenuItemAkkuSkizzeEinsetzen.Visible = True
                Me.ToolStripMenuItemAkkuSkizzeEinsetzen.Enabled = True
                Me.menuItemImportFromAreader.Visible = True
            End If
        Else
            Me.ToolStripMenuItemAkkuSkizzeEinsetzen.Visible = False
            Me.ToolStripMenuItemEnergieBedarfSetzen.Visible = False
            Me.menuItemImportFromAreader.Visible = False
        End If

        ' This overrides the previous block: with Stromverbrauch 0 and Speicherkapazitaet 0 the
        ' three items are hidden even if they were just shown, while Stromverbrauch 3000 keeps
        ' whatever the previous block set.
        If ModPVscout.g_projekt.Stromverbrauch <= 0 AndAlso ModPVscout.g_projekt.Speicherkapazitaet <= 0 Then
            Me.ToolStripMenuItemAkkuSkizzeEinsetzen.Visible = False
            Me.ToolStripMenuItemEnergieBedarfSetzen.Visible = False
            Me.menuItemImportFromAreader.Visible = False
        End If

        ' This block writes menuItemImportFromLastgangDetektor.Visible again, so its licence check
        ' decides the final visibility of that item over the value set in the load-profile block.
        If ModPVscout.istDachzeichnungLizenziert() AndAlso ModPVscout.getLizenz().ZiegelRasterFreigeschaltet Then
            Me.tsmiZiegelRaster.Visible = True
            Me.tsmiZiegelRaster.Enabled = True
            Me.menuItemImportFromLastgangDetektor.Visible = True
        Else
            Me.tsmiZiegelRaster.Visible = False
            Me.menuItemImportFromLastgangDetektor.Visible = False
        End If
    End Sub
#End Region 'Functions

End Class
End Namespace
