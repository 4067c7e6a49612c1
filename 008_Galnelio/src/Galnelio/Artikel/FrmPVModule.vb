' Fills and reads back the edit fields of a PV module form. schreibeWerte copies a PVModul into
' text boxes, combo boxes and a check box, or clears all of them when it is given Nothing. The
' m_Freigabe field carries the module's country release from that copy to the display call that
' follows it. Temperature coefficients are stored as absolute per-kelvin values and shown either
' as such or relative to their base current or voltage, depending on the field's unit; the
' getTK..._VonGUI functions reverse that scaling when reading back. getCheckState and getTriState
' convert between the module's TriState clamping flag and the check box state.
Imports Galnelio.Typ
Imports Galnelio.Controls

Namespace Galnelio.Artikel
Partial Public Class FrmPVModule
    Inherits Global.FrmDatabase
    ''' <summary>
    ''' Set from the module in schreibeWerte and reset to Nothing when the form is cleared, so it
    ''' always matches the module currently shown.
    ''' </summary>
    Dim m_Freigabe As Laenderfreigabe.Laenderfreigabe

    Private Sub schreibeWerte(ByVal p_zuEditierendesPvModul As PVModul)

        Dim l_entscheidung As Entscheidung

        If p_zuEditierendesPvModul IsNot Nothing Then

            With p_zuEditierendesPvModul

                Me.tbHersteller.Text = CStr(p_zuEditierendesPvModul.Hersteller)
                Me.tbModulname.Text = CStr(p_zuEditierendesPvModul.Name)
                Me.tbModeltyp.Text = CStr(p_zuEditierendesPvModul.Typ)

                Me.tbKurzschlussstromMPP.Text = CStr(.Impp_A)
                Me.tbKurzschlussstrom.Text = CStr(.Isc_A)
                Me.tbWP.Text = CStr(.Pmpp)

                ' With the compared unit, the coefficient is shown relative to its base value
                ' times 100, e.g. TK_Impp_AproK 0.004 with Impp_A 8 gives 0.05; otherwise the raw
                ' per-kelvin value is shown. The other three coefficients follow the same rule.
                If Me.tbTKStromMPP.Unit = "UNIT_PLACEHOLDER" Then
                    Me.tbTKStromMPP.Text = CStr(.TK_Impp_AproK / .Impp_A * 100)
                Else
                    Me.tbTKStromMPP.Text = CStr(.TK_Impp_AproK)
                End If

                If Me.tbTKKurzschlussstrom.Unit = "UNIT_PLACEHOLDER" Then
                    Me.tbTKKurzschlussstrom.Text = CStr(.TK_Isc_AproK / .Isc_A * 100)
                Else
                    Me.tbTKKurzschlussstrom.Text = CStr(.TK_Isc_AproK)
                End If

                If Me.tbTKSpannungMPP.Unit = "UNIT_PLACEHOLDER" Then
                    Me.tbTKSpannungMPP.Text = CStr(.TK_Umpp_VproK / .Umpp_V * 100)
                Else
                    Me.tbTKSpannungMPP.Text = CStr(.TK_Umpp_VproK)
                End If

                If Me.tbTKSpannungLeerlauf.Unit = "UNIT_PLACEHOLDER" Then
                    Me.tbTKSpannungLeerlauf.Text = CStr(.TK_Uoc_VproK / .Uoc_V * 100)
                Else
                    Me.tbTKSpannungLeerlauf.Text = CStr(.TK_Uoc_VproK)
                End If

                ' Length, width and thickness are divided by 1000 before display, the same scaling
                ' the efficiency formula applies to length and width.
                Me.tbAbmessung_Laenge.Value = .Laenge / 1000
                Me.tbAbmessung_Breite.Value = .Breite / 1000
                Me.tbAbmessung_Hoehe.Value = .Dicke_mm / 1000
                Me.tbModulgewicht.Value = .Gewicht

                ' A stored efficiency of 0 means none was given, so it is derived from the MPP
                ' power over the module area: Impp 9 A and Umpp 33 V give 297 W; 1650 by 1000
                ' gives 1.65 * 1.0 * 1000 = 1650, and 297 / 1650 * 100 = 18.
                If .ETA_STC_absolut = 0 Then
                    Me.tbModuleffizienz.Text = CStr(.Impp_A * .Umpp_V / (.Laenge / 1000 * .Breite / 1000 * 1000) * 100)
                Else
                    Me.tbModuleffizienz.Text = CStr(.ETA_STC_absolut * 100)
                End If

                Me.tbSpannungMPP.Text = CStr(.Umpp_V)
                Me.tbSpannungLeerlauf.Text = CStr(.Uoc_V)
                Me.tbZellzahl.Text = CStr(.ZellenInReihe)

                ' This selection is overwritten further down by an index derived from the cell
                ' type.
                Me.cmbModultechnologie.SelectedItem = .Technologie

                ' Only these five values change cmbZellen; any other Technologie leaves its
                ' previous selection in place.
                Select Case .Technologie
                    Case Zellen.DUENNFILM
                        Me.cmbZellen.SelectedItem = Zellen.DUENNFILM
                    Case Zellen.TANDEM
                        Me.cmbZellen.SelectedItem = Zellen.TANDEM
                    Case Zellen.MONOKRISTALLIEN
                        Me.cmbZellen.SelectedItem = Zellen.MONOKRISTALLIEN
                    Case Zellen.POLYKRISTALLIEN
                        Me.cmbZellen.SelectedItem = Zellen.POLYKRISTALLIEN
                    Case Zellen.HYBRID
                        Me.cmbZellen.SelectedItem = Zellen.HYBRID
                End Select

                ' Thin film maps to index 1, tandem to index 2, and every other cell type to index
                ' 0.
                If CType(Me.cmbZellen.SelectedItem, Zellen) = Zellen.DUENNFILM Then
                    Me.cmbModultechnologie.SelectedIndex = 1
                ElseIf CType(Me.cmbZellen.SelectedItem, Zellen) = Zellen.TANDEM Then
                    Me.cmbModultechnologie.SelectedIndex = 2
                Else
                    Me.cmbModultechnologie.SelectedIndex = 0
                End If

                ' Any frame type other than RAHMENLOS is shown as RAHMEN.
                If .Rahmentyp = PVModulrahmen.RAHMENLOS Then
                    Me.cmbRahmen.SelectedItem = PVModulrahmen.RAHMENLOS
                Else
                    Me.cmbRahmen.SelectedItem = PVModulrahmen.RAHMEN
                End If

                Me.tbBemerkung.Text = .Bemerkung

                l_entscheidung = Entscheidung.JA
                If Not .Verfuegbar Then
                    l_entscheidung = Entscheidung.NEIN
                End If

                ' The loop does not stop at the first match, so the last matching item wins; if
                ' none matches, the current selection stays.
                If Me.cmbVerfuegbar.Items.Count > 0 Then
                    For l_Index As Integer = 0 To Me.cmbVerfuegbar.Items.Count - 1
                        If CType(Me.cmbVerfuegbar.Items(l_Index), Entscheidung) = l_entscheidung Then
                            Me.cmbVerfuegbar.SelectedIndex = l_Index
                        End If
                    Next l_Index
                End If

                Me.cbKurzeSeiteKlemmen.CheckState = Me.getCheckState(.KurzeSeiteKlemmen)

                ' Stored before zeigeLaenderfreigabe runs after the With block, so that call sees
                ' this module's release.
                Me.m_Freigabe = CType(.Laenderfreigabe, Laenderfreigabe.Laenderfreigabe)

            End With

            Me.zeigeLaenderfreigabe()

        Else

            'textboxen leeren
            Me.tbHersteller.Text = String.Empty
            ' Clearing resets every field, including tbLeistungMPP, so nothing from an earlier
            ' module remains visible.
            Me.tbModulname.Text = String.Empty
            Me.tbModeltyp.Text = String.Empty
            Me.tbKurzschlussstromMPP.Text = String.Empty
            Me.tbKurzschlussstrom.Text = String.Empty
            Me.tbWP.Text = String.Empty
            Me.tbTKStromMPP.Text = String.Empty
            Me.tbTKKurzschlussstrom.Text = String.Empty
            Me.tbTKSpannungMPP.Text = String.Empty
            Me.tbTKSpannungLeerlauf.Text = String.Empty

            Me.tbAbmessung_Laenge.Text = String.Empty
            Me.tbAbmessung_Breite.Text = String.Empty
            Me.tbAbmessung_Hoehe.Text = String.Empty
            Me.tbModulgewicht.Text = String.Empty

            Me.tbLeistungMPP.Text = String.Empty
            Me.tbModuleffizienz.Text = String.Empty
            Me.tbSpannungMPP.Text = String.Empty
            Me.tbSpannungLeerlauf.Text = String.Empty
            Me.tbZellzahl.Text = String.Empty
            Me.tbBemerkung.Text = String.Empty

            Me.cmbModultechnologie.SelectedIndex = 0
            Me.cmbZellen.SelectedIndex = 0
            Me.cmbRahmen.SelectedIndex = 0
            Me.cmbVerfuegbar.SelectedIndex = 0

            ' In the VB TriState enum, 2 is none of False (0), True (-1) or UseDefault (-2), so
            ' getCheckState reaches its final fallback and the box becomes Indeterminate.
            Me.cbKurzeSeiteKlemmen.CheckState = Me.getCheckState(CType(2, TriState))

            Me.m_Freigabe = Nothing
            Me.ucLaenderfreigabe.clear()
            Me.labStatus.Text = String.Empty

        End If

    End Sub

    ''' <summary>
    ''' umwandlung des TriStates in den CheckState
    ''' </summary>
    Private Function getCheckState(ByVal p_kurzeSeiteKlemmen As TriState) As CheckState

        ' TriState.UseDefault maps to Indeterminate so a three-way flag survives the round trip
        ' through the check box.
        Select Case p_kurzeSeiteKlemmen

            Case TriState.False
                Return CheckState.Unchecked

            Case TriState.True
                Return CheckState.Checked

            Case TriState.UseDefault
                Return CheckState.Indeterminate

        End Select

        ' Values outside the three members, such as the 2 passed when clearing, also give
        ' Indeterminate.
        Return CheckState.Indeterminate

    End Function


    ''' <summary>
    ''' Inverse of getCheckState; reading back a box set by that function returns the original
    ''' TriState.
    ''' </summary>
    Private Function getTriState(ByVal p_checkState As CheckState) As TriState
        Select Case p_checkState

            Case CheckState.Unchecked
                Return TriState.False

            Case CheckState.Checked
                Return TriState.True

            Case CheckState.Indeterminate
                Return TriState.UseDefault

        End Select
        Return TriState.UseDefault
    End Function

    ''' <summary>
    ''' Reverses the display scaling from schreibeWerte: 0.3 in the relative unit with an
    ''' open-circuit voltage of 40 gives 0.3 / 100 * 40 = 0.12 V/K. The result depends on
    ''' tbSpannungLeerlauf, so that field must hold the matching voltage.
    ''' </summary>
    Private Function getTKLeerlaufSpannungInVproK_VonGUI() As Decimal

        'testet ob die Prozentspannung korrekt gewählt wurde
        If Me.tbTKSpannungLeerlauf.Unit = "UNIT_PLACEHOLDER" Then

            Return DirectCast(Me.tbTKSpannungLeerlauf, TextBoxDescValueUnitLanguage).getValueAsDecimal(0) / 100 * DirectCast(Me.tbSpannungLeerlauf, TextBoxDescValueUnitLanguage).getValueAsDecimal(0)

        Else

            Return DirectCast(Me.tbTKSpannungLeerlauf, TextBoxDescValueUnitLanguage).getValueAsDecimal(0)

        End If

    End Function

    ''' <summary>
    ''' Same conversion for the MPP voltage coefficient, using tbSpannungMPP as its base.
    ''' </summary>
    Private Function getTKMPPSpannungInVproK_VonGUI() As Decimal

        'testet ob die Prozentspannung korrekt gewählt wurde
        If Me.tbTKSpannungMPP.Unit = "UNIT_PLACEHOLDER" Then

            Return DirectCast(Me.tbTKSpannungMPP, TextBoxDescValueUnitLanguage).getValueAsDecimal(0) / 100 * DirectCast(Me.tbSpannungMPP, TextBoxDescValueUnitLanguage).getValueAsDecimal(0)

        Else

            Return DirectCast(Me.tbTKSpannungMPP, TextBoxDescValueUnitLanguage).getValueAsDecimal(0)

        End If

    End Function

    ''' <summary>
    ''' Same conversion for the short-circuit current coefficient, using tbKurzschlussstrom as the
    ''' base current.
    ''' </summary>
    Private Function getTKKurzschlussStromInAproK_VonGUI() As Decimal

        'testet ob die Prozentspannung korrekt gewählt wurde
        If Me.tbTKKurzschlussstrom.Unit = "UNIT_PLACEHOLDER" Then

            Return DirectCast(Me.tbTKKurzschlussstrom, TextBoxDescValueUnitLanguage).getValueAsDecimal(0) / 100 * DirectCast(Me.tbKurzschlussstrom, TextBoxDescValueUnitLanguage).getValueAsDecimal(0)

        Else

            Return DirectCast(Me.tbTKKurzschlussstrom, TextBoxDescValueUnitLanguage).getValueAsDecimal(0)

        End If

    End Function

End Class
End Namespace
