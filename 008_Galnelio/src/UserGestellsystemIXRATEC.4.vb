' Reacts to the two selections on the IXRATEC mounting-system page and updates pictures, control
' states and the hook utilisation figure. Choosing a Gestellsystemtyp sets the istAufgestaendert
' flag, swaps the system and module pictures, and for the roof-mounted types reloads hooks for the
' current roof covering. Choosing a hook shows its article picture and recomputes its utilisation
' from the current roof and the global project. setOberflaeche switches between the hook inputs
' and the ballast inputs. Every method reads the roof through ModPVscout.getAktuellesDach instead
' of caching it.
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem

Partial Public Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' True after either Aufstaenderung type is chosen and False after the three roof-mounted
    ''' types; any other selection leaves the previous value.
    ''' </summary>
    Private istAufgestaendert As Boolean

#Region "Low-Level Methods"

    ''' <summary>
    ''' The parent form must be a FrmGestellsystem because CType throws for any other form type;
    ''' without a parent or a module the handler does nothing.
    ''' </summary>
    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)

        Dim daten As DatenDachzeichnung = ModPVscout.getAktuellesDach()

        If (Me.ParentForm Is Nothing) Then Exit Sub
        If (CType(Me.ParentForm, FrmGestellsystem).PVModul Is Nothing) Then Exit Sub

        ' Bild des Moduls
        If (CType(Me.ParentForm, FrmGestellsystem).PVModul.Rahmen = Galnelio.Typ.PVModulrahmen.RAHMEN) Then
            ' The module picture depends only on the frame type, and the east-west branch below
            ' may still replace it.
            PictureBox_Modul.Image = My.Resources.Modul_Rahmen
        Else
            PictureBox_Modul.Image = My.Resources.Modul_Rahmenlos
        End If

        ' Each branch compares the selected item again; a type matching no branch changes only the
        ' module picture.
        If (CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_REDUCE_EINLAGIG_TRAPEZ) Then

            Label_Befestigungsart.Text = ""
            Me.istAufgestaendert = False
            PictureBox_Gestellsystem.Image = My.Resources.Gestell_Reduce
            ' The hooks are loaded for the roof covering before aktualisiereHakenauswahl runs, so
            ' the selection works on the new list.
            ladeDachhaken(daten.Dacheindeckung)
            aktualisiereHakenauswahl()

        ElseIf (CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ) Then

            Label_Befestigungsart.Text = ""
            Me.istAufgestaendert = False
            PictureBox_Gestellsystem.Image = My.Resources.Gestell_Reduce
            ladeDachhaken(daten.Dacheindeckung)
            aktualisiereHakenauswahl()

        ElseIf (CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_RELAY_EINLAGIG) Then

            If (daten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then
                Label_Befestigungsart.Text = ""
            ElseIf (daten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                Label_Befestigungsart.Text = ""
            Else
                Label_Befestigungsart.Text = ""
            End If

            ' The Relay branch sets the same flag, picture and hook steps as the Reduce branches;
            ' only the picture differs.
            Me.istAufgestaendert = False
            PictureBox_Gestellsystem.Image = My.Resources.Gestell_Relay
            ladeDachhaken(daten.Dacheindeckung)
            aktualisiereHakenauswahl()

        ElseIf (CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_REJECTBA_AUFSTAENDERUNG) Then

            Label_Befestigungsart.Text = ""
            Me.istAufgestaendert = True
            PictureBox_Gestellsystem.Image = My.Resources.Gestell_Rejectba
            ' An elevated system unchecks flat-roof mounting and sets Neigungswinkel to 15, unlike
            ' the east-west branch, which sets 10.
            CheckBox_Flachdachmontage.Checked = False

            ' Neigungswinkel
            Me.Neigungswinkel = 15

        ElseIf (CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST) Then

            Label_Befestigungsart.Text = ""
            Me.istAufgestaendert = True
            PictureBox_Gestellsystem.Image = My.Resources.Gestell_Relight

            ' Neigungswinkel
            Me.Neigungswinkel = 10

            ' Overrides the frame-based module picture chosen above, so east-west always shows the
            ' same module picture.
            PictureBox_Modul.Image = My.Resources.Modul_OstWest

        End If

    End Sub

    ''' <summary>
    ''' True hides the rafter and hook inputs, disables their text boxes, shows ballast and checks
    ''' the flat-roof box; False reverses each of these.
    ''' </summary>
    Private Sub setOberflaeche(ByVal p_istFlachdach As Boolean)

        If (p_istFlachdach = True) Then

            TextBox_Sparrenabstand.Enabled = False
            Label_Sparrenabstand.Visible = False
            Label_Dachhaken.Visible = False
            Label_Hakenbelastung.Visible = False
            comboDachhaken.Visible = False
            Label_EinheitSparrenabstand.Visible = False
            Label_EinheitHakenbelastung.Visible = False
            TextBox_Sparrenabstand.Enabled = False
            TextBox_haken_Belastung.Enabled = False
            TextBox_Hakenanzahl.Enabled = False
            CheckBox_Flachdachmontage.Checked = True
            Label_Ballast.Visible = True
            TextBox_Ballast.Visible = True
            CheckBox_Flachdachmontage.Refresh()
            PictureBox_Haken.Visible = False
            ' PictureBox_Haken is only hidden here; the False branch leaves its visibility to
            ' setBildVonArtikel.
            Label_Hakenbild.Visible = False

        Else

            TextBox_Sparrenabstand.Enabled = True
            Label_Sparrenabstand.Visible = True
            Label_Dachhaken.Visible = True
            Label_Hakenbelastung.Visible = True
            ' Refresh forces the re-shown controls to repaint at once instead of waiting for the
            ' next paint cycle.
            Label_Hakenbelastung.Refresh()
            comboDachhaken.Visible = True
            Label_EinheitSparrenabstand.Visible = True
            Label_EinheitHakenbelastung.Visible = True
            TextBox_Sparrenabstand.Enabled = True
            TextBox_haken_Belastung.Enabled = True
            TextBox_Hakenanzahl.Enabled = True
            TextBox_haken_Belastung.Refresh()
            TextBox_Hakenanzahl.Refresh()
            comboDachhaken.Refresh()
            Label_EinheitHakenbelastung.Refresh()
            Label_Ballast.Visible = False
            TextBox_Ballast.Visible = False
            CheckBox_Flachdachmontage.Checked = False
            Label_Hakenbild.Visible = True

        End If

    End Sub

#End Region


    ''' <summary>
    ''' A hook item shows its picture and recomputes utilisation; any other item clears and hides
    ''' the picture.
    ''' </summary>
    Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)

        Dim abstandBFM_m As Double
        Dim haken As IXRATEC.Artikel.Haken

        If (TypeOf comboDachhaken.SelectedItem Is IXRATEC.Artikel.Haken) Then

            haken = CType(comboDachhaken.SelectedItem, IXRATEC.Artikel.Haken)

            ' Pic für Haken anzeigen
            setBildVonArtikel(ModPfadangaben.getPfadArtikelbilderIXRATEC(), haken.ArtikelNr, PictureBox_Haken)

            ' Converts the fastener spacing from cm to m, e.g. 80 cm becomes 0.8 m, then passes it
            ' as Decimal.
            abstandBFM_m = CDbl(ModPVscout.getAktuellesDach().AbstandBefestigungsmittel_cm / 100)
            BerechneAuslastungHaken(CDec(abstandBFM_m))

        Else

            PictureBox_Haken.Image = New System.Drawing.Bitmap(1, 1)
            PictureBox_Haken.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Takes snow and wind loads from the project and roof, derives the hook's permitted load, then
    ''' shows the rounded iDS result in TextBox_haken_Belastung.
    ''' </summary>
    Private Sub BerechneAuslastungHaken(ByVal abstandBFM_m As Decimal)

        Dim N_Gestell As Integer
        Dim daten As DatenDachzeichnung
        Dim FeBhd_kN_pro_m2 As Tuple(Of Decimal, Decimal) ' Item1: Schneelast am Boden in kN/m2; Item2: Windlast am Boden in kN/m2
        Dim iStndrwrkBrchng_mm As Decimal
        Dim projekt As Projekt
        Dim modul As Galnelio.Artikel.PVModul
        Dim glbLast_mm As Decimal
        Dim mitAusKgBe As Boolean
        Dim cntLst_kN_pro_m2 As Decimal
        Dim hakenG As IXRATEC.Artikel.Haken
        Dim retHaeufigkeit_iDS As Double
        Dim maxZugkraft_kN As Decimal

        projekt = ModPVscout.g_projekt
        daten = ModPVscout.getAktuellesDach()
        FeBhd_kN_pro_m2 = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(projekt, daten)
        ' Item2 of the tuple is the wind load and Item1 the snow load, per the declaration comment
        ' above.
        cntLst_kN_pro_m2 = FeBhd_kN_pro_m2.Item2
        glbLast_mm = FeBhd_kN_pro_m2.Item1
        modul = CType(daten.PVModul, Galnelio.Artikel.PVModul)
        iStndrwrkBrchng_mm = CDec(daten.Sparrenhoehe_mm)

        ' With N_Gestell fixed at 1, only the first test runs: a Pfettendach sets mitAusKgBe to
        ' False, and every other construction keeps True.
        N_Gestell = 1
        mitAusKgBe = True

        If (N_Gestell = 1) Then
            If (daten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then
                mitAusKgBe = False
            End If
        ElseIf (daten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
            mitAusKgBe = False
        End If

        If (TypeOf comboDachhaken.SelectedItem Is IXRATEC.Artikel.Haken) Then

            TextBox_haken_Belastung.Enabled = True
            hakenG = CType(comboDachhaken.SelectedItem, IXRATEC.Artikel.Haken)

            ' For KALZIPDACH or BLECHFALZ the box is disabled and its text is not updated, so it
            ' keeps whatever value it showed before.
            If (daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Or daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ) Then

                TextBox_haken_Belastung.Enabled = False

            Else

                ' Max Belastung des Hakens
                maxZugkraft_kN = berechneZulaessigeHakenlast_kN(hakenG.getMaxZugkraft_kN(daten.Sparrenquerschnitt), iStndrwrkBrchng_mm, modul.Laenge_mm * 1000, cntLst_kN_pro_m2, glbLast_mm)
                ' The same spacing is passed for both spacing arguments, and the module size goes
                ' from mm to m, e.g. 1700 mm becomes 1.7.
                retHaeufigkeit_iDS = iDS(maxZugkraft_kN, abstandBFM_m, abstandBFM_m, modul.Laenge_mm / 1000, modul.Breite_mm / 1000, 0.02D, N_Gestell, mitAusKgBe, False, daten.Dachkonstruktion)

                ' The result is rounded to two places, e.g. 0.8734 becomes 0.87, written with the
                ' current culture's decimal separator.
                TextBox_haken_Belastung.Text = CStr(Math.Round(retHaeufigkeit_iDS, 2))

            End If

        Else

            TextBox_haken_Belastung.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Shows the picture file for an article number, or a hidden 1×1 placeholder when no number or
    ''' no file exists.
    ''' </summary>
    Private Sub setBildVonArtikel(ByVal p_Pfad As String, ByVal p_artNr As String, ByRef r_pb As Galnelio.Controls.PictureBox)

        Dim dateiname As String
        ' The previous image is disposed once the new one is set.
        Dim altesBild As System.Drawing.Image = r_pb.Image

        ' An article number that is Nothing or empty takes the same placeholder path as a missing
        ' file.
        If (IsNothing(p_artNr) OrElse p_artNr = "") Then

            ' Kein Artikel ausgewählt
            r_pb.Image = New System.Drawing.Bitmap(1, 1)
            r_pb.Visible = False

        Else

            dateiname = p_Pfad & p_artNr & ""

            If (System.IO.File.Exists(dateiname) = True) Then
                r_pb.Image = New System.Drawing.Bitmap(dateiname)
                r_pb.Visible = True
            Else
                r_pb.Image = New System.Drawing.Bitmap(1, 1)
                r_pb.Visible = False
            End If

        End If
        ' The old image is disposed only after the swap and only if it is a different object, so
        ' the control never keeps showing a disposed image.
        If altesBild IsNot Nothing AndAlso altesBild IsNot r_pb.Image Then altesBild.Dispose()

    End Sub


End Class
