' Event handlers for the Obrotor mounting-system control keep its inputs within allowed ranges and
' its article option combo boxes consistent with each other. When tbReihenteilung loses focus, its
' value is clamped to limits that depend on the selected Gestellsystemtyp and, for one type, on
' the module width read from the parent form. Choices flow down a chain: the Rueckwandblech choice
' limits the Blechaufhaengung list, which rebuilds the Reihenverbinder list, whose selection shows
' or hides the Verbindungsblech controls. comboErweitertAnschalten either forces the default
' options and locks these combos or unlocks them, and the two stone-size handlers keep the
' secondary size one unit below the primary.
Imports Obrotor.Ballastberechnung
Imports PVscout.Gestellsystem
Imports Galnelio.Typ

Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents cbModultraegerVormontiert As Galnelio.Controls.CheckBoxLanguage

    ' Begrenzt die Reihenteilung abhängig vom Gestellsystemtyp und der Modulbreite
    Private Sub tbReihenteilung_LostFocus(ByVal p_sender As Object, ByVal e As EventArgs)
        Dim dblReihenteilungMax As Double
        Dim dblReihenteilungMin As Double
        Dim dblModulbreite As Decimal

        If CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1_AUFSTAENDERUNG Then
            ' For this type the bounds are fixed, e.g. 1100 becomes 1165 and 2100 becomes 2000;
            ' other types not matched below leave the value untouched.
            If tbReihenteilung.getValueAsDouble(0) < 1165 Then
                tbReihenteilung.setValue(1165D)
            ElseIf tbReihenteilung.getValueAsDouble(0) > 2000 Then
                tbReihenteilung.setValue(2000D)
            End If
        ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST Then
            dblReihenteilungMin = 2310
            dblReihenteilungMax = 2510
            ' The parent control must be a FrmGestellsystem, otherwise the CType cast throws; the
            ' width is then matched against the ranges below.
            dblModulbreite = CType(Me.Parent, FrmGestellsystem).PVModul.Breite

            ' The cases test a Decimal against whole-number ranges, so a width outside 849 to
            ' 1100, or a fractional width such as 952.5 lying between two ranges, matches no case
            ' and keeps the maximum at 2510.
            Select Case dblModulbreite
                Case 849 To 952
                    dblReihenteilungMax = 605 / (2 * CType(Me.Parent, FrmGestellsystem).PVModul.Breite)
                Case 953 To 1008
                    dblReihenteilungMax = 2510
                Case 1009 To 1100
                    dblReihenteilungMax = 282 / (2 * CType(Me.Parent, FrmGestellsystem).PVModul.Breite)
            End Select

            ' Begrenzt das Feld
            If tbReihenteilung.getValueAsDouble(0) < dblReihenteilungMin Then
                tbReihenteilung.setValue(CDec(dblReihenteilungMin))
            ElseIf tbReihenteilung.getValueAsDouble(0) > dblReihenteilungMax Then
                tbReihenteilung.setValue(CDec(dblReihenteilungMax))
            End If
        End If
    End Sub

    ' Befuellt die Auswahl der Reihenverbinder passend zur Blechaufhaengung
    Private Sub comboBlechaufhaengung_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim artikelReihenverbinder As ArtikelVersion
        Dim optionenReihenverbinder As ArtikelVersion()

        ' The current selection is saved before Clear, because clearing the items also drops the
        ' selection.
        artikelReihenverbinder = CType(comboReihenverbinder.SelectedItem, ArtikelVersion)
        comboReihenverbinder.Items.Clear()
        ' Only the Reihenverbinder options belonging to the selected Blechaufhaengung are loaded.
        optionenReihenverbinder = CType(ArtikelVersion.getOptionen(ArtikelVersion_Typ.OBROTOR_ARTIKELOPTION_TYP_REIHENVERBINDER,
                                                                   CType(comboBlechaufhaengung.SelectedItem, ArtikelVersion)), ArtikelVersion())
        For Each artikelOption As ArtikelVersion In optionenReihenverbinder
            comboReihenverbinder.Items.Add(artikelOption)
        Next

        ' Bisherige Auswahl wiederherstellen, sonst die erste Option waehlen
        If artikelReihenverbinder IsNot Nothing AndAlso comboReihenverbinder.Items.Contains(artikelReihenverbinder) Then
            comboReihenverbinder.SelectedItem = artikelReihenverbinder
        Else
            ' If no options were loaded, index 0 does not exist and this assignment throws.
            comboReihenverbinder.SelectedIndex = 0
        End If
    End Sub

    ' Anzeigen der Reihenverbinder 
    Private Sub comboReihenverbinder_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Only VERSION14 shows the Verbindungsblech controls and picture, and the hint text is
        ' cleared in both cases.
        If CType(comboReihenverbinder.SelectedItem, Base) <> ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14 Then
            labVerbindungsblech.Visible = False
            comboVerbindungsblech.Visible = False
            labVerbindungsblechAnzahl.Visible = False
            tbVerbindungsblechAnzahl.Visible = False
            pbReihenverbinder.Visible = False
            labReihenverbinderHinweis.Text = ""
        Else
            labVerbindungsblech.Visible = True
            comboVerbindungsblech.Visible = True
            labVerbindungsblechAnzahl.Visible = True
            tbVerbindungsblechAnzahl.Visible = True
            pbReihenverbinder.Visible = True
            labReihenverbinderHinweis.Text = ""
        End If
    End Sub

    ' Setzt die Standardoptionen
    Private Sub buArtikelOptionenReset_Click(sender As Object, e As EventArgs)
        ' These are the same defaults that comboErweitertAnschalten applies when NEIN is chosen.
        comboBlechaufhaengung.SelectedItem = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION13
        comboRueckwandblech.SelectedItem = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14_zweiteilig
        comboReihenverbinder.SelectedItem = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION13
    End Sub

    ' Erweiterte Anschaltung: ohne sie gelten die Standardoptionen und die Auswahl ist gesperrt
    Private Sub comboErweitertAnschalten_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The defaults are set before the combos are disabled, so the locked combos show the
        ' standard options.
        If CType(comboErweitertAnschalten.SelectedItem, Base) = Entscheidung.NEIN Then
            comboBlechaufhaengung.SelectedItem = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION13
            comboRueckwandblech.SelectedItem = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14_zweiteilig
            comboReihenverbinder.SelectedItem = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION13
            comboRueckwandblech.Enabled = False
            comboReihenverbinder.Enabled = False
            comboBlechaufhaengung.Enabled = False
            buArtikelOptionenReset.Enabled = False
        Else
            comboRueckwandblech.Enabled = True
            comboReihenverbinder.Enabled = True
            comboBlechaufhaengung.Enabled = True
            buArtikelOptionenReset.Enabled = True
        End If
    End Sub

    ' Passt die Auswahl der Blechaufhaengung an das Rueckwandblech an
    Private Sub comboRueckwandblech_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' With VERSION13_zweiteilig, VERSION14 is taken out of the Blechaufhaengung list; any
        ' other Rueckwandblech adds it back at the end if it is missing, and the first entry is
        ' selected only in those cases.
        If CType(comboRueckwandblech.SelectedItem, Base) = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION13_zweiteilig Then
            comboBlechaufhaengung.Items.Remove(ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14)
            comboBlechaufhaengung.SelectedIndex = 0
        ElseIf Not comboBlechaufhaengung.Items.Contains(ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14) Then
            comboBlechaufhaengung.Items.Add(ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14)
            comboBlechaufhaengung.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Begrenzt die Größe der Sekundären Steine auf einen Wert unter der Größe der Primären Steine
    ''' </summary>
    Private Sub tbSteinGroessePrimaer_KeyDown(sender As Object, e As EventArgs)
        ' The upper bound is the primary size minus 1, not below 0; for example, a primary size of
        ' 3 gives a secondary maximum of 2.
        tbSteinGroesseSekondaer.setMinValue(0.5D)
        tbSteinGroesseSekondaer.setMaxValue(CDec(Math.Max(tbSteinGroessePrimaer.getValueAsDouble(0) - 1, 0)))
        ' The secondary value is reduced only when it exceeds the primary and the primary count is
        ' 1; for example, primary 4 and secondary 5 gives secondary 3.
        If tbSteinGroesseSekondaer.getValueAsDouble(0) > tbSteinGroessePrimaer.getValueAsDouble(0) Then
            If tbAnzahlSteinePrimaerEingang.getValueAsInteger() = 1 Then
                tbSteinGroesseSekondaer.setValue(CDec(Math.Max(tbSteinGroessePrimaer.getValueAsDouble(0) - 1, 0)))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Begrenzt die Größe der Primären Steine nach unten durch die Größe der Sekundären Steine
    ''' </summary>
    Private Sub tbSteinGroesseSekondaer_KeyPress(sender As Object, e As EventArgs)
        ' The primary minimum is the secondary size plus 1, and the maximum is a fixed large
        ' limit.
        tbSteinGroessePrimaer.setMinValue(CDec(tbSteinGroesseSekondaer.getValueAsDouble(0) + 1))
        tbSteinGroessePrimaer.setMaxValue(999999D)
        ' Unlike the primary handler, this correction does not depend on the stone count; for
        ' example, secondary 6 and primary 5 gives secondary 4.
        If tbSteinGroesseSekondaer.getValueAsDouble(0) > tbSteinGroessePrimaer.getValueAsDouble(0) Then
            tbSteinGroesseSekondaer.setValue(CDec(Math.Max(tbSteinGroessePrimaer.getValueAsDouble(0) - 1, 0)))
        End If
    End Sub

End Class
