' Loads a rack object into this panel's combo boxes and into the parent form's sun angle control.
' The system type, roof hook, rail type and module clamps each follow the same two steps: an init
' method fills the list, then the rack's value is searched for, with the first entry as the
' fallback. Filling must come before searching, because selecting an index in an unfilled list
' finds nothing. The parent form supplies the roof type and the PV module. The final system
' selection sets AufstaenderungAktiv and Mindestabstand.
Imports Galnelio.Typ
Imports PVscout.Gestellsystem

Partial Public Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>Ob die gewählte Gestellsystemart aufgeständert ist (Ost-West oder Süd), wie GestellsystemAufGUISchreiben es setzt.</summary>
    Public Property AufstaenderungAktiv As Boolean
    ''' <summary>Mindestabstand der aufgeständerten Gestellsystemart, wie GestellsystemAufGUISchreiben ihn setzt.</summary>
    Public Property Mindestabstand As Integer

#Region "Übergabe an GUI"
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        ' The current drawing's roof covering, not the passed-in covering, decides which system
        ' types and hooks are listed.
        Dim dd As PVscout.Dachzeichnung.DatenDachzeichnung = CType(getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        Dim gestellsystem As PVscout.BaseGestellsystem.IXRATEC = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.IXRATEC)

        ' A missing or non-IXRATEC rack is replaced by a fresh default one that carries the given
        ' sun angle. All later lookups then fall back to the first list entries.
        If gestellsystem Is Nothing Then
            gestellsystem = New PVscout.BaseGestellsystem.IXRATEC()
            gestellsystem.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        Dim flachdach As Boolean = False
        Dim aufgestaendert As Boolean
        Dim i1, i2, i3 As Integer
        With Me
            ' On a flat roof the reduction group and the hook combo are disabled. The hook list is
            ' still filled, and a hook is still selected.
            If CType(.ParentForm, FrmGestellsystem).Dachart = Dachart.FLACHDACH Then flachdach = True
            .ugbReduzierung.Enabled = Not flachdach
            .comboDachhaken.Enabled = Not flachdach

            aufgestaendert = False
            ' This fills ComboBoxSystem for the roof type and covering. It has to run before the
            ' type selection below.
            .initGestellsystemTyp(CType(.ParentForm, FrmGestellsystem).Dachart, dd.Dacheindeckung)

            ' The flags are tested in this order, and the first true one wins. For example, a rack
            ' that is both single-layer and aufgeständert shows Relay.
            If gestellsystem.istEinlagig Then
                .ComboBoxSystem.SelectedItem = GestellsystemManager.IXRATEC_RELAY_EINLAGIG
            ElseIf gestellsystem.IstReduce Then
                .ComboBoxSystem.SelectedItem = GestellsystemManager.IXRATEC_REDUCE_EINLAGIG_TRAPEZ
            ElseIf gestellsystem.IstReduceStick Then
                .ComboBoxSystem.SelectedItem = GestellsystemManager.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ
            ElseIf gestellsystem.istAufstaenderung Then
                .ComboBoxSystem.SelectedItem = GestellsystemManager.IXRATEC_REJECTBA_AUFSTAENDERUNG
                aufgestaendert = True
            ElseIf gestellsystem.istAufstaenderungOstWest Then
                .ComboBoxSystem.SelectedItem = GestellsystemManager.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST
                aufgestaendert = True
            Else
                .ComboBoxSystem.SelectedIndex = 0
            End If
            ' A type this roof does not offer (the frame's first system, built before the list was
            ' filled, is Relay) leaves the first type chosen, as SelectedItem does under .NET; Mono
            ' clears the selection instead.
            If .ComboBoxSystem.SelectedIndex = -1 AndAlso .ComboBoxSystem.Items.Count > 0 Then .ComboBoxSystem.SelectedIndex = 0

            ' This only hides the group early. The block below sets its visibility again from the
            ' type that is finally selected.
            If gestellsystem.istAufstaenderung Then
                .ugbAufstaenderung.Visible = False
            End If

            .initDachhaken(dd.Dacheindeckung)

            ' Only entries of type Haken are compared with the rack's hook, and the first equal
            ' one is selected.
            If gestellsystem.Dachhaken IsNot Nothing Then
                If .comboDachhaken.Items.Count > 0 Then
                    For i1 = 0 To .comboDachhaken.Items.Count - 1
                        If TypeOf .comboDachhaken.Items(i1) Is IXRATEC.Artikel.Haken Then
                            If gestellsystem.Dachhaken = CType(.comboDachhaken.Items(i1), IXRATEC.Artikel.Haken) Then
                                .comboDachhaken.SelectedIndex = i1
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If

            ' If no hook matched, the first entry is selected. An empty list stays at -1.
            If .comboDachhaken.SelectedIndex = -1 Then
                If .comboDachhaken.Items.Count > 0 Then
                    .comboDachhaken.SelectedIndex = 0
                End If
            End If

            .initSchienen()

            If gestellsystem.Modultraeger IsNot Nothing Then
                If .cboSchienentyp.Items.Count > 0 Then
                    For i2 = 0 To .cboSchienentyp.Items.Count - 1
                        ' Each rail entry is cast to Schienentyp and compared by value with the
                        ' rack's module carrier.
                        If CType(.cboSchienentyp.Items(i2), IXRATEC.Typ.Schienentyp) = gestellsystem.Modultraeger Then
                            .cboSchienentyp.SelectedIndex = i2
                            Exit For
                        End If
                    Next
                End If
            End If

            If .cboSchienentyp.SelectedIndex = -1 Then
                If .cboSchienentyp.Items.Count > 0 Then
                    .cboSchienentyp.SelectedIndex = 0
                End If
            End If

            ' The clamp list depends on the module chosen on the parent form, so it is filled
            ' after the rails.
            .initKlemmen(CType(.ParentForm, FrmGestellsystem).PVModul)

            If gestellsystem.Modulklemmen IsNot Nothing Then
                If .comboModulKlemmen.Items.Count > 0 Then
                    For i3 = 0 To .comboModulKlemmen.Items.Count - 1
                        If CType(.comboModulKlemmen.Items(i3), IXRATEC.Typ.Klemmsystem) = gestellsystem.Modulklemmen Then
                            .comboModulKlemmen.SelectedIndex = i3
                            Exit For
                        End If
                    Next
                End If
            End If

            ' If the rack's clamp is not offered for this module, the first clamp entry is used
            ' instead.
            If .comboModulKlemmen.SelectedIndex = -1 Then
                If .comboModulKlemmen.Items.Count > 0 Then
                    .comboModulKlemmen.SelectedIndex = 0
                End If
            End If

            ' This decision follows the combo's final selection, not the rack's flags, so a
            ' fallback to the first type also counts. East-west shows the group and sets the
            ' distance to 10. South hides the group and sets 15. Any other type turns the flag off
            ' and leaves Mindestabstand unchanged.
            If CType(.ComboBoxSystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST Then
                .AufstaenderungAktiv = True
                .ugbAufstaenderung.Visible = True
                .Mindestabstand = 10
            ElseIf CType(.ComboBoxSystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_REJECTBA_AUFSTAENDERUNG Then
                .AufstaenderungAktiv = True
                .ugbAufstaenderung.Visible = False
                .Mindestabstand = 15
            Else
                .AufstaenderungAktiv = False
            End If

            ' An angle outside 1 to 90 counts as unset. It then falls back to the current
            ' drawing's rack angle, taken over only when above 1, and otherwise to
            ' the project's standard sun angle (getSonnenEinfallsWinkel_grad).
            If gestellsystem.SonnenEinfallwinkel_grad < 1 Or gestellsystem.SonnenEinfallwinkel_grad > 90 Then
                Try
                    If getAktuellesDach() IsNot Nothing AndAlso getAktuellesDach().Gestellsystem IsNot Nothing Then
                        ' For example, a rack angle of 0 with a drawing tilt of 20 writes 20 and
                        ' returns. A tilt of exactly 1 falls through to the project default.
                        If getAktuellesDach().Gestellsystem.NeigungWinkel_Grad > 1 Then
                            CType(.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = getAktuellesDach().Gestellsystem.NeigungWinkel_Grad
                            Exit Sub
                        End If
                    End If
                    CType(.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = ModPVscout.getSonnenEinfallsWinkel_grad()
                Catch ex As Exception
                    ' Writing a value outside the control's Minimum to Maximum range throws. The
                    ' project default is then clamped into that range; with a maximum of 90, a
                    ' default of 95 becomes 90.
                    CType(.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = Math.Min(Math.Max(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), CType(.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Minimum), CType(.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Maximum)
                End Try
            Else
                ' A valid angle from 1 to 90 is written unchanged. For example, 30 stays 30.
                CType(.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = gestellsystem.SonnenEinfallwinkel_grad
            End If
        End With
    End Sub
#End Region
End Class
