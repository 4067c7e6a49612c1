' Menu-state logic for the roof-drawing menu: it works out which "add module" items (crosswise,
' lengthwise) may be enabled for the active drawing's mounting system and roof construction, and
' mirrors that state into the drawing's context menu. Switching between the mounting-system view
' and the module view locks the history buttons or restores them from remembered flags.
' Monthly-shadow items raise an event framed by waiting-status events and behave like a
' single-choice group, so only the clicked month stays checked. A small helper builds solid 16×16
' colour swatches.
Imports WinForms = System.Windows.Forms
Imports DAC = PVscout.Dachzeichnung
Imports BaseGS = PVscout.BaseGestellsystem

Namespace GUI.PVGenerator
Partial Public Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

    ''' <summary>
    ''' Called when the view changes; p_GestellsystemAnsicht True means the mounting-system view.
    ''' The active drawing is read once up front and may be Nothing, which the later checks allow
    ''' for.
    ''' </summary>
    Private Sub deaktiviereMenuItemsFuerGestellsystemAnsicht(ByVal p_GestellsystemAnsicht As Boolean, Optional p_SeitenAnsicht As Boolean = False)
        Dim dachzeichnung As DAC.DatenDachzeichnung = CType(ModPVscout.getAktiveDachzeichnung(), DAC.DatenDachzeichnung)
        If p_GestellsystemAnsicht Then
            Me.deaktiviereHistoryButtons()
        Else
            ' Leaving the mounting-system view only re-enables a history button that was active
            ' before; a button that was already disabled is left as it is.
            If m_warHistoryBackAktiv Then
                Me.menuItemHistoryBack.Enabled = True
            End If
            If m_warHistoryPreAktiv Then
                Me.menuItemHistoryPre.Enabled = True
            End If
        End If
        '
        ' hier werden die Buttons deaktivier für die die Beschriftung die unterschiedlich bzw. separat angesprochen werden müssen und nicht
        ' unter die Allgemeine Optionen fallen.
        '
        If ModPVscout.g_projekt IsNot Nothing AndAlso dachzeichnung IsNot Nothing AndAlso dachzeichnung.BaseGestellsystem IsNot Nothing Then
            ' The update goes through the main frame's menuUserDachzeichnung rather than Me, so
            ' the menu instance held by the main frame is the one that changes.
            CType(ModPVscout.getFrmMain().MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung.AktiviereButtonsFuerModulplatzieren(dachzeichnung.BaseGestellsystem.IGestellsystem, dachzeichnung.Dachkonstruktion, dachzeichnung.BaseGestellsystem)
        Else
            ' With no project, drawing or mounting system, passing Nothing for all three makes
            ' AktiviereButtonsFuerModulplatzieren fall through to its last branch and disable both
            ' add-module items.
            CType(ModPVscout.getFrmMain().MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung.AktiviereButtonsFuerModulplatzieren(Nothing, Nothing, Nothing)
        End If
        ' The lengthwise and crosswise tooltips and status texts are reset for every system except
        ' Velterex, and also when there is no drawing.
        If dachzeichnung Is Nothing OrElse Not TypeOf dachzeichnung.BaseGestellsystem Is BaseGS.Velterex Then
            Me.SetToolTipUndStatusMonitorLaengs(False)
            Me.SetToolTipUndStatusMonitorQuer(False)
        End If
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the two add-module items from the mounting system and roof
    ''' construction, then copies both states into the drawing's context menu.
    ''' </summary>
    Public Sub AktiviereButtonsFuerModulplatzieren(ByVal p_IGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_BaseGSys As DAC.BaseGestellsystem)
        ' Velterex rules: a concrete roof allows only lengthwise; otherwise IstQuerMontage picks
        ' crosswise or lengthwise. The METASOLE check must stay after these, because it overrides
        ' both to lengthwise-only.
        If TypeOf p_BaseGSys Is BaseGS.Velterex Then
            If p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then
                Me.menuItemModulAddQuer.Enabled = False
                Me.menuItemModulAddLaengs.Enabled = True
            ElseIf DirectCast(p_BaseGSys, BaseGS.Velterex).IstQuerMontage Then
                Me.menuItemModulAddQuer.Enabled = True
                Me.menuItemModulAddLaengs.Enabled = False
            Else
                Me.menuItemModulAddQuer.Enabled = False
                Me.menuItemModulAddLaengs.Enabled = True
            End If
            If DirectCast(p_BaseGSys, BaseGS.Velterex).GestellsystemArt = Ixdalio.Typ.GestellsystemArt.METASOLE Then
                Me.menuItemModulAddQuer.Enabled = False
                Me.menuItemModulAddLaengs.Enabled = True
            End If
        ElseIf p_IGestellsystem IsNot Nothing Then
            ' Systems other than Velterex decide for themselves which orientations the roof
            ' construction allows.
            Me.menuItemModulAddQuer.Enabled = p_IGestellsystem.QuermontageMoeglich(p_Dachkonstruktion)
            Me.menuItemModulAddLaengs.Enabled = p_IGestellsystem.HochkantmontageMoeglich(p_Dachkonstruktion)
        Else
            ' Neither a Velterex system nor an IGestellsystem is available, so no orientation can
            ' be offered.
            Me.menuItemModulAddQuer.Enabled = False
            Me.menuItemModulAddLaengs.Enabled = False
        End If

        ' This check uses the currently active drawing, not the p_BaseGSys argument, to decide
        ' whether the tooltips and status texts are reset.
        If ModPVscout.getAktiveDachzeichnung() Is Nothing OrElse Not TypeOf ModPVscout.getAktiveDachzeichnung().BaseGestellsystem Is BaseGS.Velterex Then
            Me.SetToolTipUndStatusMonitorLaengs(False)
            Me.SetToolTipUndStatusMonitorQuer(False)
        End If

        ' Precondition: the control must sit on a FrmMain. If ParentForm is another form, CType
        ' throws InvalidCastException; if it is Nothing, reading MainFrame throws
        ' NullReferenceException.
        If CType(CType(Me.ParentForm, FrmMain).MainFrame, Galnelio.Controls.Navigation.UserMainFrame).userDachZeichnung1 IsNot Nothing Then
            ' The enabled states just computed are copied into the RoofElemente context menu, so
            ' it offers the same choices as this menu.
            Me.changeMenuEntryEnabled(CType(CType(CType(Me.ParentForm, FrmMain).MainFrame, Galnelio.Controls.Navigation.UserMainFrame).userDachZeichnung1.Zeichnung.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).ContextMenu, "", Me.menuItemModulAddQuer.Enabled)
            Me.changeMenuEntryEnabled(CType(CType(CType(Me.ParentForm, FrmMain).MainFrame, Galnelio.Controls.Navigation.UserMainFrame).userDachZeichnung1.Zeichnung.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).ContextMenu, "", Me.menuItemModulAddLaengs.Enabled)
        End If
    End Sub

    ''' <summary>
    ''' Sperrt Zurück und Vor für die Gestellsystemansicht; ihre gemerkten Zustände
    ''' (m_warHistoryBackAktiv/m_warHistoryPreAktiv) stellt die Modulansicht wieder her.
    ''' </summary>
    Private Sub deaktiviereHistoryButtons()
        Me.menuItemHistoryBack.Enabled = False
        Me.menuItemHistoryPre.Enabled = False
    End Sub

    ''' <summary>
    ''' Visits the top-level entries in order and stops at the first one whose subtree contains a
    ''' match, so at most one entry changes per call.
    ''' </summary>
    Private Sub changeMenuEntryEnabled(ByRef p_Menu As WinForms.ContextMenu, ByVal p_Name As String, ByVal p_Enabled As Boolean)
        For indexmitem As Integer = 0 To p_Menu.MenuItems.Count - 1
            Dim bol_check As Boolean = Me.loopChangeMenuEntryEnabled(p_Menu.MenuItems(indexmitem), p_Name, p_Enabled)
            If bol_check Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Depth-first search: the item itself is tested before its children, and the first match ends
    ''' the whole search. For example, with top-level items A (children B, C) and D, a search for
    ''' "C" visits A, B and C, returns True at C, and D is never reached. String.Equals is ordinal
    ''' and case-sensitive, so "quer" does not match "Quer".
    ''' </summary>
    Private Function loopChangeMenuEntryEnabled(ByRef p_MenuItem As WinForms.MenuItem, ByVal p_Name As String, ByVal p_Enabled As Boolean) As Boolean
        If String.Equals(p_MenuItem.Text, p_Name) Then
            p_MenuItem.Enabled = p_Enabled
            Return True
        End If
        If p_MenuItem.MenuItems.Count > 0 Then
            For indexmitem As Integer = 0 To p_MenuItem.MenuItems.Count - 1
                Dim checkinnerItem As Boolean = Me.loopChangeMenuEntryEnabled(p_MenuItem.MenuItems(indexmitem), p_Name, p_Enabled)
                If checkinnerItem Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function


    ''' <summary>
    ''' Numeric input is checked by testNumericEingabe, which receives the text box's current text,
    ''' its selected text and the key event args.
    ''' </summary>
    Private Sub menuItemModuleAnbauenAnzahl_KeyPress(ByVal p_sender As Object, ByVal p_e As System.Windows.Forms.KeyPressEventArgs)
        Galnelio.Helper.Tester.testNumericEingabe(CType(p_sender, WinForms.ToolStripTextBox).Text, _
                                                       CType(p_sender, WinForms.ToolStripTextBox).SelectedText, _
                                                       p_e, False, False, False)
    End Sub

    Private Sub menuItemLabAnbauen_EnabledChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' The count box follows the enabled state of the attach item, so a count cannot be entered
        ' while attaching is unavailable.
        Me.menuItemModuleAnbauenAnzahl.Enabled = Me.menuItemLabAnbauen.Enabled
    End Sub

    ''' <summary>
    ''' In VB, RaiseEvent runs all handlers synchronously, so the False status is raised only after
    ''' every eventMenuDachzeichnungMonatsschatten handler has returned.
    ''' </summary>
    Private Sub doRaiseEventMonatsschatten(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_Monat As Integer)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungMonatsschatten(p_sender, p_e, p_Monat)
        '
        ' Wichtig ist das Ende des Threats fest zu stellen um den Status wieder auf false
        ' zu setzen
        '
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    ''' <summary>
    ''' Each month item passes its month number, January = 1 through December = 12.
    ''' </summary>
    Private Sub mitVerschattungMonatsschattenJanuar_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenJanuar.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 1)
    End Sub
    Private Sub mitVerschattungMonatsschattenFebruar_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenFebruar.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 2)
    End Sub
    Private Sub mitVerschattungMonatsschattenMaerz_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenMaerz.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 3)
    End Sub
    Private Sub mitVerschattungMonatsschattenApril_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenApril.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 4)
    End Sub
    Private Sub mitVerschattungMonatsschattenMai_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenMai.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 5)
    End Sub
    Private Sub mitVerschattungMonatsschattenJuni_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenJuni.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 6)
    End Sub
    Private Sub mitVerschattungMonatsschattenJuli_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenJuli.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 7)
    End Sub
    Private Sub mitVerschattungMonatsschattenAugust_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenAugust.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 8)
    End Sub
    Private Sub mitVerschattungMonatsschattenSeptember_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenSeptember.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 9)
    End Sub
    Private Sub mitVerschattungMonatsschattenOktober_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenOktober.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 10)
    End Sub
    Private Sub mitVerschattungMonatsschattenNovember_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenNovember.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 11)
    End Sub
    Private Sub mitVerschattungMonatsschattenDezember_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles mitVerschattungMonatsschattenDezember.Click
        Me.doRaiseEventMonatsschatten(p_sender, p_e, 12)
    End Sub

    Private Sub tsmiSchattenEntfernen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiSchattenEntfernen.Click
        ' The removal event is raised first; afterwards every month item is unchecked, so no month
        ' stays marked once the shadows are gone.
        RaiseEvent eventLoescheSchatten(sender, e)
        ' Each entry in DropDownItems is cast to ToolStripMenuItemLanguage, so an item of any
        ' other type in this drop-down would throw InvalidCastException.
        For Each tsmi As Galnelio.Controls.Menue.ToolStripMenuItemLanguage In Me.menuItemMonatsschatten.DropDownItems
            tsmi.Checked = False
        Next
    End Sub


    Private Sub menuItemMonatsschatten_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles menuItemMonatsschatten.DropDownItemClicked
        ' Gives single-choice behaviour: all items are cleared, then only the clicked item is
        ' checked. For example, clicking March after January leaves only March checked.
        For Each tsmi As Galnelio.Controls.Menue.ToolStripMenuItemLanguage In Me.menuItemMonatsschatten.DropDownItems
            tsmi.Checked = False
        Next
        CType(e.ClickedItem, WinForms.ToolStripMenuItem).Checked = True
    End Sub

    ''' <summary>
    ''' Returns a 16×16 bitmap filled with one colour; Color.Red, for example, gives an all-red
    ''' swatch. The Graphics object is disposed here, while the bitmap is handed to the caller, who
    ''' then owns it.
    ''' </summary>
    Private Function getImage(ByVal p_col As System.Drawing.Color) As System.Drawing.Bitmap
        Dim bmpPic As System.Drawing.Bitmap
        Dim gr As System.Drawing.Graphics

        bmpPic = New System.Drawing.Bitmap(16, 16)
        gr = Graphics.FromImage(bmpPic)
        Using br As New SolidBrush(p_col)
            ' The fill covers the bitmap's full width and height starting at 0,0, so no pixel
            ' keeps the new bitmap's default transparent value.
            gr.FillRectangle(br, 0, 0, _
                             bmpPic.Width, bmpPic.Height)
        End Using
        gr.Dispose()

        Return bmpPic
    End Function

End Class
End Namespace
