' Sets up the Obrotor mounting-system editor from the current state. One routine switches the
' picture, panels and row-spacing field to match pGestellsystem's type. Others fill combo boxes
' from static lists, and one builds the tab bar according to license checks. The roof-type parts
' cast ParentForm to FrmGestellsystem and read its Dachart. If the parent or its Dachart is
' Nothing, they take the fallback branch or do nothing. Article-version combos are filled by
' appending items and then selecting the defaults held by the ArtikelVersionVorgabe instance.
Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Private Sub init_pGestellsystem()
        Dim c As PVscout.BaseGestellsystem.Obrotor
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung.getInstance()

        ' Only the four Obrotor types change the controls. Any other type leaves them as they
        ' were.
        If pGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_MACH1_AUFSTAENDERUNG Then
            ' Each branch calls setAnsicht and initOberflaeche before its own Enabled and Visible
            ' settings, so the type-specific settings below come after anything those calls
            ' change.
            LabelGestellsystem.Text = ""
            setAnsicht(1)
            initOberflaeche()
            PanelDreheinrichtung.Enabled = True
            pbGestellsystem.Image = My.Resources.Obrotor_Mach1
            PanelBlechaufhaengung.Enabled = True
            PanelBlechaufhaengung.Visible = True
            NumReihenabstand.Enabled = True
            NumReihenabstand.Visible = True
            LabelReihenabstand.Visible = True
            PanelDreheinrichtung.Visible = True
            Try
                ' Zeroing the field first means erstelleGestellsystemVonGUI reads 0 instead of an
                ' old spacing. The returned ReihenTeilung is then multiplied by 1000: for example,
                ' 2.1 shows as 2100.
                NumReihenabstand.Value = 0D
                c = CType(Me.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.Obrotor)
                NumReihenabstand.Value = CDec(c.ReihenTeilung * 1000.0)
            Catch ex As Exception
                ' Any failure in the block falls back to 2000. That includes the cast, building
                ' from the GUI, or a Value outside the field's Minimum or Maximum, which
                ' NumericUpDown rejects with an exception.
                NumReihenabstand.Value = 2000D
            End Try
        ElseIf pGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST Then
            LabelGestellsystem.Text = ""
            setAnsicht(1)
            initOberflaeche()
            ' For this east-west variant, the rotation panel stays visible but disabled. The
            ' sheet-hanging panel is hidden. The spacing is a fixed 2310 rather than a value
            ' worked out from the GUI.
            PanelDreheinrichtung.Enabled = False
            pbGestellsystem.Image = My.Resources.Obrotor_Mach1FastWest
            PanelBlechaufhaengung.Enabled = False
            PanelBlechaufhaengung.Visible = False
            NumReihenabstand.Enabled = True
            NumReihenabstand.Visible = True
            LabelReihenabstand.Visible = True
            PanelDreheinrichtung.Visible = True
            NumReihenabstand.Value = 2310D
        ElseIf pGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_HF Then
            LabelGestellsystem.Text = ""
            setAnsicht(1)
            initOberflaeche()
            ' Both trapezoid variants hide the row-spacing field and the rotation panel. Of the
            ' two, only HF shows the additional-profile checkbox.
            pbGestellsystem.Image = My.Resources.Obrotor_TrapezHF
            PanelBlechaufhaengung.Enabled = False
            PanelBlechaufhaengung.Visible = False
            NumReihenabstand.Enabled = False
            NumReihenabstand.Visible = False
            LabelReihenabstand.Visible = False
            PanelDreheinrichtung.Visible = False
            CheckBoxZusatzprofil.Visible = True
        ElseIf pGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_QF Then
            LabelGestellsystem.Text = ""
            setAnsicht(1)
            initOberflaeche()
            pbGestellsystem.Image = My.Resources.Obrotor_TrapezQF
            PanelBlechaufhaengung.Enabled = False
            PanelBlechaufhaengung.Visible = False
            NumReihenabstand.Enabled = False
            NumReihenabstand.Visible = False
            LabelReihenabstand.Visible = False
            PanelDreheinrichtung.Visible = False
            CheckBoxZusatzprofil.Visible = False
            ' It is hidden and unchecked, so no checked state from an earlier HF choice carries
            ' over to QF.
            CheckBoxZusatzprofil.Checked = False
        End If

        ' AndAlso stops at a Nothing parent or a Nothing Dachart, and either case goes to the Else
        ' branch. A parent that is not a FrmGestellsystem makes CType throw.
        If ParentForm IsNot Nothing AndAlso CType(ParentForm, FrmGestellsystem).Dachart IsNot Nothing AndAlso CType(ParentForm, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            LabelDachart.Text = ""
        Else
            LabelDachart.Text = ""
        End If

        ' Forces an immediate repaint so the newly assigned image shows at once.
        pbGestellsystem.Refresh()
    End Sub

    ''' <summary>
    ''' With no parent or no Dachart, the combo is not cleared and keeps its earlier items.
    ''' Otherwise, one combo holds protective elements for flat roofs and trapezoid fastening
    ''' elements for every other roof type.
    ''' </summary>
    Private Sub initBautenschutz()
        If ParentForm IsNot Nothing Then
            If CType(ParentForm, FrmGestellsystem).Dachart Is Nothing Then
                Return
            End If

            ComboBautenschutz.Items.Clear()

            If CType(ParentForm, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                For Each b As Obrotor.Typ.Bautenschutz In Obrotor.Typ.Bautenschutz.getBautenschutze()
                    ComboBautenschutz.Items.Add(b)
                Next
            Else
                For Each c As Obrotor.Typ.BefestigungselementBfmTrapez In Obrotor.Typ.BefestigungselementBfmTrapez.getBefestigungselementBfmTrapeze()
                    ComboBautenschutz.Items.Add(c)
                Next
            End If

            ' An empty list leaves nothing selected. Otherwise the first entry is the default.
            If ComboBautenschutz.Items.Count > 0 Then
                ComboBautenschutz.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the stone-size choices from the static list each time and selects the first one. It
    ''' does not depend on the parent form.
    ''' </summary>
    Private Sub initSteinGroessen()
        ComboAnzahlSteinGroessen.Items.Clear()

        For Each steingroesse As Obrotor.Typ.AnzahlSteinGroessen In Obrotor.Typ.AnzahlSteinGroessen.getAnzahlSteinGroessene()
            ComboAnzahlSteinGroessen.Items.Add(steingroesse)
        Next

        If ComboAnzahlSteinGroessen.Items.Count > 0 Then
            ComboAnzahlSteinGroessen.SelectedIndex = 0
        End If
    End Sub

    Private Sub initRegisterkarte()
        ' The heading is set only when the racking license is active. Otherwise the bar keeps its
        ' existing title.
        If LizenzManager.AufstaenderungFreigeschaltet() Then
            Me.rkRegisterkarten.Title = Uebersetzung.getText(241, 242, 236) ' the heading of the tab bar
        End If

        Me.rkRegisterkarten.AddRegisterkarte("", "")
        Me.rkRegisterkarten.AddRegisterkarte("", "")
        Me.rkRegisterkarten.AddRegisterkarte("", "")

        ' Three tabs are always added, and a fourth only with the extension license.
        If LizenzManager.ErweiterungFreigeschaltet() Then
            Me.rkRegisterkarten.AddRegisterkarte("", "")
        End If

        ' The tab keyed by pRegisterkarte.Schluessel is first shown and then selected.
        Me.rkRegisterkarten.ShowRegisterkarte(pRegisterkarte.Schluessel)
        Me.rkRegisterkarten.SelectRegisterkarte(pRegisterkarte.Schluessel)
    End Sub

    Private Sub initComboArtikelVersion()
        ' Items are appended without clearing, so the combos are expected to be empty when this
        ' runs.
        For Each b As Obrotor.Ballastberechnung.ArtikelVersion In Obrotor.Ballastberechnung.ArtikelVersion.GetListe(Obrotor.Ballastberechnung.ArtikelVersion_Typ.OBROTOR_ARTIKELOPTION_TYP_BLECHAUFHAENGUNG, ArtikelVersionVorgabe.getInstance().Blechaufhaengung)
            ComboSegmenthoeheBlechaufhaengung.Items.Add(b)
        Next

        For Each c As Obrotor.Ballastberechnung.ArtikelVersion In Obrotor.Ballastberechnung.ArtikelVersion.GetListe(Obrotor.Ballastberechnung.ArtikelVersion_Typ.OBROTOR_ARTIKELOPTION_TYP_REIHENVERBINDER, ArtikelVersionVorgabe.getInstance().Blechaufhaengung)
            ComboAuflastReihenverbinder.Items.Add(c)
        Next

        For Each e As Obrotor.Ballastberechnung.ArtikelVersion In Obrotor.Ballastberechnung.ArtikelVersion.GetListe(Obrotor.Ballastberechnung.ArtikelVersion_Typ.OBROTOR_ARTIKELOPTION_TYP_RUECKWANDBLECH, ArtikelVersionVorgabe.getInstance().Blechaufhaengung)
            ComboDuowattRueckwandbleche.Items.Add(e)
        Next

        ' The four selections run in order. An exception in one skips the rest and is reported in
        ' a message box with its stack trace.
        Try
            ComboDuowattRueckwandbleche.SelectedItem = ArtikelVersionVorgabe.getInstance().Rueckwandblech
            ComboAuflastReihenverbinder.SelectedItem = ArtikelVersionVorgabe.getInstance().Reihenverbinder
            ComboSegmenthoeheBlechaufhaengung.SelectedItem = ArtikelVersionVorgabe.getInstance().Blechaufhaengung
            ComboWarmdachBlechaufhaengung.SelectedItem = ArtikelVersionVorgabe.getInstance().WarmdachBlechaufhaengung
        Catch ex As Exception
            MessageBox.Show(ex.Message & "" & ex.StackTrace)
        End Try
    End Sub
End Class
