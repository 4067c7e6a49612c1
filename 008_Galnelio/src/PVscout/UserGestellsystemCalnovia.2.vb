' Adapts the Calnovia mounting-system settings control to the mounting type picked in
' comboGestellsystemTyp. Its one handler reads the selected item as a Gestellsystemtyp and
' compares it with constants of GestellsystemManager in five independent If chains. Each chain
' governs its own group of controls: hint label and option checkboxes, the design panel and
' grid-size selection, the type picture, the FixZ panel, and the Alugrid or standard panels.
' Chains that have no branch for a type leave their controls as they were, so some of what is
' shown depends on the previous selection.
Partial Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Both arguments are ignored; everything is derived from comboGestellsystemTyp.SelectedItem,
    ''' which is cast again for each comparison.
    ''' </summary>
    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' The current roof-drawing data is fetched up front but is only read in the single-layer
        ' branch, where its Typ separates purlin roofs, rafter roofs and any other construction.
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung.Aktuell

        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
            Me.lblGestellsystemTypHinweis.Text = ""
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG Then
            If daten.Typ = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                Me.lblGestellsystemTypHinweis.Text = ""
            ElseIf daten.Typ = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Me.lblGestellsystemTypHinweis.Text = ""
            Else
                Me.lblGestellsystemTypHinweis.Text = ""
            End If
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
            Me.lblGestellsystemTypHinweis.Text = ""
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID Then
            Me.lblGestellsystemTypHinweis.Text = ""
            ' The two Alugrid option checkboxes are shown for the plain variants and hidden for
            ' the Plus variants. For any other type chkAlugridOption keeps its earlier visibility,
            ' while chkAlugrid100Option is also hidden by the last chain.
            Me.chkAlugridOption.Visible = True
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100 Then
            Me.lblGestellsystemTypHinweis.Text = ""
            Me.chkAlugrid100Option.Visible = True
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS Then
            Me.lblGestellsystemTypHinweis.Text = ""
            Me.chkAlugridOption.Visible = False
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100_PLUS Then
            Me.lblGestellsystemTypHinweis.Text = ""
            Me.chkAlugrid100Option.Visible = False
        End If

        ' Single-fix hides the design panel, while two-layer and single-layer show it. The
        ' grid-size selection is reset with True or False to match. Every other type leaves both
        ' untouched.
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
            Me.pnlGestellsystemBauform.Visible = False
            Me.Rastermass_cBox_setSelectedIndex(True)
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG OrElse CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG Then
            Me.Rastermass_cBox_setSelectedIndex(False)
            Me.pnlGestellsystemBauform.Visible = True
        End If

        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX OrElse CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG Then
            ' The picture is rebuilt from an embedded assembly resource on each change. Single-fix
            ' and single-layer share the single-layer image, two-layer has its own, and every
            ' other type keeps the last loaded image.
            Me.picGestellsystemTyp.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikelbilder.Typ_Einlagig.png"))
            Me.picGestellsystemTyp.BringToFront()
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
            Me.picGestellsystemTyp.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Galnelio.Artikelbilder.Typ_Zweilagig.png"))
            Me.picGestellsystemTyp.BringToFront()
        End If

        ' The FixZ panel is visible only while CALNOVIA_FIXZ is selected and is hidden for every
        ' other choice, including when no branch above matched.
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ Then
            Me.pnlFixZ.Visible = True
            Me.pnlFixZ.BringToFront()
        Else
            Me.pnlFixZ.Visible = False
        End If

        ' Each branch of this chain sets all seven panels explicitly, so panels left over from the
        ' previous type cannot stay visible. The Alugrid branches also hide the type picture, and
        ' the final branch shows it again.
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID Then
            Me.pnlAlugridPlus.Visible = False
            Me.pnlAlugrid.Visible = True
            Me.pnlAlugridZusatz.Visible = True
            ' The mounting panel is hidden for Alugrid and Alugrid Plus but shown for both Alugrid
            ' 100 variants and for every non-Alugrid type.
            Me.pnlBefestigung.Visible = False
            Me.pnlAlugrid100Plus.Visible = False
            Me.pnlAlugrid100.Visible = False
            Me.pnlStandard.Visible = False
            Me.picGestellsystemTyp.Visible = False
            Me.lblAlugridTitel.Text = ""
            Me.lblAlugridBeschreibung.Text = ""
            Me.chkAlugridOption.Text = ""
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS Then
            ' The Plus variant keeps the base Alugrid panel visible and adds the Plus panel on top
            ' of it. Alugrid 100 Plus further down follows the same pattern with pnlAlugrid100.
            Me.pnlAlugrid.Visible = True
            Me.pnlAlugridPlus.Visible = True
            Me.pnlAlugridZusatz.Visible = True
            Me.pnlBefestigung.Visible = False
            Me.pnlAlugrid100Plus.Visible = False
            Me.pnlAlugrid100.Visible = False
            Me.pnlStandard.Visible = False
            Me.picGestellsystemTyp.Visible = False
            Me.lblAlugridTitel.Text = ""
            Me.lblAlugridBeschreibung.Text = ""
            Me.chkAlugridOption.Text = ""
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100 Then
            Me.pnlAlugrid100.Visible = True
            Me.pnlAlugrid.Visible = False
            Me.pnlAlugridZusatz.Visible = False
            Me.pnlAlugridPlus.Visible = False
            Me.pnlBefestigung.Visible = True
            Me.pnlAlugrid100Plus.Visible = False
            Me.pnlStandard.Visible = False
            Me.picGestellsystemTyp.Visible = False
            Me.lblAlugrid100Titel.Text = ""
            Me.lblAlugrid100Beschreibung.Text = ""
            Me.chkAlugrid100Option.Text = ""
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100_PLUS Then
            Me.pnlAlugrid100.Visible = True
            Me.pnlAlugrid100Plus.Visible = True
            Me.pnlAlugrid.Visible = False
            Me.pnlAlugridZusatz.Visible = False
            Me.pnlAlugridPlus.Visible = False
            Me.pnlBefestigung.Visible = True
            Me.pnlStandard.Visible = False
            Me.picGestellsystemTyp.Visible = False
            Me.lblAlugrid100Titel.Text = ""
            Me.lblAlugrid100Beschreibung.Text = ""
            Me.chkAlugrid100Option.Text = ""
        Else
            ' Reached for every type that is not one of the four Alugrid variants, for example
            ' single-fix. Here the standard panel and the picture loaded above become visible, and
            ' chkAlugrid100Option is hidden.
            Me.pnlAlugrid100.Visible = False
            Me.pnlAlugrid.Visible = False
            Me.pnlAlugridZusatz.Visible = False
            Me.pnlAlugridPlus.Visible = False
            Me.pnlBefestigung.Visible = True
            Me.pnlAlugrid100Plus.Visible = False
            Me.chkAlugrid100Option.Visible = False
            Me.pnlStandard.Visible = True
            Me.picGestellsystemTyp.Visible = True
        End If
    End Sub
End Class
