' Fills the storage editing form's controls from a PvSpeicher, or empties them when Nothing is
' passed. Stored values are converted for display: efficiencies become percentages, capacity is
' divided by 1000, and usable capacity is shown as a share of total capacity. Limit values that
' count as placeholders turn their limit field off, and the two combo boxes are selected by
' matching enum values. The country release is stored in m_Freigabe before aktualisiereFreigabe
' runs, and HasChanged is cleared last in both branches.
Imports Galnelio
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Globals

Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase


    ''' <summary>
    ''' Schreibt die Werte des PV-Speichers in die Felder.
    ''' </summary>
    ''' <param name="p_zuEditierendesPvSpeicher">PvSpeicher, dessen Werte übernommen werden sollen.</param>
    Private Sub schreibeWerte(ByVal p_zuEditierendesPvSpeicher As Artikel.PvSpeicher)

        Dim tmpStromwertentscheidung As Typ.Entscheidung
        Dim tmpBerechnungssystem As Typ.PVSpeicherBerechnungssystem

        Me.labHinweis.Visible = False

        If p_zuEditierendesPvSpeicher IsNot Nothing Then
            With p_zuEditierendesPvSpeicher
                Me.tb_Artikelnummer.Text = CStr(.Artikelnummer)
                Me.tb_Hersteller.Text = CStr(.Hersteller)
                Me.txtSerie.Text = CStr(.Typbezeichnung)
                Me.tb_Artikelnummer.ReadOnly = False

                Me.txtNennspannung.Text = CStr(Math.Round(.Nennspannung, 1))
                Me.txtGewicht.Text = CStr(Math.Round(.Gewicht, 1))

                Me.txtNotiz.Text = .Notiz
                Me.txtFreitext.Text = .Freitext

                ' The depth-of-discharge field is usable capacity as a percentage of capacity. For
                ' example, Nutzkapazitaet 9000 and Kapazitaet 10000 give 9000 / (10000 / 100) =
                ' 90.
                If .Nutzkapazitaet <> 0 Then
                    Me.tb_DOD.Text = CStr(.Nutzkapazitaet / (.Kapazitaet / 100))
                Else
                    ' A usable capacity of zero is shown as 100 percent rather than being divided.
                    Me.tb_DOD.Text = CStr(100)
                End If

                Me.txtFreitext.ReadOnly = False
                Me.tb_Artikelnummer.Maske = Enums.Maske.Text

                'Wirkungsgrad
                Me.tb_ETALaden.Text = CStr(.Ladewirkungsgrad * 100)
                Me.tb_ETAEntladen.Text = CStr(.Entladewirkungsgrad * 100)

                ' Capacity is shown divided by 1000, so a stored 10000 appears as 10.
                Me.tb_Kapazitaet.Text = CStr(.Kapazitaet / 1000)

                'Lebensdauer
                Me.TextBoxDescValueUnit_Lebensdauer.Text = CStr(.Lebensdauer)
                Me.TextBoxDescValueUnit_Garantie.Text = CStr(.Garantie)
                ' Was getBenutzerPVspeicher beim Speichern aus der Maske liest, steht in ihr (ein
                ' bearbeiteter Speicher verlöre es sonst).
                If .ArtikelText IsNot Nothing Then
                    Me.tb_Beschreibung_DE.Text = .ArtikelText.Beschreibung_de_DE
                    Me.tb_Beschreibung_EN.Text = .ArtikelText.Beschreibung_en_GB
                End If
                Me.tb_MaxZyklen.Text = CStr(.Zyklen)
                Me.UltraTextEditor_Batterietyp.Text = .Batterietyp
                Me.TextBoxDescValueUnit_Ladeleistung.Text = CStr(.Nennladeleistung)
                Me.TextBoxDescValueUnit_Entladeleistung.Text = CStr(.Nennentladeleistung)
                Me.cb_Foerderfaehig.Checked = .Foerderfaehig
                Me.CheckBox_Erweiterbar.Checked = .Erweiterbar
                Me.CheckBox_Wechselrichter.Checked = .WechselrichterIntegriert
                Me.CheckBox_Laderegler.Checked = .LadereglerIntegriert

                ' A charge limit counts as set only when it is positive and is neither
                ' Decimal.MaxValue nor 9999. For example, 5000 ticks the box and shows 5000, while
                ' 9999 or 0 unticks it, disables the field and writes 0.
                If .MaxLadeleistung > 0 AndAlso .MaxLadeleistung <> CDbl(Decimal.MaxValue) AndAlso .MaxLadeleistung <> 9999 Then
                    Me.chkMaxLadeleistung.Checked = True
                    Me.tb_MaxLadeLesitung.Enabled = True
                    Me.tb_MaxLadeLesitung.Text = CStr(.MaxLadeleistung)
                Else
                    Me.chkMaxLadeleistung.Checked = False
                    Me.tb_MaxLadeLesitung.Enabled = False
                    Me.tb_MaxLadeLesitung.Value = CStr(0)
                End If

                ' The same test applies to the discharge limit, except that the excluded fixed
                ' value here is 999 rather than 9999.
                If .MaxEntladeleistung > 0 AndAlso .MaxEntladeleistung <> CDbl(Decimal.MaxValue) AndAlso .MaxEntladeleistung <> 999 Then
                    Me.chkMaxEntladeleistung.Checked = True
                    Me.tb_MaxEntladeLesitung.Enabled = True
                    Me.tb_MaxEntladeLesitung.Text = CStr(.MaxEntladeleistung)
                Else
                    Me.chkMaxEntladeleistung.Checked = False
                    Me.tb_MaxEntladeLesitung.Enabled = False
                    Me.tb_MaxEntladeLesitung.Value = CStr(0)
                End If

                Me.txtAnzahlZellen.Text = CStr(.AnzahlZellen)

                Me.labSchreibschutz.Checked = .Schreibschutz
                Me.labFreigabe.Checked = .Freigabe
                Me.chkNotstrom.Checked = .Ersatzstrom
                Me.chkPvLadung.Checked = .PvLadung
                Me.chkInselbetrieb.Checked = .Inselfaehig
                Me.chkDreiphasig.Checked = .Dreiphasig

                ' The Boolean is mapped to the JA/NEIN enum so it can be compared with the combo's
                ' items.
                tmpStromwertentscheidung = Typ.Entscheidung.JA
                If Not .Stromwertentscheidung Then
                    tmpStromwertentscheidung = Typ.Entscheidung.NEIN
                End If

                ' Each item is cast to Typ.Entscheidung, so the combo must hold only such values.
                ' The last matching index wins, and if nothing matches, the previous selection
                ' stays.
                If Me.cboStromwert.Items.Count > 0 Then
                    For i As Integer = 0 To Me.cboStromwert.Items.Count - 1
                        If Object.Equals(CType(Me.cboStromwert.Items(i), Typ.Entscheidung), tmpStromwertentscheidung) Then
                            Me.cboStromwert.SelectedIndex = i
                        End If
                    Next
                End If

                'System
                tmpBerechnungssystem = Typ.PVSpeicherBerechnungssystem.AC_SYSTEM
                ' Every system other than DC_SYSTEM is shown as AC_SYSTEM.
                If .Berechnungssystem.Equals(Typ.PVSpeicherBerechnungssystem.DC_SYSTEM) Then
                    tmpBerechnungssystem = Typ.PVSpeicherBerechnungssystem.DC_SYSTEM
                End If

                If Me.comboSystemArt.Items.Count > 0 Then
                    For j As Integer = 0 To Me.comboSystemArt.Items.Count - 1
                        If Object.Equals(CType(Me.comboSystemArt.Items(j), Typ.PVSpeicherBerechnungssystem), tmpBerechnungssystem) Then
                            Me.comboSystemArt.SelectedIndex = j
                        End If
                    Next
                End If

                ' This runs after the combo selection, so for AC systems it overrides the
                ' PV-charging value written from the storage above and locks the box.
                If Object.Equals(Me.comboSystemArt.SelectedItem, Typ.PVSpeicherBerechnungssystem.AC_SYSTEM) Then
                    Me.chkPvLadung.Checked = False
                    Me.chkPvLadung.Enabled = False
                End If

                ' m_Freigabe is set here, before aktualisiereFreigabe is called after the With
                ' block.
                m_Freigabe = CType(.Laenderfreigabe, Artikel.Laenderfreigabe.Laenderfreigabe)
            End With

            Me.aktualisiereFreigabe()
        Else
            ' Without a storage the form is blanked. Only the checkboxes listed below are reset,
            ' so the funding, expandable, inverter and charge-controller boxes keep their current
            ' state.
            Me.tb_Artikelnummer.Text = String.Empty
            Me.tb_Hersteller.Text = String.Empty
            Me.txtSerie.Text = String.Empty
            Me.txtNennspannung.Text = String.Empty
            Me.txtGewicht.Text = String.Empty
            Me.txtNotiz.Text = String.Empty
            Me.txtFreitext.Text = String.Empty
            Me.tb_DOD.Text = String.Empty
            Me.tb_ETALaden.Text = String.Empty
            Me.tb_ETAEntladen.Text = String.Empty
            Me.tb_Kapazitaet.Text = String.Empty
            Me.TextBoxDescValueUnit_Lebensdauer.Text = String.Empty
            Me.TextBoxDescValueUnit_Garantie.Text = String.Empty
            Me.tb_Beschreibung_DE.Text = String.Empty
            Me.tb_Beschreibung_EN.Text = String.Empty
            Me.tb_MaxZyklen.Text = String.Empty
            Me.UltraTextEditor_Batterietyp.Text = String.Empty
            Me.TextBoxDescValueUnit_Ladeleistung.Text = String.Empty
            Me.TextBoxDescValueUnit_Entladeleistung.Text = String.Empty
            Me.tb_MaxLadeLesitung.Text = String.Empty
            Me.tb_MaxEntladeLesitung.Text = String.Empty
            Me.txtAnzahlZellen.Text = String.Empty

            Me.labSchreibschutz.Checked = False
            Me.labFreigabe.Checked = False
            Me.chkNotstrom.Checked = False
            Me.chkDreiphasig.Checked = False
            Me.chkPvLadung.Checked = False
            Me.chkInselbetrieb.Checked = False

            ' Unlike the guarded loops above, index 0 requires each combo to hold at least one
            ' item, otherwise the assignment throws.
            Me.cboStromwert.SelectedIndex = 0
            Me.comboSystemArt.SelectedIndex = 0

            ' aktualisiereFreigabe is not called in this branch, so the release text box is
            ' cleared directly.
            m_Freigabe = Nothing
            Me.txtLaenderFreigabe.Clear()
            MyBase.labStatus.Text = String.Empty
        End If
        ' Cleared after every control assignment in both branches, so the freshly filled or
        ' emptied form starts as unmodified.
        Me.HasChanged = False
    End Sub

End Class
