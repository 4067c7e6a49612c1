' Adjusts the rack-system panel to the currently selected system type. Flat-roof types show the
' flat-roof panel, hide the pitched-roof picture and all pitched-roof option controls, and lay out
' the feet. Pitched-roof types pick a picture based on the roof covering and call
' setzeOberflaecheSchraegdach to show only the option groups that type offers. They then pass the
' drawing's covering and construction on to layout_Eindeckung_KonstruktionsTyp. The selection
' picture is refreshed at the end in every case.
Option Explicit On

Imports PVscout.Gestellsystem
Imports Galnelio.Auslegung
Imports Galnelio.Typ

Namespace Zenlalio.GUI
    Partial Public Class UserGestellsystem
        Inherits Galnelio.UserControl
        Implements Galnelio.IUserGestellsystemTyp

#Region "Private Methods Initialisierung"


        Private Sub init_pGestellsystem()

            Dim datenDach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(pDachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)

            ' This branch and the next four flat-roof branches run the same steps and differ only
            ' in the picture resource. Each shows and refreshes the flat-roof panel, hides all
            ' four pitched-roof control groups, hides picSchraegdach and lays out the flat-roof
            ' feet. The type is cast and compared again in every ElseIf. A type that matches no
            ' branch changes nothing before the final refresh.
            If CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_TRICFBOX_SUED Then
                Me.lblDachkonstruktion.Text = ""
                Me.zeigePanelFlachdach()
                Me.panelFlachdach.Refresh()
                Me.picGestellsystem.Image = My.Resources.TricFBox_Sued
                Me.lblGestellsystemBeschreibung.Text = ""
                Me.setzeOberflaecheSchraegdach(False, False, False, False)
                Me.picSchraegdach.Visible = False
                Me.layoutFueressFlachdach()
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_TRICFBOX_OSTWEST Then
                Me.lblDachkonstruktion.Text = ""
                Me.zeigePanelFlachdach()
                Me.panelFlachdach.Refresh()
                Me.picGestellsystem.Image = My.Resources.TricFBox_OstWest
                Me.lblGestellsystemBeschreibung.Text = ""
                Me.setzeOberflaecheSchraegdach(False, False, False, False)
                Me.picSchraegdach.Visible = False
                Me.layoutFueressFlachdach()
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_TRICDUO_SUED10 Then
                Me.lblDachkonstruktion.Text = ""
                Me.zeigePanelFlachdach()
                Me.panelFlachdach.Refresh()
                Me.picGestellsystem.Image = My.Resources.TricDuo_Sued10
                Me.lblGestellsystemBeschreibung.Text = ""
                Me.setzeOberflaecheSchraegdach(False, False, False, False)
                Me.picSchraegdach.Visible = False
                Me.layoutFueressFlachdach()
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_TRICDUO_SUED18 Then
                Me.lblDachkonstruktion.Text = ""
                Me.zeigePanelFlachdach()
                Me.panelFlachdach.Refresh()
                Me.picGestellsystem.Image = My.Resources.TricDuo_Sued18
                Me.lblGestellsystemBeschreibung.Text = ""
                Me.setzeOberflaecheSchraegdach(False, False, False, False)
                Me.picSchraegdach.Visible = False
                Me.layoutFueressFlachdach()
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_TRICDUO_OSTWEST Then
                Me.lblDachkonstruktion.Text = ""
                Me.zeigePanelFlachdach()
                Me.panelFlachdach.Refresh()
                Me.picGestellsystem.Image = My.Resources.TricDuo_OstWest
                Me.setzeOberflaecheSchraegdach(False, False, False, False)
                Me.picSchraegdach.Visible = False
                Me.lblGestellsystemBeschreibung.Text = ""
                Me.layoutFueressFlachdach()
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_EINLAGIG Then
                ' Only TRAPEZBLECH gets the trapezoidal-sheet picture. Every other covering falls
                ' through to the standard single-layer picture.
                If pDachzeichnung.Eindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                    Me.picSchraegdach.Image = My.Resources.Einlagig_Trapez
                Else
                    Me.picSchraegdach.Image = My.Resources.Einlagig
                End If
                If datenDach.Konstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    Me.lblDachkonstruktion.Text = ""
                ElseIf datenDach.Konstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Me.lblDachkonstruktion.Text = ""
                Else
                    Me.lblDachkonstruktion.Text = ""
                End If
                Me.picSchraegdach.Visible = True
                ' The module-rail flag is True and the base-rail flag is False. By the rule in
                ' setzeOberflaecheSchraegdach, the PFmitKlemmt and MP2 checkboxes are therefore
                ' shown.
                Me.setzeOberflaecheSchraegdach(True, True, False, True)
                Me.layout_Eindeckung_KonstruktionsTyp(datenDach.Eindeckung, datenDach.Konstruktion, Nothing)
                Me.layoutFueressDachhaken()
                Me.panelSchraegdach.Refresh()
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_ZWEILAGIG Then
                ' This uses the same covering test as the single-layer case, choosing between the
                ' trapezoidal and standard two-layer pictures.
                If pDachzeichnung.Eindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                    Me.picSchraegdach.Image = My.Resources.Zweilagig_Trapez
                Else
                    Me.picSchraegdach.Image = My.Resources.Zweilagig
                End If
                Me.lblDachkonstruktion.Text = ""
                Me.picSchraegdach.Visible = True
                ' With all four flags True, the base-rail group is shown as well. The two-layer
                ' type is the only one here that shows it.
                Me.setzeOberflaecheSchraegdach(True, True, True, True)
                Me.layout_Eindeckung_KonstruktionsTyp(datenDach.Eindeckung, datenDach.Konstruktion, Nothing)
                Me.layoutFueressDachhaken()
                Me.panelSchraegdach.Refresh()
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ Then
                Me.picSchraegdach.Image = My.Resources.TrFix_Einlagig_Trapez
                Me.lblDachkonstruktion.Text = ""
                Me.picSchraegdach.Visible = True
                ' Both rail flags are False, so the PFmitKlemmt and MP2 checkboxes are hidden.
                ' Unlike the single- and two-layer branches, the TrFix branches call neither
                ' layoutFueressDachhaken nor panelSchraegdach.Refresh.
                Me.setzeOberflaecheSchraegdach(True, False, False, True)
                Me.layout_Eindeckung_KonstruktionsTyp(datenDach.Eindeckung, datenDach.Konstruktion, Nothing)
            ElseIf CType(Me.Gestellsystem.Typ, Gestellsystemtyp) = GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG Then
                Me.picSchraegdach.Image = My.Resources.TrFix_Einlagig_Trapez_Lang
                Me.lblDachkonstruktion.Text = ""
                Me.picSchraegdach.Visible = True
                Me.setzeOberflaecheSchraegdach(True, False, False, True)
                Me.layout_Eindeckung_KonstruktionsTyp(datenDach.Eindeckung, datenDach.Konstruktion, Nothing)
            End If
            ' This runs after whichever branch was taken, and also when no branch matched.
            Me.picGestellsystem.Refresh()
        End Sub


        ''' <summary>
        ''' Each flag sets the visibility of one group of label, control and checkbox. The two extra
        ''' checkboxes are derived from the two rail flags rather than passed in. For example,
        ''' (True, False, False, True) shows the covering and clamp groups and hides both rail
        ''' groups.
        ''' </summary>
        Private Sub setzeOberflaecheSchraegdach(ByVal p_BFManzeigen As Boolean, ByVal p_ModultraegerAnzeigen As Boolean, ByVal p_GrundtraegerAnzeigen As Boolean, ByVal p_ModulklemmenAnzeigen As Boolean)

            'Controls im SchrägdachPanel ein- bzw. ausblenden
            Me.SchraegdachBF.Visible = p_BFManzeigen
            Me.cb_GestellsystemSchraegdachAufdaemmlage.Visible = p_BFManzeigen
            Me.lblSchraegdachBF.Visible = p_BFManzeigen
            Me.lblSchraegdachModultraeger.Visible = p_ModultraegerAnzeigen
            Me.SchraegdachModultraeger.Visible = p_ModultraegerAnzeigen
            Me.cbSchraegdachModultraeger.Visible = p_ModultraegerAnzeigen
            Me.lblSchraegdachGrundschienen.Visible = p_GrundtraegerAnzeigen
            Me.cbSchraegdachGrundschienen.Visible = p_GrundtraegerAnzeigen
            Me.SchraegdachGrundschienen.Visible = p_GrundtraegerAnzeigen

            ' These checkboxes stay visible while at least one rail group is visible. For (True,
            ' True, False, True) they are shown; for (True, False, False, True) they are hidden.
            If (p_ModultraegerAnzeigen OrElse p_GrundtraegerAnzeigen) Then
                Me.cb_GestellsystemPFmitKlemmt.Visible = True
                Me.cb_GestellsystemMP2.Visible = True
            Else
                Me.cb_GestellsystemPFmitKlemmt.Visible = False
                Me.cb_GestellsystemMP2.Visible = False
            End If

            ' The clamp checkboxes follow only their own flag, regardless of the rail flags.
            Me.cbSchraegdachEndklemmen.Visible = p_ModulklemmenAnzeigen
            Me.cbSchraegdachMittelklemmen.Visible = p_ModulklemmenAnzeigen
            Me.lblSchraegdachModulklemmen.Visible = p_ModulklemmenAnzeigen
        End Sub

#End Region

    End Class
End Namespace
