' Builds a Renvotro rack system object from the settings on this user control and its parent form,
' and exposes the control to its host through an interface. erstelleGestellsystemVonGUI starts
' from fixed defaults and reads the wind load, snow load and building height from the shared
' roof-drawing data. When asked, it also copies the combo-box selections. It then picks one
' initialisiere call by comparing the selected rack type with the manager's constants. Parent must
' be assigned before the build method runs, because the method reads the project, the module and
' the layer field through it.
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem

Imports Galnelio

Namespace Renvotro.GUI
    Partial Public Class UserGestellsystem
        Inherits Galnelio.UserControl
        Implements Galnelio.IUserGestellsystemTyp

        ''' <summary>
        ''' Erstellt ein neues Gestell
        ''' </summary>
        ''' <param name="p_DatenVonOberflaecheUbernehmen">Soll die Einstellungen von der Oberfläche übernommen werden?</param>
        ''' <returns>Gestellsystem</returns>
        Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
            'Parameter definieren
            Dim housing As New PVscout.BaseGestellsystem.Renvotro
            ' Roof slope, roof covering and building height all come from this one shared
            ' instance, so the rack reflects whatever roof is currently drawn.
            Dim dataDachzeichnung As DatenDachzeichnung = DatenDachzeichnung.getInstance()
            ' These articles stay Nothing unless the caller asks for GUI data and the matching
            ' combo has a selection, and are then passed to initialisiere as Nothing.
            Dim haken As Renvotro.Artikel.Haken = Nothing
            Dim klemmenartikel As Renvotro.Artikel.Klemme = Nothing
            Dim schienentyp As Renvotro.Typ.Schienentyp = Nothing
            Dim profiltyp As Renvotro.Typ.Schienentyp = Nothing
            Dim kGestell As Boolean = False
            Dim schraubenartikel As Renvotro.Artikel.Schraube = Nothing
            ' These defaults equal the literals passed in the non-mounted branches (True, 50, 1,
            ' 0.75, 0.9, 25, 25, False, 1...). Only the south and east-west branches overwrite
            ' them from the text boxes.
            Dim durchFM_EinfluesseBerechnen As Boolean = True
            Dim abstandLuftdurchlass_mm As Double = 50
            Dim abstandReihe_m As Double = 1
            Dim module_hoehe_m As Double = 0.75
            Dim beiwert As Double = 0.9
            Dim ballast_kg_pro_modul As Double = 25
            Dim ballastRand_kg_pro_modul As Double = 25
            Dim ballastKeinKies As Boolean = False
            Dim randabstandNord_m As Double = 1
            Dim randabstandSued_m As Double = 1
            Dim stutzenAufstaenderungOst_m As Double = 1
            Dim stutzenAufstaenderungWest_m As Double = 1
            Dim stutzenAufstaenderungNord_m As Double = 1
            Dim stutzenAufstaenderungSued_m As Double = 1

            ' Me.Parent is dereferenced here, so calling this before Parent is set raises a
            ' NullReferenceException.
            Dim aktProjekt As Projekt = Me.Parent.Projekt
            ' The tuple holds snow load first and wind load second, so the two lines below must
            ' keep this order or the loads are swapped.
            Dim windlast_schneelast As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(aktProjekt, dataDachzeichnung)
            Dim windlast_kN_pro_m2 As Decimal = windlast_schneelast.Item2
            Dim schneelast_kN_pro_m2 As Decimal = windlast_schneelast.Item1
            Dim modul As Galnelio.Artikel.PVModul = Me.Parent.PVModul
            Dim gebaeudehoehe_m As Decimal = CDec(dataDachzeichnung.Gebaeudehoehe_m)

            If p_DatenVonOberflaecheUbernehmen Then
                ' SelectedIndex -1 means nothing is selected. The system number is the 1-based
                ' position, so index 0 gives 1, which ties the number to the order of items in the
                ' combo.
                If comboGestellsystemTyp.SelectedIndex <> -1 Then
                    housing.my_GestellsystemNr = comboGestellsystemTyp.SelectedIndex + 1
                End If

                ' The layer count is copied only while its field is visible. Otherwise
                ' my_PV1Lage_Daecher_n keeps whatever Renvotro set.
                If Me.Parent.numPV1LageDaecher.Visible Then
                    housing.my_PV1Lage_Daecher_n = CInt(Me.Parent.numPV1LageDaecher.Value)
                End If

                If comboDachhaken.SelectedIndex <> -1 Then
                    haken = CType(comboDachhaken.SelectedItem, Renvotro.Artikel.Haken)
                End If

                If comboKlemme.SelectedIndex <> -1 Then
                    klemmenartikel = CType(comboKlemme.SelectedItem, Renvotro.Artikel.Klemme)
                End If

                ' Both profile arguments are read from the same combo, so schienentyp and
                ' profiltyp end up as the same selected object.
                If comboGrundProfilArt.SelectedIndex <> -1 Then
                    schienentyp = CType(comboGrundProfilArt.SelectedItem, Renvotro.Typ.Schienentyp)
                End If

                If comboGrundProfilArt.SelectedIndex <> -1 Then
                    profiltyp = CType(comboGrundProfilArt.SelectedItem, Renvotro.Typ.Schienentyp)
                End If

                ' A hidden checkbox is ignored even if it is checked, so kGestell is True only
                ' when the box is both visible and checked.
                If chbx_K_Gestell.Visible AndAlso chbx_K_Gestell.Checked Then
                    kGestell = True
                End If

                '-----------------------------------------------------------------------
                'Trapezblech: Stockschraube übernehmen
                If CType(dataDachzeichnung.Dacheindeckung, Galnelio.Typ.Dacheindeckung) = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                    If comboHolzschraube.SelectedIndex <> -1 AndAlso TypeOf comboHolzschraube.SelectedItem Is Renvotro.Artikel.Schraube Then
                        schraubenartikel = CType(comboHolzschraube.SelectedItem, Renvotro.Artikel.Schraube)
                    End If
                End If
            End If

            ' Integer.MinValue marks an angle that was not set because the combo is disabled.
            ' Unlike the selections above, the angle is read even when
            ' p_DatenVonOberflaecheUbernehmen is False. An enabled combo with no selection
            ' converts Nothing to 0.
            Dim anstellwinkel As Integer = Integer.MinValue
            If comboAustaenderungsWinkel_Grad.Enabled Then
                anstellwinkel = CInt(comboAustaenderungsWinkel_Grad.SelectedItem)
            End If

            ' The layer count uses the same MinValue marker when its field is hidden. It is passed
            ' separately to initialisiere, next to any value copied into my_PV1Lage_Daecher_n
            ' above.
            Dim pV1LageDaecherN As Integer = Integer.MinValue
            If Me.Parent.numPV1LageDaecher.Visible Then
                pV1LageDaecherN = CInt(Me.Parent.numPV1LageDaecher.Value)
            End If

            '-----------------------------------------------------------------------
            'Gestellsystem physikalisch erstellen und Werte übergeben
            If comboGestellsystemTyp.SelectedItem Is Nothing OrElse CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_EINLAGIG) Then
                ' The literal tail of this call repeats the defaults declared above, so the
                ' mounting parameters take effect only in the two mounted branches.
                housing.initialisiere(Renvotro.Typ.Gestellsystem.EINLAGIG, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, True, 50.0, 1.0, 0.75, 0.9, False, False, 1.0, 25.0, 25.0, False, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0)
            ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_ZWEILAGIG) Then
                housing.initialisiere(Renvotro.Typ.Gestellsystem.ZWEILAGIG, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, True, 50.0, 1.0, 0.75, 0.9, False, False, 1.0, 25.0, 25.0, False, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0)
            ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_ZWEILAGIG_CHRONOS) Then
                housing.initialisiere(Renvotro.Typ.Gestellsystem.ZWEILAGIG_CHRONOS, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, True, 50.0, 1.0, 0.75, 0.9, False, False, 1.0, 25.0, 25.0, False, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0)
            ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_EINLAGIG_CHRONOS) Then
                housing.initialisiere(Renvotro.Typ.Gestellsystem.EINLAGIG_CHRONOS, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, True, 50.0, 1.0, 0.75, 0.9, False, False, 1.0, 25.0, 25.0, False, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0)
            ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ) Then
                housing.initialisiere(Renvotro.Typ.Gestellsystem.EINLAGIG_TRAPEZ, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, True, 50.0, 1.0, 0.75, 0.9, False, False, 1.0, 25.0, 25.0, False, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0)
            ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS) Then
                housing.initialisiere(Renvotro.Typ.Gestellsystem.EINLAGIG_TRAPEZ_CHRONOS, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, True, 50.0, 1.0, 0.75, 0.9, False, False, 1.0, 25.0, 25.0, False, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0)
            ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_SUED) Then
                'Aufständerung Süd
                durchFM_EinfluesseBerechnen = chbx_durchFM_EinflüsseBerechnen.Checked
                ' Each mounted-system value is read from its text box as a Double, replacing the
                ' default declared at the top of the method.
                abstandLuftdurchlass_mm = tbAbstandLuftdurchlass_mm.getValueAsDouble(0)
                abstandReihe_m = tbAbstandReihe_m.getValueAsDouble(0)
                module_hoehe_m = tbModulhoehe_m.getValueAsDouble(0)
                beiwert = tbBeiwert.getValueAsDouble(0)
                ballast_kg_pro_modul = tbBallast_kg_pro_modul.getValueAsDouble(0)
                ballastRand_kg_pro_modul = tbBallastRand_kg_pro_modul.getValueAsDouble(0)
                ballastKeinKies = chbx_BallastKeinKies.Checked
                randabstandNord_m = tbRandabstandNord_m.getValueAsDouble(0)
                randabstandSued_m = tbRandabstandSued_m.getValueAsDouble(0)
                ' The four stutzen lengths are fixed at 1 in both mounted branches, whatever the
                ' GUI shows.
                stutzenAufstaenderungOst_m = 1
                stutzenAufstaenderungWest_m = 1
                stutzenAufstaenderungNord_m = 1
                stutzenAufstaenderungSued_m = 1
                ' Even here the three arguments after beiwert remain the literals False, False and
                ' 1.0, so the GUI cannot change them.
                housing.initialisiere(Renvotro.Typ.Gestellsystem.AUFSTAENDERUNG_SUED, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, durchFM_EinfluesseBerechnen, abstandLuftdurchlass_mm, abstandReihe_m, module_hoehe_m, beiwert, False, False, 1.0, ballast_kg_pro_modul, ballastRand_kg_pro_modul, ballastKeinKies, randabstandNord_m, randabstandSued_m, stutzenAufstaenderungOst_m, stutzenAufstaenderungWest_m, stutzenAufstaenderungNord_m, stutzenAufstaenderungSued_m)
                ' Only the south branch writes the angle to my_Anstellwinkel after initialisiere.
                ' It may still be Integer.MinValue when the angle combo was disabled.
                housing.my_Anstellwinkel = anstellwinkel
            ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_OSTWEST) Then
                'Aufständerung Ost-West
                durchFM_EinfluesseBerechnen = chbx_durchFM_EinflüsseBerechnen.Checked
                abstandLuftdurchlass_mm = tbAbstandLuftdurchlass_mm.getValueAsDouble(0)
                abstandReihe_m = tbAbstandReihe_m.getValueAsDouble(0)
                module_hoehe_m = tbModulhoehe_m.getValueAsDouble(0)
                beiwert = tbBeiwert.getValueAsDouble(0)
                ballast_kg_pro_modul = tbBallast_kg_pro_modul.getValueAsDouble(0)
                ballastRand_kg_pro_modul = tbBallastRand_kg_pro_modul.getValueAsDouble(0)
                ballastKeinKies = chbx_BallastKeinKies.Checked
                randabstandNord_m = tbRandabstandNord_m.getValueAsDouble(0)
                randabstandSued_m = tbRandabstandSued_m.getValueAsDouble(0)
                stutzenAufstaenderungOst_m = 1
                stutzenAufstaenderungWest_m = 1
                stutzenAufstaenderungNord_m = 1
                stutzenAufstaenderungSued_m = 1
                ' The east-west branch reads the same fields as the south branch, but it does not
                ' assign my_Anstellwinkel afterwards.
                housing.initialisiere(Renvotro.Typ.Gestellsystem.AUFSTAENDERUNG_OSTWEST, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, durchFM_EinfluesseBerechnen, abstandLuftdurchlass_mm, abstandReihe_m, module_hoehe_m, beiwert, False, False, 1.0, ballast_kg_pro_modul, ballastRand_kg_pro_modul, ballastKeinKies, randabstandNord_m, randabstandSued_m, stutzenAufstaenderungOst_m, stutzenAufstaenderungWest_m, stutzenAufstaenderungNord_m, stutzenAufstaenderungSued_m)
            Else
                ' A selected type that matches none of the known constants is built as
                ' single-layer, the same as when nothing is selected.
                housing.initialisiere(Renvotro.Typ.Gestellsystem.EINLAGIG, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, gebaeudehoehe_m, dataDachzeichnung.Dachneigung, haken, schraubenartikel, kGestell, schienentyp, profiltyp, anstellwinkel, pV1LageDaecherN, klemmenartikel, True, 50.0, 1.0, 0.75, 0.9, False, False, 1.0, 25.0, 25.0, False, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0)
            End If

            ' The caller gets the configured object through its base type BaseGestellsystem.
            Return housing
        End Function

        ''' <summary>
        ''' Shadows hides the inherited control Parent, so through this type Parent means the owning
        ''' FrmGestellsystem stored in m_Parent and not the container control.
        ''' </summary>
        Public Shadows Property Parent As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
            Get
                Return m_Parent
            End Get
            Set(ByVal value As FrmGestellsystem)
                m_Parent = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the control itself, which lets the host place it through the interface without
        ''' knowing the concrete class.
        ''' </summary>
        Public ReadOnly Property MainControl As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Only 10, 15 and 20 rebuild the list. Any other value leaves the items and the selection
        ''' unchanged.
        ''' </summary>
        Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
            If p_Winkel = 10 OrElse p_Winkel = 15 OrElse p_Winkel = 20 Then
                comboAustaenderungsWinkel_Grad.Items.Clear()
                comboAustaenderungsWinkel_Grad.Items.Add(10)
                comboAustaenderungsWinkel_Grad.Items.Add(15)
                ' The 20° entry exists only for east-west mounting. For example, passing 20 while
                ' another type is selected leaves the list as 10 and 15, so 20 is not among the
                ' items.
                If CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp).Equals(GestellsystemManager.RENVOTRO_OSTWEST) Then
                    comboAustaenderungsWinkel_Grad.Items.Add(20)
                End If
                ' The integers were added boxed, so the selection is found by value equality with
                ' p_Winkel.
                comboAustaenderungsWinkel_Grad.SelectedItem = p_Winkel
            End If
        End Sub

    End Class
End Namespace
