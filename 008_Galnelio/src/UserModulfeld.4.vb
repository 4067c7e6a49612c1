' Lets the user pick which module orientations (cross or lengthwise) are allowed for a mounting
' system and roof type, and sends the entered margins and fill mode to the active roof drawing.
' Every drawing access goes through the parent FrmMain's active UserDachZeichnung, so the parent
' form must be a FrmMain with an active drawing before either button is used. Both button handlers
' copy the four margins to the drawing elements and to the module preview, then refresh the module
' list and redraw. The OK handler also forces module-layer mode and runs one fill method in
' between. The two Changed handlers only toggle visibility and enabled state of inputs.
Partial Public Class UserModulfeld
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Sets the enabled state of both orientation buttons first, and then the closing block derives
    ''' the checked state from that result, so that block must stay after all the branches.
    ''' </summary>
    Public Sub AktiviereQuerUndLaengsMontage(ByVal p_IGestellsystem As Galnelio.[Interface].Gestellsystem.IGestellsystem, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_BaseGSys As PVscout.Dachzeichnung.BaseGestellsystem)

        ' For Velterex, a concrete roof allows only lengthwise mounting, and QuerMontageErlaubt
        ' allows only cross mounting. The two directions are never both enabled in this branch.
        If TypeOf p_BaseGSys Is PVscout.BaseGestellsystem.Velterex Then

            ' The concrete-roof test comes first, so it wins over QuerMontageErlaubt even when
            ' cross mounting is otherwise allowed.
            If p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then
                rbSymEquer.Enabled = False
                rbSymELaengs.Enabled = True
            ElseIf CType(p_BaseGSys, PVscout.BaseGestellsystem.Velterex).QuerMontageErlaubt Then
                rbSymEquer.Enabled = True
                rbSymELaengs.Enabled = False
            Else
                rbSymEquer.Enabled = False
                rbSymELaengs.Enabled = True
            End If

            'Bei Metasole ist eine Querbelegung nicht möglich
            If CType(p_BaseGSys, PVscout.BaseGestellsystem.Velterex).GestellsystemArtAufDach = Ixdalio.Typ.GestellsystemArt.METASOLE Then
                ' Runs after the branch above and overrides it: a Velterex with QuerMontageErlaubt
                ' True on Metasole ends with cross disabled and lengthwise enabled.
                rbSymEquer.Enabled = False
                rbSymELaengs.Enabled = True
            End If

        ElseIf p_IGestellsystem IsNot Nothing Then

            ' For other systems the interface decides each direction on its own from the roof
            ' construction, so both, one or neither may end up enabled.
            rbSymEquer.Enabled = p_IGestellsystem.QuermontageMoeglich(p_Dachkonstruktion)
            rbSymELaengs.Enabled = p_IGestellsystem.HochkantmontageMoeglich(p_Dachkonstruktion)

        Else
            ' Without any mounting system no orientation can be chosen.
            rbSymEquer.Enabled = False
            rbSymELaengs.Enabled = False
        End If

        ' Selects the only enabled direction. When both are enabled, cross is the default. When
        ' neither is, both are cleared so no disabled option stays selected.
        If rbSymEquer.Enabled AndAlso Not rbSymELaengs.Enabled Then
            rbSymEquer.Checked = True
        ElseIf Not rbSymEquer.Enabled AndAlso rbSymELaengs.Enabled Then
            rbSymELaengs.Checked = True
        ElseIf rbSymEquer.Enabled AndAlso rbSymELaengs.Enabled Then
            rbSymEquer.Checked = True
        Else
            rbSymEquer.Checked = False
            rbSymELaengs.Checked = False
        End If

    End Sub

    Friend Sub buOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The wait cursor stays until the drawing has been redrawn at the end.
        Me.Cursor = Cursors.WaitCursor

        ' The mode is set back to the module layer (ModulEbene) before the margins and layout are applied.
        If CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.DachModus <> Galnelio.Dachzeichnung.enumDachModus.ModulEbene Then
            CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.DachModus = Galnelio.Dachzeichnung.enumDachModus.ModulEbene
        End If

        ' The drawing takes the input in cm as Single (RandX_cm), while Vorschau takes it as
        ' Integer. For example, 35 is 35 cm in both.
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandUnten_cm = CSng(muFeldUnten.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandOben_cm = CSng(muFeldOben.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandRechts_cm = CSng(muFeldrechts.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandLinks_cm = CSng(muFeldLinks.Value)

        ' CInt rounds to the nearest whole number with ties to even, so a fractional field value
        ' such as 2.5 would give the preview 2 while the drawing keeps 2.5.
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandUnten = CInt(muFeldUnten.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandOben = CInt(muFeldOben.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandRechts = CInt(muFeldrechts.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandLinks = CInt(muFeldLinks.Value)

        ' The margins are written before the fill step, so they are already in place when the
        ' chosen fill method runs.
        If rbFeldDimension.Checked Then
            'FeldDimension wurde festgelegt.
            Me.AddModulfeldNachDimension()
        ElseIf rbLeistung.Checked Then
            'Leistung festgelegt
            Me.BelegeNachLeistung()
        Else
            ' Reached both for rbAnzModule and for the automatic mode that shows pnlAutomatik, so
            ' both of them fill by module count.
            Me.AddModulfeldNachAnzahl()
        End If

        ' The refresh and redraw come after the fill so the preview and drawing show the newly
        ' placed modules.
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Aktualisieren()
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.Neuzeichnen()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Applies only the margins, with no mode switch and no fill, then refreshes and redraws the
    ''' same way as the OK handler.
    ''' </summary>
    Friend Sub btnRandUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor

        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandUnten_cm = CSng(muFeldUnten.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandOben_cm = CSng(muFeldOben.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandRechts_cm = CSng(muFeldrechts.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.RandLinks_cm = CSng(muFeldLinks.Value)

        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandUnten = CInt(muFeldUnten.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandOben = CInt(muFeldOben.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandRechts = CInt(muFeldrechts.Value)
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Vorschau.RandLinks = CInt(muFeldLinks.Value)

        ' Without this refresh and redraw the new margins would not become visible.
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).UserDachModule.Aktualisieren()
        CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente.Neuzeichnen()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Leistungsdefinitionsart_Changed(ByVal sender As Object, ByVal e As EventArgs)

        ' All panels are hidden first, so each call rebuilds the view from the current radio
        ' state, whichever button raised the event.
        pnlAutomatik.Visible = False
        pnlFeldDimension.Visible = False
        pnlRand.Visible = False
        pnlAnzModule.Visible = False

        If rbLeistung.Checked Then
            ' Power mode shows none of the four panels.
            Me.SetLeistungsModus(True)
        ElseIf rbFeldDimension.Checked Then
            Me.SetLeistungsModus(False)
            pnlFeldDimension.Visible = True
            ' Only dimension mode also shows the margin panel.
            pnlRand.Visible = True
            pnlFeldDimension.BringToFront()
            ' Moving the panel to the top-left corner and to the front lets all option panels
            ' share the same spot.
            pnlFeldDimension.Location = Point.Empty
        ElseIf rbAnzModule.Checked Then
            Me.SetLeistungsModus(False)
            pnlAnzModule.Visible = True
            pnlAnzModule.BringToFront()
            pnlAnzModule.Location = Point.Empty
        Else
            Me.SetLeistungsModus(False)
            pnlAutomatik.Visible = True
            pnlAutomatik.BringToFront()
            pnlAutomatik.Location = Point.Empty
        End If

    End Sub

    Private Sub Platzierungsrichtung_Changed(ByVal sender As Object, ByVal e As EventArgs)

        ' Manual placement shows and focuses the angle input and disables the alignment group,
        ' since the angle takes its place.
        If rbPlatzierungManuell.Checked Then
            muPlatzierungWinkel.Visible = True
            lbPlatzierungWinkel.Visible = True
            muPlatzierungWinkel.Focus()
            grAusrichtung.Enabled = False
        Else
            muPlatzierungWinkel.Visible = False
            lbPlatzierungWinkel.Visible = False
            ' Otherwise the angle input is hidden again and the alignment group becomes usable.
            grAusrichtung.Enabled = True
        End If

    End Sub

End Class
