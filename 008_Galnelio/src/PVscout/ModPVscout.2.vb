' Builds a new roof drawing from the generator form's values and then either hands it to the
' project's roof management or merges selected parts into the current drawing. Dimensions and
' heights are multiplied by 1000 into millimetre fields, and spacings and widths by 100 into
' centimetre fields. The checked radio button sets the roof type, which drives corner generation,
' and the default mounting system is chosen from the filled-in drawing. A drawing with no modules
' and no roof objects is replaced outright, and so is a change to or from a flat roof. Any other
' difference opens a reset dialog whose checkboxes decide what is overwritten or cleared, after
' which the tilt of RallaTix or Calnovia mounting systems is realigned and the view refreshed.
#Region "Imports"

Imports Galnelio
Imports Galnelio.mGlobalFunctions
Imports PVscout.Dachzeichnung
Imports PVscout.Dachzeichnung.Data
Imports Galnelio.Typ
Imports System.Math

#End Region 'Imports

Namespace Global
Partial Public Module ModPVscout

#Region "Events"

	''' <summary>
	''' NoInlining keeps the runtime from inlining this handler into its callers. The form data
	''' arrives ByRef, but the handler only reads from it and never reassigns the reference.
	''' </summary>
	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub g_dlgMain_LeseGeneratorDatenVonGeneratorDatenGui(ByVal sender As Object, ByRef generatordaten As UserGeneratorDaten)

        ' These hold whole millimetres and stay 0 when a field is empty or cannot be converted.
        ' The new drawing turns that 0 into 1000, but the reset branch copies the raw value into
        ' the current drawing.
        Dim abmessung1 As Integer
        Dim abmessung2 As Integer
        Dim abmessung3 As Integer
        Dim abmessung4 As Integer
        Dim abmessung5 As Integer
        Dim gebaeudehoehe As Integer
        Dim modulausrichtungswinkel As Integer
        Dim abstand As Integer
        Dim breite As Integer
        Dim neigung As Integer
        Dim istFreiflaeche As Boolean
        Dim istDachdachflaeche As Boolean
        Dim aufstaenderungswinkel As Decimal
        Dim frmReset As FrmDachzeichnungReset
        Dim modulbelegungUngueltig As Boolean
        Dim winkelRallaTix As Integer
        Dim winkelCalnovia As Integer

		' fill general data
        Dim neueDachzeichnung As DatenDachzeichnung = Nothing
        ' The new drawing is filled step by step below. Later steps read earlier results, so the
        ' order of the blocks matters.
        neueDachzeichnung = New DatenDachzeichnung()

        'KONSTRUKTION
        neueDachzeichnung.Dachkonstruktion = DirectCast(generatordaten.ComboDachkonstruktion.SelectedItem, Galnelio.Typ.Dachkonstruktion)

        'GEBÄUDEABMESSUNG
        Try
            ' The text is converted with CDec and scaled by 1000, so "5.25" becomes 5250.
            ' Dimensions 1 and 2 have no IsNumeric guard: a bad value lands in the empty Catch and
            ' leaves the dimension at 0.
            abmessung1 = CInt(CDbl(CDec(generatordaten.Abmessung1) * 1000))
        Catch ex As Exception
        End Try
        Try
            abmessung2 = CInt(CDbl(CDec(generatordaten.Abmessung2) * 1000))
        Catch ex As Exception
        End Try
        Try
            ' The IsNumeric guard lets an empty optional field skip conversion without raising an
            ' exception. The dimension then stays 0.
            If IsNumeric(generatordaten.Abmessung3) Then
                abmessung3 = CInt(CDbl(CDec(generatordaten.Abmessung3) * 1000))
            End If
        Catch ex As Exception
        End Try
        Try
            If IsNumeric(generatordaten.Abmessung4) Then
                abmessung4 = CInt(CDbl(CDec(generatordaten.Abmessung4) * 1000))
            End If
        Catch ex As Exception
        End Try
        Try
            If IsNumeric(generatordaten.Abmessung5) Then
                abmessung5 = CInt(CDbl(CDec(generatordaten.Abmessung5) * 1000))
            End If
        Catch ex As Exception
        End Try
        ' A zero dimension becomes 1000 mm for the new drawing. For example, an empty Abmessung3
        ' gives 0 and then 1000, so corner generation always receives nonzero edge lengths.
        neueDachzeichnung.DachAbmessung_a_mm = CDec(IIf(abmessung1 = 0, 1000, abmessung1))
        neueDachzeichnung.DachAbmessung_b_mm = CDec(IIf(abmessung2 = 0, 1000, abmessung2))
        neueDachzeichnung.DachAbmessung_c_mm = CDec(IIf(abmessung3 = 0, 1000, abmessung3))
        neueDachzeichnung.DachAbmessung_d_mm = CDec(IIf(abmessung4 = 0, 1000, abmessung4))
        neueDachzeichnung.DachAbmessung_e_mm = CDec(IIf(abmessung5 = 0, 1000, abmessung5))

        Try
            ' Building height uses the same ×1000 scaling as the dimensions but gets no default,
            ' so a failed conversion stores 0.
            gebaeudehoehe = CInt(CDec(generatordaten.Gebaeudehoehe) * 1000)
        Catch ex As Exception
        End Try
        neueDachzeichnung.Gebaeudehoehe = gebaeudehoehe

        Try
            ' CInt on a Decimal uses banker's rounding, so 12.5 becomes 12 and 13.5 becomes 14.
            modulausrichtungswinkel = CInt(CDec(generatordaten.Modulausrichtungswinkel))
        Catch ex As Exception
        End Try
        neueDachzeichnung.Modulausrichtungswinkel = modulausrichtungswinkel

        ' Unlike the fields above, this conversion is not inside a Try. An unconvertible value
        ' therefore leaves the handler by exception before the current drawing has been touched.
        aufstaenderungswinkel = CDec(generatordaten.Aufstaenderungswinkel)
        If String.IsNullOrEmpty(aufstaenderungswinkel.ToString()) Then
            neueDachzeichnung.Aufstaenderungswinkel = 0
        Else
            neueDachzeichnung.Aufstaenderungswinkel = CInt(CDec(generatordaten.Aufstaenderungswinkel))
        End If

        'PV MODULAUSRICHTUNG
        If generatordaten.rbpFlachdach.Checked Then
            ' Module orientation is read from the combo only for flat roofs, and it matches by
            ' comparing the selected item's text with the constant's text. When nothing is
            ' selected the result is False, and every other roof type is fixed to edge-parallel.
            If generatordaten.cbModulausrichtung.SelectedItem Is Nothing Then
                neueDachzeichnung.ModuleDachkantenparallel = False
            ElseIf generatordaten.cbModulausrichtung.SelectedItem.ToString() = UserGeneratorDaten.MODULAUSRICHTUNG_DACHKANTENPARALLEL.ToString() Then
                neueDachzeichnung.ModuleDachkantenparallel = True
            Else
                neueDachzeichnung.ModuleDachkantenparallel = False
            End If
        Else
            neueDachzeichnung.ModuleDachkantenparallel = True
        End If

        'DACHART
        If generatordaten.rbpFlachdach.Checked Then
            ' The buttons are tested in order and the first checked one wins.
            neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH
        ElseIf generatordaten.rbpPultdach.Checked Then
            neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH
        ElseIf generatordaten.rbpSatteldach.Checked Then
            neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.SATTELDACH
        ElseIf generatordaten.rbpWalmdach.Checked Then
            neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.WALMDACH
        ElseIf generatordaten.rbpSchleppdach.Checked Then
            neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.SCHLEPPDACH
        ElseIf generatordaten.rbpKrueppelwalmdach.Checked Then
            neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.KRUEPPELWALMDACH
        ElseIf generatordaten.rbpDreieckdach.Checked Then
            neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.DREIECKDACH
        ElseIf Not generatordaten.rbFreieForm.Checked Then
            If Not (generatordaten.rbpDreieckdach.Checked OrElse generatordaten.rbpFlachdach.Checked OrElse generatordaten.rbSonderform.Checked OrElse generatordaten.rbpKrueppelwalmdach.Checked OrElse generatordaten.rbpPultdach.Checked OrElse generatordaten.rbpSatteldach.Checked OrElse generatordaten.rbpSchleppdach.Checked OrElse generatordaten.rbpWalmdach.Checked) Then
                neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.FASSADE
                neueDachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.UNBEKANNT
            End If
        End If

        ' Corner points are built from the defaulted dimensions and the roof type just chosen.
        ' This happens before InitialisiereDach, which runs further down.
        neueDachzeichnung.erzeugeDachEckpunkte(neueDachzeichnung.Dachart, False, neueDachzeichnung.DachAbmessung_a_mm, neueDachzeichnung.DachAbmessung_b_mm, neueDachzeichnung.DachAbmessung_c_mm, neueDachzeichnung.DachAbmessung_d_mm, neueDachzeichnung.DachAbmessung_e_mm)

        'AZIMUT
        Try
            ' When the azimuth control is disabled, Integer.MinValue is stored instead of the
            ' control's value.
            If generatordaten.NumericUpDownAzimut.Enabled Then
                neueDachzeichnung.Azimut = CInt(generatordaten.NumericUpDownAzimut.Value)
            Else
                neueDachzeichnung.Azimut = Integer.MinValue
            End If
        Catch ex As Exception
        End Try

        'SPARREN / PFETTEN
        abstand = 0
        breite = 0
        ' Purlin values are used for purlin roofs and rafter values for all others. Both end up in
        ' the roof's AbstandDachkonstruktion_cm and Sparrenbreite.
        If neueDachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            Try
                ' Spacing and width are scaled by 100, so a control value of 0.75 gives 75. A
                ' failed conversion leaves the value at 0.
                abstand = CInt(generatordaten.NumericUpDownAbstandPfetten.Value * 100)
            Catch ex As Exception
            End Try
            Try
                breite = CInt(generatordaten.nudPfettenbreite.Value * 100)
            Catch ex As Exception
            End Try
        Else
            Try
                abstand = CInt(generatordaten.NumericUpDownSparrenabstand.Value * 100)
            Catch ex As Exception
            End Try
            Try
                breite = CInt(generatordaten.nudSparrenbreite.Value * 100)
            Catch ex As Exception
            End Try
        End If
        neueDachzeichnung.AbstandDachkonstruktion_cm = abstand
        neueDachzeichnung.Sparrenbreite = breite

        ' The location is always carried over. The ID is carried over only while the current
        ' drawing is active in Dachverwaltung; otherwise the new drawing keeps the ID its
        ' constructor gave it.
        neueDachzeichnung.Standort = AktuelleDachzeichnung.Standort
        If g_projekt.Dachverwaltung.IstAktiv(AktuelleDachzeichnung) Then
            neueDachzeichnung.ID = AktuelleDachzeichnung.ID
        End If

        'EINDECKUNG
        neueDachzeichnung.Dacheindeckung = DirectCast(generatordaten.cb_Dacheindeckung.SelectedItem, Galnelio.Typ.Dacheindeckung)
        ' Here the metal-roof flag follows the form's istTrapez flag. The reset branch further
        ' down derives it from Dacheindeckung = TRAPEZBLECH instead.
        If generatordaten.istTrapez Then
            neueDachzeichnung.IstMetalldach = True
        Else
            neueDachzeichnung.IstMetalldach = False
        End If

        'NEIGUNG
        neigung = 0
        Try
            ' CInt rounds the double to whole degrees with banker's rounding, so 22.5 becomes 22.
            neigung = CInt(generatordaten.txtNeigung.getValueAsDouble(0))
        Catch ex As Exception
        End Try
        neueDachzeichnung.Neigung = neigung

        neueDachzeichnung.Materialart = DirectCast(generatordaten.comboMaterialart.SelectedItem, Galnelio.Typ.Materialart)
        ' CDec(Nothing) yields 0, so an empty selection in either combo stores 0.
        neueDachzeichnung.Blechdicke_mm = CDec(generatordaten.comboBlechdicke.SelectedItem)
        neueDachzeichnung.Lastzone = CDec(generatordaten.cboLastzone.SelectedItem)
        neueDachzeichnung.Modultyp = generatordaten.cboModultyp.Text

        'RANDABSTÄNDE
        neueDachzeichnung.RandabstandFirst = generatordaten.zbRandabstandOben.Value
        neueDachzeichnung.RandabstandTraufe = generatordaten.zbRandabstandUnten.Value
        ' The gap value from the form is divided by 10 before it is stored, so 20 becomes 2.
        neueDachzeichnung.Modulzwischenraum = generatordaten.txtModulzwischenraum.getValueAsDecimal(0D) / 10
        neueDachzeichnung.RandabstandOrtgangLinks = generatordaten.zbRandabstandLinks.Value
        neueDachzeichnung.RandabstandOrtgangRechts = generatordaten.zbRandabstandRechts.Value
        neueDachzeichnung.Schneelast = generatordaten.txtSchneelast.getValueAsDouble(0)
        neueDachzeichnung.Windgeschwindigkeit = generatordaten.txtWindgeschwindigkeit.getValueAsDouble(0)

        'STARTECKE
        neueDachzeichnung.StartPosition = DirectCast(generatordaten.cbo_startposziegelraster.SelectedItem, Galnelio.Dachzeichnung.Typ.StartPosition)

        neueDachzeichnung.Bezeichnung = AktuelleDachzeichnung.Bezeichnung
        ' The roof's note (Report > Dachnotizen) is on no page: it stays with the roof when the new drawing replaces it.
        neueDachzeichnung.DruckDatenDachNotizen = AktuelleDachzeichnung.DruckDatenDachNotizen
        ' So does its module; the default mounting system below is built for it.
        neueDachzeichnung.PVModul = AktuelleDachzeichnung.PVModul
        ' This changes the current drawing before the Equals comparison, whichever branch
        ' follows.
        AktuelleDachzeichnung.Dacheindeckung = neueDachzeichnung.Dacheindeckung
        ' The default mounting system is chosen from the new drawing as filled so far, including
        ' its covering and module. Those assignments must therefore come first, and
        ' InitialisiereDach runs only after it.
        neueDachzeichnung.BaseGestellsystem = PVscout.Gestellsystem.GestellsystemManager.getDefaultGestellsystem(neueDachzeichnung)
        neueDachzeichnung.InitialisiereDach(neueDachzeichnung.Dachart, neueDachzeichnung.Dachflaeche)

        'IST FREIFLÄCHE / DACHDACHFLÄCHE
        istFreiflaeche = generatordaten.rbpFreiflaeche.Checked
        ' IIf evaluates both arguments and then picks the free-field checkbox or the roof
        ' checkbox, depending on istFreiflaeche.
        istDachdachflaeche = CBool(IIf(istFreiflaeche, generatordaten.chkDachdachflaecheFreiflaeche.Checked, generatordaten.chkDachdachflaeche.Checked))
        ' Both flags are written only when free fields are licensed and at least one flag is set.
        ' In every other case the new drawing keeps its constructor values.
        If IstFreiflaecheLizenziert() AndAlso (istFreiflaeche Or istDachdachflaeche) Then
            neueDachzeichnung.IstFreiflaeche = istFreiflaeche
            neueDachzeichnung.IstDachdachflaeche = istDachdachflaeche
        End If

        ' Dachzeichnung übernehmen
        If AktuelleDachzeichnung.ListePVModule.Count > 0 OrElse AktuelleDachzeichnung.ListeDachobjekte.Count > 0 Then

            ' When Equals reports no difference, nothing further happens: no dialog appears and
            ' the view is not refreshed.
            If Not AktuelleDachzeichnung.Equals(neueDachzeichnung) Then

                If AktuelleDachzeichnung Is Nothing Then
                    g_projekt.Dachverwaltung.Uebernehmen(neueDachzeichnung)

                ElseIf (AktuelleDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso neueDachzeichnung.Dachart <> Galnelio.Typ.Dachart.FLACHDACH) OrElse
                       (AktuelleDachzeichnung.Dachart <> Galnelio.Typ.Dachart.FLACHDACH AndAlso neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH) Then
                    g_projekt.Dachverwaltung.Uebernehmen(neueDachzeichnung)

                Else
                    ' The dialog's checkboxes choose which parts of the current drawing are reset,
                    ' and the facade variant is shown for facades.
                    frmReset = New FrmDachzeichnungReset()
                    If AktuelleDachzeichnung.Dachart = Galnelio.Typ.Dachart.FASSADE Then
                        frmReset.istFassade()
                    End If

                    ' Values are copied only when the dialog returns OK. On Cancel, control skips
                    ' to the mounting-system alignment below.
                    If frmReset.ShowDialog() = DialogResult.OK Then
                        AktuelleDachzeichnung.Azimut = neueDachzeichnung.Azimut
                        ' Azimut_grad is set from the same Azimut value as Azimut.
                        AktuelleDachzeichnung.Azimut_grad = neueDachzeichnung.Azimut
                        AktuelleDachzeichnung.Neigung = neueDachzeichnung.Neigung

                        ' This flag forces modules and roof objects to be cleared even when the
                        ' user leaves those boxes unticked. It applies only to a flat roof that
                        ' stays flat, for example when parallel is False on both sides and the
                        ' angle changes from 10 to 20.
                        modulbelegungUngueltig = False
                        If AktuelleDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                            If AktuelleDachzeichnung.ModuleDachkantenparallel <> neueDachzeichnung.ModuleDachkantenparallel Then
                                modulbelegungUngueltig = True
                            ElseIf Not neueDachzeichnung.ModuleDachkantenparallel AndAlso AktuelleDachzeichnung.Modulausrichtungswinkel <> neueDachzeichnung.Modulausrichtungswinkel Then
                                modulbelegungUngueltig = True
                            End If
                        End If

                        ' ZuruecksetzenModulbelegung runs while the current drawing still holds
                        ' its old angles, because the new ones are assigned just below.
                        If AktuelleDachzeichnung.Aufstaenderungswinkel <> neueDachzeichnung.Aufstaenderungswinkel OrElse AktuelleDachzeichnung.Modulausrichtungswinkel <> neueDachzeichnung.Modulausrichtungswinkel Then
                            ZuruecksetzenModulbelegung()
                        End If

                        AktuelleDachzeichnung.Aufstaenderungswinkel = neueDachzeichnung.Aufstaenderungswinkel
                        AktuelleDachzeichnung.Modulausrichtungswinkel = neueDachzeichnung.Modulausrichtungswinkel
                        AktuelleDachzeichnung.Dachart = neueDachzeichnung.Dachart
                        AktuelleDachzeichnung.Gebaeudehoehe = neueDachzeichnung.Gebaeudehoehe
                        AktuelleDachzeichnung.IstDachdachflaeche = neueDachzeichnung.IstDachdachflaeche
                        AktuelleDachzeichnung.IstFreiflaeche = neueDachzeichnung.IstFreiflaeche
                        AktuelleDachzeichnung.Materialart = neueDachzeichnung.Materialart
                        AktuelleDachzeichnung.Lastzone = neueDachzeichnung.Lastzone
                        AktuelleDachzeichnung.Modultyp = neueDachzeichnung.Modultyp
                        AktuelleDachzeichnung.RandabstandOrtgangLinks = neueDachzeichnung.RandabstandOrtgangLinks
                        AktuelleDachzeichnung.RandabstandOrtgangRechts = neueDachzeichnung.RandabstandOrtgangRechts
                        AktuelleDachzeichnung.Schneelast = neueDachzeichnung.Schneelast
                        AktuelleDachzeichnung.Windgeschwindigkeit = neueDachzeichnung.Windgeschwindigkeit
                        AktuelleDachzeichnung.StartPosition = neueDachzeichnung.StartPosition

                        ' Dachform zurücksetzen
                        If frmReset.chkDacheckpunkte.Checked Then
                            If AktuelleDachzeichnung.ListeDachEckpunkte IsNot Nothing Then
                                AktuelleDachzeichnung.ListeDachEckpunkte.Clear()
                            End If
                            ' These are the raw dimensions, so an empty field stores 0 here.
                            ' Corner generation two lines further on uses the defaulted 1000 from
                            ' the new drawing instead.
                            AktuelleDachzeichnung.DachAbmessung_a_mm = abmessung1
                            AktuelleDachzeichnung.DachAbmessung_b_mm = abmessung2
                            AktuelleDachzeichnung.DachAbmessung_c_mm = abmessung3
                            AktuelleDachzeichnung.DachAbmessung_d_mm = abmessung4
                            AktuelleDachzeichnung.DachAbmessung_e_mm = abmessung5
                            AktuelleDachzeichnung.ModuleDachkantenparallel = neueDachzeichnung.ModuleDachkantenparallel
                            AktuelleDachzeichnung.erzeugeDachEckpunkte(neueDachzeichnung.Dachart, False, neueDachzeichnung.DachAbmessung_a_mm, neueDachzeichnung.DachAbmessung_b_mm, neueDachzeichnung.DachAbmessung_c_mm, neueDachzeichnung.DachAbmessung_d_mm, neueDachzeichnung.DachAbmessung_e_mm)
                            ' The construction list is replaced with a new empty list only when
                            ' one exists; a Nothing list stays Nothing.
                            If AktuelleDachzeichnung.ListeDachkonstruktion IsNot Nothing Then
                                AktuelleDachzeichnung.ListeDachkonstruktion = New List(Of Galnelio.Dachzeichnung.Data.Dachkonstruktion)
                            End If
                            AktuelleDachzeichnung.Sparrenbreite = breite
                            AktuelleDachzeichnung.AbstandDachkonstruktion_cm = abstand
                            ' When module clearing is also ticked, that step runs later and sets
                            ' BelegungAktuell back to True.
                            AktuelleDachzeichnung.BelegungAktuell = False
                        End If

                        ' Dachkonstruktion zurücksetzen
                        If frmReset.chkDachkonstruktion.Checked Then
                            If AktuelleDachzeichnung.ListeDachkonstruktion IsNot Nothing Then
                                AktuelleDachzeichnung.ListeDachkonstruktion = New List(Of Galnelio.Dachzeichnung.Data.Dachkonstruktion)
                            End If
                            AktuelleDachzeichnung.Dachkonstruktion = neueDachzeichnung.Dachkonstruktion
                            AktuelleDachzeichnung.Sparrenbreite = breite
                            AktuelleDachzeichnung.AbstandDachkonstruktion_cm = abstand
                            ' The covering is read again from the combo rather than taken from
                            ' neueDachzeichnung.
                            AktuelleDachzeichnung.Dacheindeckung = DirectCast(generatordaten.cb_Dacheindeckung.SelectedItem, Galnelio.Typ.Dacheindeckung)
                            If AktuelleDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                                AktuelleDachzeichnung.IstMetalldach = True
                            Else
                                AktuelleDachzeichnung.IstMetalldach = False
                            End If
                            AktuelleDachzeichnung.RandabstandFirst = generatordaten.zbRandabstandOben.Value
                            AktuelleDachzeichnung.RandabstandTraufe = generatordaten.zbRandabstandUnten.Value
                            AktuelleDachzeichnung.BelegungAktuell = False
                            ' Die Zeichnung liest die Dachkonstruktion nur beim Zeigen eines anderen Dachs ein: sie legt ihre Sparren hier neu.
                            If ZeichenflaecheDerDachzeichnung() IsNot Nothing Then ZeichenflaecheDerDachzeichnung().LeseDachkonstruktionEin(AktuelleDachzeichnung)
                        End If

                        ' Module löschen
                        If frmReset.chkPVModule.Checked OrElse modulbelegungUngueltig Then
                            ' All four module-related lists are emptied together, with each
                            ' Nothing list skipped.
                            If AktuelleDachzeichnung.ListePVModule IsNot Nothing Then
                                AktuelleDachzeichnung.ListePVModule.Clear()
                            End If
                            If AktuelleDachzeichnung.ListeModulfelder IsNot Nothing Then
                                AktuelleDachzeichnung.ListeModulfelder.Clear()
                            End If
                            If AktuelleDachzeichnung.ListeZusammengefassteModulfelder IsNot Nothing Then
                                AktuelleDachzeichnung.ListeZusammengefassteModulfelder.Clear()
                            End If
                            If AktuelleDachzeichnung.ListePvGeneratorEinheiten IsNot Nothing Then
                                AktuelleDachzeichnung.ListePvGeneratorEinheiten.Clear()
                            End If
                            ' After clearing, the empty layout counts as current, but the mounting
                            ' alignment below can set the flag back to False.
                            AktuelleDachzeichnung.BelegungAktuell = True
                        End If

                        ' Dachobjekte löschen
                        If frmReset.chkSperrflaechen.Checked OrElse modulbelegungUngueltig Then
                            ' Roof objects are cleared when the user ticks that box or when the
                            ' module layout has become invalid.
                            If AktuelleDachzeichnung.ListeDachobjekte IsNot Nothing Then
                                AktuelleDachzeichnung.ListeDachobjekte.Clear()
                            End If
                        End If

                        If neueDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                            AktuelleDachzeichnung.Aufstaenderungswinkel = neueDachzeichnung.Aufstaenderungswinkel
                        End If
                    End If

                    ' Gestellsystem abgleichen
                    If TypeOf AktuelleDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix Then
                        ' This alignment runs after OK and after Cancel alike. The mounting
                        ' system's tilt, rounded with CInt, is compared with the drawing's tilt.
                        ' For example, a system at 15 and a drawing at 10 sets the system to 10
                        ' and marks the layout as not current.
                        winkelRallaTix = CInt(DirectCast(AktuelleDachzeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).Aufstaenderungswinkel)
                        If AktuelleDachzeichnung.Aufstaenderungswinkel <> winkelRallaTix Then
                            DirectCast(AktuelleDachzeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).Aufstaenderungswinkel = AktuelleDachzeichnung.Aufstaenderungswinkel
                            AktuelleDachzeichnung.BelegungAktuell = False
                        End If
                    End If

                    ' Calnovia gets the same tilt alignment as RallaTix above.
                    If TypeOf AktuelleDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia Then
                        winkelCalnovia = CInt(DirectCast(AktuelleDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).Aufstaenderungswinkel)
                        If AktuelleDachzeichnung.Aufstaenderungswinkel <> winkelCalnovia Then
                            DirectCast(AktuelleDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).Aufstaenderungswinkel = AktuelleDachzeichnung.Aufstaenderungswinkel
                            AktuelleDachzeichnung.BelegungAktuell = False
                        End If
                        ' The Calnovia system also takes the width from the form, even after
                        ' Cancel.
                        DirectCast(AktuelleDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).Sparrenbreite = breite
                    End If

                    ' The view is refreshed after the dialog whatever its result, but only in this
                    ' dialog branch.
                    AktualisiereAnsicht()
                End If
            End If

        Else
            g_projekt.Dachverwaltung.Uebernehmen(neueDachzeichnung)
        End If

	End Sub

#End Region 'Events

End Module
End Namespace
