Imports Galnelio.Typ

Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Dim Gestellsystem As PVscout.BaseGestellsystem.Calnovia
        Dim GestellsystemBasis As PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia
        Dim istZweilagig As Boolean
        Dim Ueberstand As Double
        Dim GewaehlterParameterFixZ As PVscout.Gestellsystem.Calnovia.FixZParameter
        Dim Schienenlaenge As Decimal
        Dim IndexSchienenLaengenAuswahl As Integer
        Dim i, j As Integer
        Dim Halteschraube As Calnovia.Artikel.Schraube
        Dim IndexHalteschraube As Integer
        Dim VorgabeHalteschraube As Calnovia.Artikel.Schraube
        Dim GewaehlterHaken As Calnovia.Artikel.Haken

        ' The hint and the rail-length combo are hidden first, so visibility left from an earlier
        ' configuration does not carry over.
        Me.LabelHinweis.Visible = False
        Me.ComboBoxSchienenlaengen.Visible = False

        ' Nothing, or a system of another type, leads to a new system built from the parent form's
        ' module. Only a new system takes the passed sun angle; a given one keeps its own.
        Gestellsystem = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Calnovia)
        If Gestellsystem Is Nothing Then
            ' Neues Gestellsystem mit dem Modul des Formulars anlegen
            Gestellsystem = New PVscout.BaseGestellsystem.Calnovia(DirectCast(Me.ParentForm, FrmGestellsystem).PVModul)
            Gestellsystem.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        ' The type list is filled first, because assigning SelectedItem only takes effect for an
        ' item that is in the list.
        Me.GestellsystemtypenFuellen()

        ' This is decided from the selection the fill left, before the saved type is applied
        ' below.
        If CType(Me.ComboBoxGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
            Me.SingleFixAnsichtSetzen(True)
        Else
            Me.SingleFixAnsichtSetzen(False)
        End If

        ' Verschattungsliste einlesen
        Me.EinlesenVerschattungsListe(DirectCast(Me.ParentForm, FrmGestellsystem).Dachart, AktuellesProjekt.Verschattungsliste)

        '###########################################################
        '### Gestellsystemtyp auswählen ###
        '###########################################################
        If Gestellsystem.IstAluGrid Then
            ' The branches are checked in this order, so a system that matches several flags gets
            ' the first matching type.
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID
        ElseIf Gestellsystem.IGestellsystem IsNot Nothing AndAlso TypeOf Gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Calnovia.FixZ Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ

            GewaehlterParameterFixZ = CType(CType(Gestellsystem.IGestellsystem, PVscout.Gestellsystem.Calnovia.FixZ).FixZParameter, PVscout.Gestellsystem.Calnovia.FixZParameter)
            Ueberstand = GewaehlterParameterFixZ.Einrueckabstand
            Me.UeberstandEinstellung.LabelWert.Text = Ueberstand.ToString()
            ' The track bar counts tenths above 20, so an overhang of 25.5 gives (25.5 - 20) * 10
            ' = 55.
            Me.UeberstandEinstellung.TrackBarWert.Value = CInt((Ueberstand - 20) * 10)

            ' Unterscheidung FixZ 7° oder FixZ 10°-15°
            If GewaehlterParameterFixZ.GewaehltesSystem = PVscout.Gestellsystem.Calnovia.FixZParameter.System.FixZ7 Then
                Me.ComboBoxTraegerprofil.SelectedItem = Calnovia.Typ.TraegerProfilArt.FIXZ7_OBEN
            Else
                Me.ComboBoxTraegerprofil.SelectedItem = Calnovia.Typ.TraegerProfilArt.FIXZ15_OBEN
            End If
        ElseIf Gestellsystem.IstEinlagig Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
        ElseIf Gestellsystem.IstZweilagig Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG
        ElseIf Gestellsystem.IGestellsystem IsNot Nothing AndAlso TypeOf Gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Calnovia.SingleFix Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX
        Else
            Me.ComboBoxGestellsystemtyp.SelectedIndex = 0
        End If

        ' A type that is not in the list leaves the index at -1, so the first entry is used
        ' instead.
        If Me.ComboBoxGestellsystemtyp.SelectedIndex < 0 Then
            Me.ComboBoxGestellsystemtyp.SelectedIndex = 0
        End If

        '### Hakenvariante auswählen ###
        If Gestellsystem.KlickTop Then
            Me.ComboBoxHakenVariante.SelectedItem = Calnovia.Artikel.Haken.Variante.KlickTop
        Else
            Me.ComboBoxHakenVariante.SelectedItem = Gestellsystem.HakenVariante
        End If

        '### Haken auswählen ###
        If Gestellsystem.IstZweilagig Then
            Me.HakenAuswaehlen(Me.ComboBoxHakenOben, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
            Me.HakenAuswaehlen(Me.ComboBoxHakenUnten, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
        Else
            Me.HakenAuswaehlen(Me.ComboBoxHakenOben, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
            Me.HakenAuswaehlen(Me.ComboBoxHakenUnten, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
        End If

        '### Ladestruktur aufbauen ###
        GestellsystemBasis = TryCast(Gestellsystem.IGestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia)
        ' Anything other than a BasisGestellCalnovia base is built as a single-layer load
        ' structure.
        istZweilagig = False
        If GestellsystemBasis IsNot Nothing Then
            istZweilagig = GestellsystemBasis.IstZweilagig
        End If
        Call Me.AufbaueLadestruktur(istZweilagig, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken), Gestellsystem.Ueberdachung, Gestellsystem.Ueberstand)

        ' Upright modules are stored as the opposite of the landscape flag.
        Me.CheckBoxHochkant.Checked = Not Gestellsystem.IstQuer

        '### Schienenlängen Combo ###
        If Me.ComboBoxSchienenlaengen.Visible Then
            ' The combo was hidden at the start, so this block runs only when a call made since
            ' then has shown it again.
            Schienenlaenge = Gestellsystem.Schienenlaenge
            If Schienenlaenge = 0 Then
                ' A length of 0 means no length was saved, so the last entry is chosen. A length
                ' with no matching entry leaves the current selection.
                Me.ComboBoxSchienenlaengen.SelectedIndex = Me.ComboBoxSchienenlaengen.Items.Count - 1
            Else
                For IndexSchienenLaengenAuswahl = 0 To Me.ComboBoxSchienenlaengen.Items.Count - 1
                    If Schienenlaenge = CType(Me.ComboBoxSchienenlaengen.Items(IndexSchienenLaengenAuswahl), SchienenlaengenAuswahl).Schiene.Laenge Then
                        Me.ComboBoxSchienenlaengen.SelectedIndex = IndexSchienenLaengenAuswahl
                        Exit For
                    End If
                Next
            End If
        End If

        ' The clamp and screw lists are filled here, so the selections below search the current
        ' article lists.
        Me.ArtikellistenFuellen(DirectCast(Me.ParentForm, FrmGestellsystem).PVModul, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))

        '### Klemmsystem auswählen ###
        If Gestellsystem.Klemmsystem IsNot Nothing Then
            If Me.ComboBoxKlemmsystem.Items.Count > 0 Then
                For i = 0 To Me.ComboBoxKlemmsystem.Items.Count - 1
                    ' Without a match the current selection is kept, and the check after the loop
                    ' falls back to the first entry.
                    If CType(Me.ComboBoxKlemmsystem.Items(i), Calnovia.Typ.Klemmsystem) = Gestellsystem.Klemmsystem Then
                        Me.ComboBoxKlemmsystem.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        ElseIf Me.ComboBoxKlemmsystem.SelectedIndex = -1 Then
            If Me.ComboBoxKlemmsystem.Items.Count > 0 Then
                Me.ComboBoxKlemmsystem.SelectedIndex = 0
            End If
        End If

        If Me.ComboBoxKlemmsystem.SelectedIndex = -1 Then
            If Me.ComboBoxKlemmsystem.Items.Count > 0 Then
                Me.ComboBoxKlemmsystem.SelectedIndex = 0
            End If
        End If

        ' The layouts are filled before the saved layout is searched for, so the search runs
        ' against the current list.
        Me.initGestellbelegung()

        '### Gestellbelegung auswählen ###
        If Gestellsystem.GestellBelegung IsNot Nothing Then
            If Me.comboGestellbelegung.Items.Count > 0 Then
                For j = 0 To Me.comboGestellbelegung.Items.Count - 1
                    If CType(Me.comboGestellbelegung.Items(j), GestellBelegung) = Gestellsystem.GestellBelegung Then
                        Me.comboGestellbelegung.SelectedIndex = j
                        Exit For
                    End If
                Next
            End If
        ElseIf Me.comboGestellbelegung.SelectedIndex = -1 Then
            If Me.comboGestellbelegung.Items.Count > 0 Then
                Me.comboGestellbelegung.SelectedIndex = 0
            End If
        End If

        If Me.comboGestellbelegung.SelectedIndex = -1 Then
            If Me.comboGestellbelegung.Items.Count > 0 Then
                Me.comboGestellbelegung.SelectedIndex = 0
            End If
        End If

        '### Halteschraube auswählen ###
        If Gestellsystem.Halteschraube IsNot Nothing Then
            ' The checkbox shows whether a screw was saved. Without a saved screw a default is
            ' still preselected, but the box stays unchecked.
            Me.CheckBoxHalteschraube.Checked = True
            If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                For IndexHalteschraube = 0 To Me.ComboBoxHalteschraube.Items.Count - 1
                    If CType(Me.ComboBoxHalteschraube.Items(IndexHalteschraube), Calnovia.Artikel.Artikel) = Gestellsystem.Halteschraube Then
                        Me.ComboBoxHalteschraube.SelectedIndex = IndexHalteschraube
                        Exit For
                    End If
                Next
            End If
        Else
            If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
                If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                    Halteschraube = CType(ArtikelSuchen(""), Calnovia.Artikel.Schraube)
                    If Halteschraube IsNot Nothing Then
                        Me.ComboBoxHalteschraube.SelectedItem = Halteschraube
                    End If
                End If
            End If
            If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
                If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                    Me.ComboBoxHalteschraube.SelectedIndex = 0
                End If
            End If
            Me.CheckBoxHalteschraube.Checked = False
        End If

        If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
            If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                VorgabeHalteschraube = CType(ArtikelSuchen(""), Calnovia.Artikel.Schraube)
                If VorgabeHalteschraube IsNot Nothing Then
                    Me.ComboBoxHalteschraube.SelectedItem = VorgabeHalteschraube
                End If
            End If
        End If

        If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
            If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                Me.ComboBoxHalteschraube.SelectedIndex = 0
            End If
        End If

        '### Neigungswinkel setzen ###
        If Gestellsystem.SonnenEinfallwinkel_grad < 1 Or Gestellsystem.SonnenEinfallwinkel_grad > 90 Then
            Try
                ' A tilt outside 1 to 90 counts as unset. The project's tilt is used only if it is
                ' above 1, so a tilt of exactly 1 falls back to the preset.
                If AktuellesProjekt IsNot Nothing AndAlso AktuellesProjekt.Gestellsystem IsNot Nothing AndAlso AktuellesProjekt.Gestellsystem.NeigungWinkel_Grad > 1 Then
                    DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(AktuellesProjekt.Gestellsystem.NeigungWinkel_Grad)
                Else
                    DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(ModPVscout.getSonnenEinfallsWinkel_grad())
                End If
            Catch exp As Exception
                DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec("Konnte Gestellauslastung nicht berechnen")
            End Try
        Else
            ' NumericUpDown.Value throws ArgumentOutOfRangeException for a value outside its
            ' Minimum and Maximum.
            DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(Gestellsystem.SonnenEinfallwinkel_grad)
        End If

        ' SingleFix always disables the screw. For other types the checkbox changes only when an
        ' enabled hook combo holds a Haken; otherwise its state is left as it is.
        If CType(Me.ComboBoxGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
            Me.CheckBoxHalteschraube.Checked = False
            Me.CheckBoxHalteschraube.Enabled = False
        ElseIf Me.ComboBoxHaken.Enabled AndAlso Me.ComboBoxHaken.SelectedItem IsNot Nothing AndAlso TypeOf Me.ComboBoxHaken.SelectedItem Is Calnovia.Artikel.Haken Then
            GewaehlterHaken = CType(Me.ComboBoxHaken.SelectedItem, Calnovia.Artikel.Haken)
            If GewaehlterHaken.HalteschraubeMoeglich Then
                Me.CheckBoxHalteschraube.Enabled = True
            Else
                Me.CheckBoxHalteschraube.Checked = False
                Me.CheckBoxHalteschraube.Enabled = False
            End If
        End If

        '### Ueberstand zurücksetzen ###
        Me.CheckBoxUeberstand.Visible = False
        ' The overhang checkbox is hidden and cleared on every load, whatever the saved system
        ' holds.
        Me.CheckBoxUeberstand.Checked = False

        ' The module display follows the module selection, not the module of the loaded system.
        Me.ModulAnzeige.Modul = Me.ModulAuswahl.GewaehltesModul
    End Sub

End Class
