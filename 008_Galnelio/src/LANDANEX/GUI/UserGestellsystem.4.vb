' Adjusts the rack-system settings panel to the current selections by showing the matching picture
' and only the options that apply. The roof covering is always read from the shared
' DatenDachzeichnung.Instance rather than from this control. A change of rack type brings its rack
' picture to the front, shows or hides the short-beam and tilt-angle options, and then calls
' initDachhaken with the current covering and the selected type. The wood-screw checkbox is shown
' or hidden by roof covering, and its combo box is enabled only while it is checked.
Imports PVscout.Gestellsystem

Namespace LANDANEX.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles comboGestellsystemTyp.SelectedIndexChanged
        '======================================================================================================================================================================
        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung.Instance
        ' Every optional control is hidden first, so each branch only has to show what its type
        ' needs, and a type that matches no branch leaves all of them hidden.
        comboAustaenderungsWinkel_Grad.Visible = False
        labEinheitAufstaenderungswinkel_Grad.Visible = False
        cbGrundTragerkurzVerwenden.Visible = False
        cbModulTragerkurzVerwenden.Visible = False
        If CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG Then
            picGestellMR3450b.BringToFront()
            cbModulTragerkurzVerwenden.Visible = True
        ElseIf CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG Then
            picGestellTR3340b.BringToFront()
            cbModulTragerkurzVerwenden.Visible = True
        ElseIf CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG Then
            ' Both two-layer types show the base short-beam option as well as the module
            ' short-beam option; the single-layer types above show only the module option.
            picGestellMR3450b2x.BringToFront()
            cbGrundTragerkurzVerwenden.Visible = True
            cbModulTragerkurzVerwenden.Visible = True
        ElseIf CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.LANDANEX_EINLEGE_ZWEILAGIG Then
            picGestellTR3340bUndMR3450b.BringToFront()
            cbGrundTragerkurzVerwenden.Visible = True
            cbModulTragerkurzVerwenden.Visible = True
        ElseIf CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.LANDANEX_OSTWEST Then
            ' East-west and south flat-roof systems share the flat-roof pictures and are the only
            ' types that show the tilt-angle combo and its unit label.
            picGestellFlachdach.BringToFront()
            picBefestigerFlachdach.BringToFront()
            comboAustaenderungsWinkel_Grad.Visible = True
            labEinheitAufstaenderungswinkel_Grad.Visible = True
        ElseIf CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = GestellsystemManager.LANDANEX_SUED Then
            picGestellFlachdach.BringToFront()
            picBefestigerFlachdach.BringToFront()
            comboAustaenderungsWinkel_Grad.Visible = True
            labEinheitAufstaenderungswinkel_Grad.Visible = True
        End If
        ' This runs after the branches for every selection, including types matched by no branch,
        ' so the hook list always follows both the roof covering and the selected type.
        initDachhaken(datenDachzeichnung.GetDacheindeckung(), CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp))
    End Sub

    ''' <summary>
    ''' Sets the wood-screw options from the roof covering. Trapezoidal sheet hides, unchecks and
    ''' disables the checkbox; the other metal, corrugated and bitumen coverings hide and uncheck it
    ''' but leave Enabled as it was; every other covering shows and enables it without changing
    ''' Checked, so an earlier tick is kept.
    ''' </summary>
    Private Sub setHolzSchraubenSichtbarUndOderAktiv()
        '==============================================
        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung.Instance
        Dim lDacheindeckung As Galnelio.Typ.Dacheindeckung = datenDachzeichnung.GetDacheindeckung()
        If lDacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
            cbHolzschraube.Enabled = False
            cbHolzschraube.Checked = False
            cbHolzschraube.Visible = False
            comboHolzschraube.Visible = False
        ElseIf lDacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ OrElse lDacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH OrElse lDacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT OrElse lDacheindeckung = Galnelio.Typ.Dacheindeckung.BITUMEN Then
            cbHolzschraube.Visible = False
            cbHolzschraube.Checked = False
            comboHolzschraube.Visible = False
        Else
            cbHolzschraube.Visible = True
            cbHolzschraube.Enabled = True
            comboHolzschraube.Visible = True
        End If
    End Sub

    Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        '==============================================================================================================================================
        ResetGestellteileGroße()
        SetEnabledGestellteile()
        ' The flat-roof fastener picture is brought to the front first as the default, and any
        ' picture brought to the front after it covers it.
        picBefestigerFlachdach.BringToFront()
        If Not (comboDachhaken.SelectedItem Is Nothing) Then
            If CType(comboDachhaken.SelectedItem, LANDANEX.Artikel.Haken).ToString = "" Then
                picBefestigerTR1005.BringToFront()
            End If
            If CType(comboDachhaken.SelectedItem, LANDANEX.Artikel.Haken).ToString = "" Then
                picBefestigerMR0200.BringToFront()
            End If
            If CType(comboDachhaken.SelectedItem, LANDANEX.Artikel.Haken).ToString = "" Then
                picBefestigerKMDS6X25.BringToFront()
            End If
            If CType(comboDachhaken.SelectedItem, LANDANEX.Artikel.Haken).ToString = "" Then
                picBefestigerMR0130b.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The combo box can only be edited while the checkbox is ticked.
    ''' </summary>
    Private Sub cbHolzschraube_CheckedChanged(sender As System.Object, e As System.EventArgs)
        '=====================================================================================
        comboHolzschraube.Enabled = cbHolzschraube.Checked
    End Sub

End Class
End Namespace
