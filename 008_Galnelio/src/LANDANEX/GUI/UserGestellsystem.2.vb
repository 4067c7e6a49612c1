' Transfers a stored mounting system onto this panel's controls and onto the sun-angle field of
' the parent form, which must be a FrmGestellsystem because ParentForm is cast to it. The type
' combo is filled first, and a type is then chosen from the system's layer, insert and elevation
' flags. The hook list is rebuilt for that type before the stored hook, rail and short-rail
' options are restored. Each restore that finds no match falls back to the first list entry. Flat
' roofs then hide every rail and hook control.
Imports PVscout
Imports PVscout.Dachzeichnung
Imports PVscout.Definitionen
Imports PVscout.Gestellsystem
Imports PVscout.Lang
Imports Galnelio
Imports Galnelio.Typ
Imports LANDANEX.Gestellsystem

Namespace LANDANEX.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Methoden"

    ''' <summary>
    ''' Fügt die GUI-Elemete für das ausgewählte Gestellsystem hinzu 
    ''' </summary>
    ''' <param name="p_Gestellsystem">Das Gestellsystem</param>
    ''' <param name="p_SonnenEinfallwinkelGrad"> der Sonneneinfallswinkel</param>
    ''' <remarks></remarks>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        ' DirectCast throws if the current roof is another type, and both later roof-covering
        ' lookups read from d.
        Dim d As PVscout.Dachzeichnung.DatenDachzeichnung = DirectCast(getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        ' TryCast through CObj yields Nothing for any other system type instead of throwing.
        Dim gS As PVscout.BaseGestellsystem.LANDANEX = TryCast(CObj(p_Gestellsystem), PVscout.BaseGestellsystem.LANDANEX)
        Dim vGS As LANDANEX.Gestellsystem.Basis = Nothing
        Dim istFlachdach As Boolean

        ' A system that is not LANDANEX is replaced by a default LANDANEX system whose angle is the sun
        ' angle, so the selections below fall back to their defaults.
        If gS Is Nothing Then
            gS = New PVscout.BaseGestellsystem.LANDANEX()
            gS.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        istFlachdach = False

        If DirectCast(ParentForm, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            istFlachdach = True
        End If

        ' Disabling here keeps hooks off on flat roofs, and the end of the method also hides them.
        lblHaken.Enabled = Not istFlachdach
        cmbHaken.Enabled = Not istFlachdach

        ' All optional controls start hidden, so only the branch taken below reveals the ones its
        ' type uses.
        pnlAufstaenderung.Visible = False
        cbGrundtraegerKurzeSchiene.Visible = False
        cbKurzeSchienenVerwenden.Visible = False

        ' The type list must be filled before assigning SelectedItem, because an item not in the
        ' list is not selected.
        initGestellsystemTyp(DirectCast(ParentForm, FrmGestellsystem).Dachart, d.GetDacheindeckung())

        ' Layer and insert checks apply only to pitched roofs, so a flat roof reaches the south or
        ' east-west tests. For example, a flat-roof system with SuedAufstaenderung set selects
        ' LANDANEX_SUED. A system matching no branch gets the first type.
        If gS.IstEinlagig AndAlso Not istFlachdach AndAlso Not gS.istEinlege Then
            cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG
            cbKurzeSchienenVerwenden.Visible = True

        ElseIf gS.IstZweilagig AndAlso Not istFlachdach AndAlso Not gS.istEinlege Then
            cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG
            cbGrundtraegerKurzeSchiene.Visible = True
            cbKurzeSchienenVerwenden.Visible = True

        ElseIf gS.IstEinlagig AndAlso Not istFlachdach AndAlso gS.istEinlege Then
            cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG
            cbKurzeSchienenVerwenden.Visible = True

        ElseIf gS.IstZweilagig AndAlso Not istFlachdach AndAlso gS.istEinlege Then
            cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_ZWEILAGIG
            cbGrundtraegerKurzeSchiene.Visible = True
            cbKurzeSchienenVerwenden.Visible = True

        ElseIf gS.SuedAufstaenderung Then
            cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_SUED
            pnlAufstaenderung.Visible = True
            AufstaenderungSetzen(gS.Aufstaenderung)

        ElseIf gS.Ostwestaufstaenderung Then
            cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_OSTWEST
            pnlAufstaenderung.Visible = True
            AufstaenderungSetzen(gS.Aufstaenderung)

        Else
            cmbGestellsystemtyp.SelectedIndex = 0
        End If

        ' Hook choices depend on the selected type, so this must follow the type selection.
        initDachhaken(d.GetDacheindeckung(), CType(cmbGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp))

        ' Linear search with Equals, where the first matching hook wins.
        If gS.Dachhaken IsNot Nothing AndAlso cmbHaken.Items.Count > 0 Then
            For y As Integer = 0 To cmbHaken.Items.Count - 1
                If gS.Dachhaken.Equals(DirectCast(cmbHaken.Items(y), LANDANEX.Artikel.Haken)) Then
                    cmbHaken.SelectedIndex = y
                    Exit For
                End If
            Next
        End If

        ' Without a stored hook or a match, the first hook is taken, and an empty list stays at
        ' -1.
        If cmbHaken.SelectedIndex = -1 AndAlso cmbHaken.Items.Count > 0 Then
            cmbHaken.SelectedIndex = 0
        End If

        Dim unreg As Galnelio.Typ.Dacheindeckung = CType(d.GetDacheindeckung(), Galnelio.Typ.Dacheindeckung)

        ' For trapezoidal sheet roofs, the doubled-rail checkbox and rail selection are left as
        ' they are.
        If unreg = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
        Else
            cbSchieneDoppelt.Checked = gS.SchieneDoppelt

            If gS.Schiene IsNot Nothing AndAlso cmbSchiene.Items.Count > 0 Then
                For i As Integer = 0 To cmbSchiene.Items.Count - 1
                    If DirectCast(cmbSchiene.Items(i), LANDANEX.Artikel.Artikel).Equals(gS.Schiene) Then
                        cmbSchiene.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If

        OptionenAktualisieren()

        ' Short-rail flags live on the system's base object, not on the LANDANEX system itself.
        If gS.GestellsystemBasis IsNot Nothing Then
            ' If the base is not a LANDANEX base, both short-rail checkboxes keep their current
            ' state.
            vGS = TryCast(gS.GestellsystemBasis, LANDANEX.Gestellsystem.Basis)

            If Not vGS Is Nothing Then
                '0 Grund-/Trägerschiene kurz/lang
                cbGrundtraegerKurzeSchiene.Checked = vGS.m_GrundTraegerKurzeSchieneVerwenden
                cbKurzeSchienenVerwenden.Checked = vGS.m_ModultragerTraegerKurzeSchieneVerwenden
            End If
        End If

        ' As with hooks, an unmatched or missing rail falls back to the first entry.
        If cmbSchiene.SelectedIndex = -1 AndAlso cmbSchiene.Items.Count > 0 Then
            cmbSchiene.SelectedIndex = 0
        End If

        ' Stored angles from 1 to 90 inclusive are used directly. Otherwise, for example with 0, a
        ' roof frame tilt of 30 gives 30, and a tilt of 1 or less falls back to the global sun
        ' angle.
        If gS.SonnenEinfallwinkel_grad < 1 Or gS.SonnenEinfallwinkel_grad > 90 Then
            Try
                If getAktuellesDach() IsNot Nothing AndAlso getAktuellesDach().Gestellsystem IsNot Nothing AndAlso getAktuellesDach().Gestellsystem.NeigungWinkel_Grad > 1 Then
                    DirectCast(ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = New Decimal(getAktuellesDach().Gestellsystem.NeigungWinkel_Grad)
                Else
                    DirectCast(ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = New Decimal(ModPVscout.getSonnenEinfallsWinkel_grad())
                End If
            Catch ex As Exception
                ' Any exception in the lookup, such as a value outside the numeric field's range,
                ' ends here. The global angle is then clamped between Minimum and Maximum, so 95
                ' against a maximum of 90 becomes 90.
                DirectCast(ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = Math.Min(Math.Max(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), DirectCast(ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Minimum), DirectCast(ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Maximum)
            End Try
        Else
            DirectCast(ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = New Decimal(gS.SonnenEinfallwinkel_grad)
        End If

        ' This runs last so it overrides any visibility the type branches set above.
        If istFlachdach Then
            cmbSchiene.Visible = False
            cbSchieneDoppelt.Visible = False
            cbGrundtraegerKurzeSchiene.Visible = False
            cbKurzeSchienenVerwenden.Visible = False
            lblHaken.Visible = False
            cmbHaken.Visible = False
        End If

    End Sub

#End Region

    ' Aus den Aufrufern: wählt den Aufständerungswinkel der Variante in der Auswahl, wenn er dort steht.
    Private Sub AufstaenderungSetzen(ByVal p_Winkel_Grad As Integer)
        ' Items are compared as text, so 30 matches an entry "30", and no match leaves the
        ' selection unchanged.
        For i As Integer = 0 To Me.AnstellwinkelComboBox.Items.Count - 1
            If CStr(Me.AnstellwinkelComboBox.Items(i)) = CStr(p_Winkel_Grad) Then
                Me.AnstellwinkelComboBox.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ' Aus den Aufrufern: kurze Schienen werden mit gewählter Schiene angeboten, und immer, wo die Seite keine Schienen zur Wahl führt.
    Private Sub OptionenAktualisieren()
        ' An empty rail list enables the checkbox, and a filled list needs a selected rail.
        Me.cbKurzeSchienenVerwenden.Enabled = Me.cmbSchiene.Items.Count = 0 OrElse Me.cmbSchiene.SelectedItem IsNot Nothing
    End Sub

    ' Aus den Aufrufern: die Dachzeichnung, für die der Bildschirm das System erstellt, ist das aktuelle Dach.
    Private Function erstelleDachzeichnungVonGUI() As Object
        ' Returns the current roof unchanged, typed as Object.
        Return getAktuellesDach()
    End Function

End Class
End Namespace
