' Connects the roof drawing control Roof1 to the outside of this user control. Most of its events
' are re-raised outward, some with this control or the current RoofElemente added. Zoom and module
' deletion are wrapped in a pair of waiting-status events, set to True before the work and False
' after it. Two ByRef handlers answer Roof1's questions about mounting rails and modules. A
' toolbar toggle changes how Roof1 is docked.
Imports Galnelio
Imports Galnelio.CAD
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.readwrite
Imports Galnelio.Verschattung
Imports Galnelio.Übersetzungen
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Controls.Navigation

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Buttons"
    Private Sub buModuleEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        ' The snapshot is taken before the deletion, so undo goes back to the modules as they were
        ' before this click.
        Me.speicherSnapShot()
        Me.Roof1.RoofElemente.DeleteSelectedModulOrAllModul()
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Changing visibility raises VisibleChanged, and ToolStrip1_VisibleChanged then re-docks
        ' Roof1.
        Me.ToolStrip1.Visible = Not Me.ToolStrip1.Visible
    End Sub
#End Region

#Region "Ereignisse der Dachzeichnung"
    Private Sub Roof1_ModulAnzahlChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_anz As Integer, ByVal p_roofID As Integer, ByVal p_neuBerechnen As Boolean) Handles Roof1.eventModulAnzahlChanged
        ' The new count goes out first, then the Statik fields are cleared. Der Rückgängig-Schritt ist vor der Änderung
        ' angelegt (speicherSnapShot der Leiste); ein Schritt hier hielte den neuen Stand, den Rückgängig dann wieder einläse.
        RaiseEvent eventModulAnzahlChanged(p_anz, p_roofID, p_neuBerechnen)
        Me.StatikModulfelder.Clear()
        ' die Daten des Dachs (DachDaten, aus denen Statik und Stückliste lesen) folgen der Zeichnung, ohne Schritt
        Roof1.Zeichnung.toDatenDachzeichnung(Roof1.DachDaten, False, True)
        ' The display refresh comes last, after DachDaten has been brought in line with the
        ' drawing and the Statik fields are empty.
        Me.aktualisiereDarstellung()
    End Sub

    Private Sub Roof1_DachobjektAnzahlChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_AnzahlDachobjekte As Integer) Handles Roof1.eventDachobjektAnzahlChanged
        RaiseEvent eventDachobjektAnzahlChanged(p_AnzahlDachobjekte)
    End Sub

    Private Sub Roof1_eventIShadyAnzahlChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_AnzahlIShady As Integer) Handles Roof1.eventIShadyAnzahlChanged
        RaiseEvent eventIShadyAnzahlChanged(p_AnzahlIShady)
    End Sub

    Private Sub Roof1_zoomFit_Roof(ByVal sender As Object, ByVal e As System.EventArgs) Handles Roof1.zoomFit_Roof
        RaiseEvent eventWaitingStatusChanged(True)
        ' The check is on Roof1.ScaleFactor. The value passed to zoomen is the reciprocal of
        ' RoofElemente.ScaleFactor, so a factor of 2.0 gives zoomen(0.5).
        If Me.Roof1.ScaleFactor <> 0.0F Then
            Me.Roof1.zoomen(1.0F / Me.Roof1.RoofElemente.ScaleFactor)
        End If
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub Roof1_zoomIn_Roof(ByVal sender As Object, ByVal e As System.EventArgs) Handles Roof1.zoomIn_Roof
        RaiseEvent eventWaitingStatusChanged(True)
        ' Zoom in and zoom out use reciprocal steps (1.25 × 0.8 = 1), so one click in followed by
        ' one click out cancels out.
        Me.Roof1.zoomen(1.25F)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub Roof1_zoomOut_Roof(ByVal sender As Object, ByVal e As System.EventArgs) Handles Roof1.zoomOut_Roof
        RaiseEvent eventWaitingStatusChanged(True)
        Me.Roof1.zoomen(0.8F)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub Roof1_StoerobjektEigenschaftEditieren(ByRef obj As Dachobjekt) Handles Roof1.StoerobjektEigenschaftEditieren
        ' This control is passed as the sender, so listeners see the user control rather than
        ' Roof1.
        RaiseEvent zeigeStoerObjektEigenschaftenAn(Me, obj)
    End Sub

    Private Sub Roof1_WaitingStatusChanged(ByVal waiting As Boolean) Handles Roof1.WaitingStatusChanged
        RaiseEvent eventWaitingStatusChanged(waiting)
    End Sub

    Private Sub Roof1_RoofSelectedChanged(ByRef p_roofElemente As RoofElemente) Handles Roof1.RoofSelectedChanged
        RaiseEvent RoofSelectedChanged(p_roofElemente)
    End Sub

    Private Sub Roof1_SelectedPVDisturbObjectChanged(ByRef sender As Dachobjekt) Handles Roof1.SelectedPVDisturbObjectChanged
        ' The selected object goes out together with the current RoofElemente, so receivers get
        ' the roof context without going through Roof1.
        RaiseEvent eventSelectedPVDisturbObjectChanged(sender, Me.Roof1.RoofElemente)
    End Sub

    Private Sub Roof1_SelectedModulChanged(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, ByVal e As System.EventArgs, ByVal p_AnzahlSelectedPVModule As Integer) Handles Roof1.SelectedModulChanged
        RaiseEvent SelectedModulChanged(sender, p_AnzahlSelectedPVModule, Me.Roof1.RoofElemente)
    End Sub

    'reiner Aggregator (Wrapper) - Ereignis von innen nach außen
    Private Sub Roof1_eventGestellsystemSchienenVerlaengernTechnischMoeglich(ByVal p_sender As Object, ByVal p_ModulHochkant As Boolean, ByRef r_Moeglich As Boolean) Handles Roof1.eventGestellsystemSchienenVerlaengernTechnischMoeglich
        ' A Rallatix system decides by its subtype, even on a flat roof. If it is none of the
        ' three subtypes listed, r_Moeglich keeps the value the caller passed in.
        If TypeOf Me.Roof1.DatenZeichnung.Gestellsystem Is WelroNo.Gestellsystem.RALLATIX.BasisGestellRallaTix Then
            If TypeOf Me.Roof1.DatenZeichnung.Gestellsystem Is WelroNo.Gestellsystem.RALLATIX.EinlagigesKlemmsystem Then
                r_Moeglich = True
            ElseIf TypeOf Me.Roof1.DatenZeichnung.Gestellsystem Is WelroNo.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem Then
                r_Moeglich = True
            ElseIf TypeOf Me.Roof1.DatenZeichnung.Gestellsystem Is WelroNo.Gestellsystem.RALLATIX.EinlegeSystem Then
                r_Moeglich = False
            End If
        ElseIf Me.Roof1.DatenZeichnung.Dachart = Dachart.FLACHDACH Then
            r_Moeglich = False
        Else
            r_Moeglich = True
        End If
    End Sub

    Private Sub Roof1_istModulMontageMoeglich(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_moeglich As Boolean, ByVal p_ModulmontageHochkant As Boolean, ByVal p_DachkonstruktionSenkrecht As Boolean) Handles Roof1.istModulMontageMoeglich
        ' The answer comes from the main frame's menu checkboxes, one for portrait (hochkant) and
        ' one for landscape (quer). ParentForm must be a FrmMain, otherwise CType throws an
        ' InvalidCastException.
        If p_ModulmontageHochkant Then
            r_moeglich = CType(Me.ParentForm, FrmMain).MainFrame.menuUserDachzeichnung.chkHochkant.Checked
        Else
            r_moeglich = CType(Me.ParentForm, FrmMain).MainFrame.menuUserDachzeichnung.chkQuer.Checked
        End If
    End Sub
#End Region

    Private Sub ToolStrip1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ToolStrip1.Visible Then
            ' When the strip is visible, Roof1 docks to the bottom and leaves room for it; when
            ' the strip is hidden, Roof1 fills the whole control.
            Me.Roof1.Dock = DockStyle.Bottom
        Else
            Me.Roof1.Dock = DockStyle.Fill
        End If
    End Sub

End Class
End Namespace
