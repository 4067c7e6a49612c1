' Fills this control's widgets from a rack system object, using the Velterex type cast from the
' given system or a default one. The system kind chooses a branch: METASOLE sets the Metasole rail
' controls, VARIOSOLE sets the rail-system controls, hint label, material, angle, clamp and
' rail-length fields, and any other kind only checks the rail radio button. Fields shared by all
' kinds follow: clamp colour, fastening, occupancy, sun angle, rail direction and side kit. The
' parent form must be a FrmGestellsystem, and DatenDachzeichnung.Aktuell supplies the drawing
' fallbacks. The last step, SchienenKlemmenTypAufGUISchreiben, runs after every other control is
' set.
Option Strict Off

Imports galnelio.Typ
Imports PVscout.Dachzeichnung
Imports PVscout.BaseGestellsystem

Namespace Galnelio
Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents lblKlemmenfarbe As Galnelio.Controls.LabelLanguage

    ''' <summary>
    ''' These key fields hold the display texts written into cbxGestellsystemTyp and
    ''' lblSchienenlaenge below; the method copies them unchanged, so an unset field writes Nothing.
    ''' </summary>
    Private c_KEY_GESTELLSYSTEMTYP_KEIN_KREUZVERBUND As String
    Private c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND As String
    Private c_KEY_SCHIENENLAENGE_3000 As String
    Private c_KEY_SCHIENENLAENGE_3200 As String
    Private c_KEY_SCHIENENLAENGE_4200 As String

    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, _
                                            ByVal p_SonnenEinfallwinkel_grad As Integer, _
                                            ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) _
                          Implements IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Dim GestellsystemAsVelterex As PVscout.BaseGestellsystem.Velterex
        Dim DzForm As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim mySchienenLaenge_Text As String
        Dim i, myWinkelSchrittzaehler As Integer
        Dim myBelegungsEintrag As Object
        Dim istFlachdach As Boolean

        ' If the given system is not a Velterex one, a fresh default Velterex system is shown
        ' instead. Only the incoming sun angle is carried over to it.
        GestellsystemAsVelterex = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Velterex)

        If GestellsystemAsVelterex Is Nothing Then
            GestellsystemAsVelterex = New PVscout.BaseGestellsystem.Velterex()
            GestellsystemAsVelterex.Sonneneinfallwinkel_Grad = p_SonnenEinfallwinkel_grad
        End If

        istFlachdach = False
        ' Casting ParentForm to FrmGestellsystem throws an InvalidCastException if the control
        ' sits on any other form type; the sun-angle steps below depend on the same cast.
        If CType(ParentForm, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            istFlachdach = True
        End If

        Select Case GestellsystemAsVelterex.Gestellsystemart
            Case Ixdalio.Typ.GestellsystemArt.METASOLE
                rdoMetasole.Checked = True
                cbxSchienentypMetasole.Text = GestellsystemAsVelterex.Schienentyp
                ' The stored pair count is 1-based and the list index 0-based, so 3 pairs selects
                ' index 2; a count of 0 or less falls back to index 0.
                cbxSchienenpaare.SelectedIndex = CInt(IIf(GestellsystemAsVelterex.AnzahlSchienenpaare > 0, GestellsystemAsVelterex.AnzahlSchienenpaare - 1, 0))
                cbxSchienenKlemmenTyp.Text = GestellsystemAsVelterex.SchienenKlemmenTyp
                ' Setting Text to a value that matches no item leaves SelectedIndex at -1, so the
                ' first item is selected instead, but only when the list has items.
                If cbxSchienenKlemmenTyp.SelectedIndex = -1 Then
                    If cbxSchienenKlemmenTyp.Items.Count > 0 Then
                        cbxSchienenKlemmenTyp.SelectedIndex = 0
                    End If
                End If

            Case Ixdalio.Typ.GestellsystemArt.VARIOSOLE
                rdoSchienensystem.Checked = True
                DzForm = DatenDachzeichnung.Aktuell

                ' A drawing that exists but has no project name gets the first hint, shown at a
                ' width of 432; in every other case the label is hidden and set to the second hint
                ' at a width of 252.
                If DachzeichnungVorhanden(DzForm) AndAlso DzForm.Projektname = "" Then
                    lblKlemmenfarbe.Text = "Klemmenfarbe-Hinweis 1"
                    lblKlemmenfarbe.Visible = True
                    lblKlemmenfarbe.Size = New System.Drawing.Size(432, lblKlemmenfarbe.Size.Height)
                Else
                    lblKlemmenfarbe.Visible = False
                    lblKlemmenfarbe.Text = "Klemmenfarbe-Hinweis 2"
                    lblKlemmenfarbe.Size = New System.Drawing.Size(252, lblKlemmenfarbe.Size.Height)
                End If

                If GestellsystemAsVelterex.KreuzverbundMoeglich Then
                    cbxGestellsystemTyp.Text = c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND
                Else
                    cbxGestellsystemTyp.Text = c_KEY_GESTELLSYSTEMTYP_KEIN_KREUZVERBUND
                End If

                mySchienenLaenge_Text = String.Empty

                'MaterialDachkonstruktion
                If GestellsystemAsVelterex.MaterialDachkonstruktion IsNot Nothing Then
                    ' The general values HOLZ and STAHL are replaced by the specific subtypes
                    ' HOLZ_HOLZBALKEN and STAHL_VIERKANTROHR. The change is written back into the
                    ' system object, so a passed-in Velterex object is changed as well.
                    If GestellsystemAsVelterex.MaterialDachkonstruktion = Global.Velterex.Typ.MaterialDachkonstruktion.HOLZ Then
                        GestellsystemAsVelterex.MaterialDachkonstruktion = Global.Velterex.Typ.MaterialDachkonstruktion.HOLZ_HOLZBALKEN
                    End If
                    If GestellsystemAsVelterex.MaterialDachkonstruktion = Global.Velterex.Typ.MaterialDachkonstruktion.STAHL Then
                        GestellsystemAsVelterex.MaterialDachkonstruktion = Global.Velterex.Typ.MaterialDachkonstruktion.STAHL_VIERKANTROHR
                    End If

                    ' This is a linear search for the list entry equal to the stored material; if
                    ' none matches, the combo box keeps its previous selection.
                    For i = 0 To cbxMaterialDachtraeger.Items.Count - 1
                        If GestellsystemAsVelterex.MaterialDachkonstruktion = CType(cbxMaterialDachtraeger.Items(i), Global.Velterex.Typ.MaterialDachkonstruktion) Then
                            cbxMaterialDachtraeger.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If

                ' The angle type is matched the same way as the material: the first equal entry is
                ' selected, and with no match or a Nothing value the selection stays as it was.
                If GestellsystemAsVelterex.WinkelTyp IsNot Nothing Then
                    For myWinkelSchrittzaehler = 0 To cbxWinkeltyp.Items.Count - 1
                        If GestellsystemAsVelterex.WinkelTyp = CType(cbxWinkeltyp.Items(myWinkelSchrittzaehler), Global.Velterex.Typ.WinkelTyp) Then
                            cbxWinkeltyp.SelectedIndex = myWinkelSchrittzaehler
                            Exit For
                        End If
                    Next
                End If

                cbxSchienenKlemmenTyp.Text = GestellsystemAsVelterex.SchienenKlemmenTyp
                If cbxSchienenKlemmenTyp.SelectedIndex = -1 Then
                    If cbxSchienenKlemmenTyp.Items.Count > 0 Then
                        cbxSchienenKlemmenTyp.SelectedIndex = 0
                    End If
                End If

                cbxSchienentypSchiene.Enabled = True
                cbxSchienentypSchiene.Text = GestellsystemAsVelterex.Schienentyp

                ' The rail length comes from the clamp type and the extension flag. An extended
                ' rail always gives 3200. Without the extension, VS_PLUS gives 4200 and every
                ' other clamp type gives 3000.
                If GestellsystemAsVelterex.SchienenKlemmenTyp = Global.Velterex.Typ.SchienenKlemmenTyp.VS_PLUS Then
                    If GestellsystemAsVelterex.SchieneVerlaengert Then
                        mySchienenLaenge_Text = c_KEY_SCHIENENLAENGE_3200
                    Else
                        mySchienenLaenge_Text = c_KEY_SCHIENENLAENGE_4200
                    End If
                Else
                    If GestellsystemAsVelterex.SchieneVerlaengert Then
                        mySchienenLaenge_Text = c_KEY_SCHIENENLAENGE_3200
                    Else
                        mySchienenLaenge_Text = c_KEY_SCHIENENLAENGE_3000
                    End If
                End If

                lblSchienenlaenge.Text = mySchienenLaenge_Text

                ' The clamp height uses the same fallback to the first list entry when the stored
                ' text matches no item.
                cbxKlemmenhoehe.Text = GestellsystemAsVelterex.Klemmenhoehe
                If cbxKlemmenhoehe.SelectedIndex = -1 Then
                    If cbxKlemmenhoehe.Items.Count > 0 Then
                        cbxKlemmenhoehe.SelectedIndex = 0
                    End If
                End If

                ' CStr formats these numbers with the current culture, so decimal separators
                ' follow the user's locale.
                txtBreiteneinfluss.Text = CStr(GestellsystemAsVelterex.Breite)
                txtModulabstand_Lang_Quer.Text = CStr(GestellsystemAsVelterex.Modulabstand)
                txtAnzahlSeitenkit.Text = CStr(GestellsystemAsVelterex.AnzahlSeitenkit)

            ' Other kinds only select the rail radio button; the combo boxes keep whatever they
            ' showed before.
            Case Else
                rdoSchienensystem.Checked = True
        End Select

        ' A Nothing clamp colour leaves the combo box text unchanged rather than clearing it.
        If GestellsystemAsVelterex.Klemmenfarbe IsNot Nothing Then
            cbxKlemmenfarbe.Text = GestellsystemAsVelterex.Klemmenfarbe
        End If

        cbxDachbefestigung.Text = CStr(IIf(GestellsystemAsVelterex.BefestigungUeberziegeln, "Auswahl 1", "Auswahl 2"))

        cbxKraftnebenschluss.Checked = GestellsystemAsVelterex.ZweiFelderEinsteckmontage
        ' The checkbox shows the inverse of the flag: it is checked when corners are calculated
        ' one by one, not continuously.
        cbxDachEckeBerechnung_Einzeln.Checked = Not GestellsystemAsVelterex.EckenBerechnungDurchgehend

        ' Belegungsart is 1-based and the text tables are 0-based, so a value of 2 reads entry 1.
        ' The table is chosen by the free-choice flag first, then by whether a drawing exists, and
        ' otherwise the standard table is used.
        If GestellsystemAsVelterex.BelegungsartBeliebig Then
            cbxBelegungsart.Text = BelegungsartText(GestellsystemAsVelterex.Belegungsart - 1)
        ElseIf DachzeichnungVorhanden(DatenDachzeichnung.Aktuell) Then
            cbxBelegungsart.Text = BelegungsartTextDachzeichnung(GestellsystemAsVelterex.Belegungsart - 1)
        Else
            cbxBelegungsart.Text = BelegungsartTextStandard(GestellsystemAsVelterex.Belegungsart - 1)
        End If

        ' When a list item converts to the stored occupancy type, its text overrides the table
        ' text set above.
        For Each myBelegungsEintrag In cbxBelegungsart.Items
            If BelegungsartAusObjekt(CType(myBelegungsEintrag, Galnelio.Typ.Belegung)) = GestellsystemAsVelterex.Belegungsart Then
                cbxBelegungsart.Text = CStr(myBelegungsEintrag)
                Exit For
            End If
        Next

        ' Only angles from 1 to 90 are taken as they are. For example, an angle of 0 uses the
        ' current drawing's angle if that is above 1, so a drawing angle of exactly 1 still falls
        ' back to the Velterex standard.
        If GestellsystemAsVelterex.Sonneneinfallwinkel_Grad < 1 Or GestellsystemAsVelterex.Sonneneinfallwinkel_Grad > 90 Then
            Try
                If DatenDachzeichnung.Aktuell IsNot Nothing AndAlso DatenDachzeichnung.Aktuell.Gestellsystem IsNot Nothing AndAlso DatenDachzeichnung.Aktuell.Gestellsystem.Sonneneinfallwinkel_Grad > 1 Then
                    CType(ParentForm, FrmGestellsystem).nudSonneneinfallwinkel.Value = CDec(DatenDachzeichnung.Aktuell.Gestellsystem.Sonneneinfallwinkel_Grad)
                Else
                    CType(ParentForm, FrmGestellsystem).nudSonneneinfallwinkel.Value = CDec(PVscout.BaseGestellsystem.Velterex.StandardSonneneinfallwinkel_Grad)
                End If
            Catch ex As Exception
                ' Any exception in the fallback, such as a value outside the numeric control's
                ' Minimum and Maximum, resets the angle to 0.
                CType(ParentForm, FrmGestellsystem).nudSonneneinfallwinkel.Value = CDec("0")
            End Try
        Else
            CType(ParentForm, FrmGestellsystem).nudSonneneinfallwinkel.Value = CDec(GestellsystemAsVelterex.Sonneneinfallwinkel_Grad)
        End If

        cbxSchienenRichtungParallel.Checked = GestellsystemAsVelterex.SchienenRichtungParallel

        ' The side-kit flag goes to the Metasole checkbox or the rail checkbox, depending on the
        ' system kind; the other checkbox is not changed.
        If GestellsystemAsVelterex.Gestellsystemart = Ixdalio.Typ.GestellsystemArt.METASOLE Then
            cbxSeitenkitMetasole.Checked = GestellsystemAsVelterex.MitSeitenkit
        Else
            cbxSeitenkitSchiene.Checked = GestellsystemAsVelterex.MitSeitenkit
        End If

        ' This call comes last, after the clamp type, rail and occupancy controls have been
        ' filled.
        SchienenKlemmenTypAufGUISchreiben(GestellsystemAsVelterex)
    End Sub

End Class

End Namespace
