' Builds the editing controls for one row of a manual inverter-wiring list and recalculates a
' circuit after the user changes it. The two combo factories fill inverter manufacturer and type
' lists and preselect the current inverter from m_AngepassteKombination. The numeric factories
' build count fields with limits and step sizes. Each control is named by its Steuerelement kind
' plus the row index, so it can be found again in ListViewVerschaltung.
' setKombinationNachAenderung recalculates a changed circuit and replaces m_AngepassteKombination
' with a clone only on success, and the combo factories later read that state.
Namespace GUI.Auslegung
    Partial Public Class UserManuelleNachverschaltung
        Inherits Galnelio.UserControl


#Region "Members"

#End Region 'Members


#Region "Private Methods"


        ''' <summary>
        ''' Recalculates the circuit at indexVerschaltung of tmp_Kombination from tmp_Verschaltung,
        ''' including its accessories, and shows or hides msg_KeineVerschaltung depending on whether
        ''' a circuit came back.
        ''' </summary>
        Private Sub setKombinationNachAenderung(ByVal indexVerschaltung As Integer, ByVal tmp_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal tmp_Verschaltung As Galnelio.Auslegung.Verschaltung)


            ' Single-entry map from the inverter's type to its design variant, passed as the
            ' function table in the recalculation below.
            Dim tmp_Verschaltung_Funktionen As New Dictionary(Of String, Galnelio.Auslegung.Enum.AuslegungsVariante)

            tmp_Verschaltung_Funktionen.Add(tmp_Verschaltung.Wechselrichter.Typ, CType(tmp_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).AuslegungsVariante)

            Dim listWR As New List(Of PVscout.Artikel.Wechselrichter)

            listWR.Add(CType(tmp_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter))


            ' Takes the shared search parameters for several roofs and narrows their variant list
            ' to the variants of this one inverter.
            Dim para_get_Verschaltungen As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen = ModPVscout.UebergabeParamKombinationMehrereDaecher(False)


            CType(para_get_Verschaltungen.Uebergabe_getVerschaltungen, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen).m_AuselgungsVariante = ModPVscout.getAuslegungsVarianteList(listWR)


            If CType(para_get_Verschaltungen.Uebergabe_getVerschaltungen, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen).m_AuselgungsVariante IsNot Nothing Then

                ' DC optimizers are only set up when the inverter brings the Speicher variant;
                ' otherwise the parameters stay as received.
                If CType(para_get_Verschaltungen.Uebergabe_getVerschaltungen, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen).m_AuselgungsVariante.ContainsValue(Galnelio.Auslegung.Enum.AuslegungsVariante.Speicher) Then


                    CType(para_get_Verschaltungen.Uebergabe_getVerschaltungen, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen).m_getDCOptimierer = New Galnelio.Auslegung.Module.Suche.DCOptimierer(AddressOf ModPVscout.DCOptimierer)


                    If ModPVscout.g_projekt.Elektrik IsNot Nothing AndAlso ModPVscout.g_projekt.Elektrik.DCOptimiererTyp IsNot Nothing Then

                        CType(para_get_Verschaltungen.Uebergabe_getVerschaltungen, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen).m_listeVonDCOptmierer = ModPVscout.getElektrikIDCOptimierer(CType(ModPVscout.g_projekt.Elektrik.DCOptimiererTyp, Galnelio.Typ.SolarEdgeDCOptimizertyp))

                        ' With an optimizer type chosen in the project, the loop limit and the
                        ' result limit per function are raised tenfold, e.g. a limit of 50 becomes
                        ' 500.
                        para_get_Verschaltungen.m_MaxAnazahlSchleifendurchlaeufe *= 10

                        para_get_Verschaltungen.m_MaxAnzahlErgebnisseProFunktion *= 10

                    Else

                        ' Without a project optimizer type, type P is used so the optimizer list
                        ' is never left empty for a Speicher inverter.
                        CType(para_get_Verschaltungen.Uebergabe_getVerschaltungen, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen).m_listeVonDCOptmierer = ModPVscout.getElektrikIDCOptimierer(Galnelio.Typ.SolarEdgeDCOptimizertyp.P)

                    End If

                End If

            End If


            ' The result is written straight into the slot of tmp_Kombination. The AuslegungCancel
            ' is a fresh local object that nothing else holds, so this run cannot be cancelled
            ' from outside.
            tmp_Kombination.getVerschaltungen(False)(indexVerschaltung) = Galnelio.Auslegung.Module.VerschaltungNeuBerechnen.getVerschaltungenMitZubehoer(tmp_Verschaltung, ModPVscout.getElektrikIModulverteiler(), ModPVscout.getElektrikIVerbindung(), ModPVscout.getElektrikIFreischalter(), Nothing, 0, False, 0, 0, False, Nothing, tmp_Verschaltung_Funktionen, CType(para_get_Verschaltungen.Uebergabe_getVerschaltungen, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getVerschaltungen), New Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.AuslegungCancel())


            ' On failure the slot in tmp_Kombination holds Nothing, while m_AngepassteKombination
            ' keeps the last successful state.
            If tmp_Kombination.getVerschaltungen(False)(indexVerschaltung) Is Nothing Then


                Call showErrorMsg(msg_KeineVerschaltung)


            Else


                ' Stores a clone rather than the working object, so later edits to tmp_Kombination
                ' do not reach the accepted combination directly.
                m_AngepassteKombination = CType(tmp_Kombination.Clone, Galnelio.Auslegung.Kombination.Data)

                Call hideErrorMsg(msg_KeineVerschaltung)


            End If


        End Sub


        ''' <summary>
        ''' Sets the module count field of row p_index to zero if that field is a NumericUpDown.
        ''' </summary>
        Private Sub setValueInModulanzahl(ByVal p_index As Integer)


            ' This name pattern matches the one given in getModuleAnStrangNum, so the lookup finds
            ' the module-per-string field of this row.
            Dim numStringAnModulabzweig As Galnelio.Controls.ListView.EmbeddedControl = Me.ListViewVerschaltung.GetEmbeddedControl(Steuerelement.Anzahl_An_String.ToString & "_" & p_index.ToString)

            If numStringAnModulabzweig.Control IsNot Nothing Then


                Dim numStringProWechselrichter As Galnelio.Controls.ListView.EmbeddedControl = Me.ListViewVerschaltung.GetEmbeddedControl(Steuerelement.Anzahl_An_String.ToString & "_" & p_index.ToString)

                If TypeOf numStringProWechselrichter.Control Is NumericUpDown Then


                    Dim mod_PU As Galnelio.Controls.ListView.EmbeddedControl = Me.ListViewVerschaltung.GetEmbeddedControl(Steuerelement.Anzahl_An_String.ToString & "_" & p_index.ToString)

                    ' Changing the value raises ValueChanged, so a handler attached to this
                    ' control runs as part of the reset.
                    CType(mod_PU.Control, NumericUpDown).Value = 0


                End If

            End If

        End Sub


        ''' <summary>
        ''' Creates the manufacturer combo for row p_Index. It preselects the current inverter's
        ''' manufacturer, or the first entry if that manufacturer is not listed.
        ''' </summary>
        Private Function GetWechselrichterHerstellerCombo(ByVal p_Index As Integer, ByVal pOriginalVerschaltung As Boolean) As ComboBox
            ' Hidden first so the storage message reflects only the row built now; it is shown
            ' again below if needed.
            Call Me.hideErrorMsg(msg_SpeicherWechselrichter)
            Dim tmp_ComboBoxWR_Hersteller As Galnelio.Controls.ComboBox = New Galnelio.Controls.ComboBox
            ' Uses the same name as the type combo of the same row.
            tmp_ComboBoxWR_Hersteller.Name = Steuerelement.Wechselrichter.ToString & "_" & p_Index.ToString
            tmp_ComboBoxWR_Hersteller.DropDownStyle = ComboBoxStyle.DropDownList
            tmp_ComboBoxWR_Hersteller.Width = 250
            tmp_ComboBoxWR_Hersteller.Sorted = True
            tmp_ComboBoxWR_Hersteller.Items.AddRange(GetWechselrichterHersteller(pOriginalVerschaltung).ToArray)
            If tmp_ComboBoxWR_Hersteller.Items.Contains(m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter.Hersteller) Then
                tmp_ComboBoxWR_Hersteller.SelectedItem = m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter.Hersteller
            ElseIf tmp_ComboBoxWR_Hersteller.Items.Count > 0 Then
                tmp_ComboBoxWR_Hersteller.SelectedIndex = 0
            End If
            Me.btnUebernehmen.Enabled = True
            ' A storage inverter, or one listing combinable PV storage units, always shows the
            ' message. Without storage in the project it also locks the combo and the accept
            ' button.
            If m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter.IstSpeicherWechselrichter OrElse (CType(m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter, Galnelio.Interface.Elektrik.IWechselrichter).KombinierbarePvSpeicher IsNot Nothing AndAlso CType(m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter, Galnelio.Interface.Elektrik.IWechselrichter).KombinierbarePvSpeicher.Count > 0) Then
                If Not ModPVscout.istSpeicherImProjekt() Then
                    tmp_ComboBoxWR_Hersteller.Enabled = False
                    Me.btnUebernehmen.Enabled = False
                End If
                Call Me.showErrorMsg(msg_SpeicherWechselrichter)
            End If
            ' Attached after preselection, so building the combo does not trigger
            ' comboWrHerstellerSelectedIndexChanged.
            AddHandler tmp_ComboBoxWR_Hersteller.SelectedIndexChanged, AddressOf Me.comboWrHerstellerSelectedIndexChanged
            Return tmp_ComboBoxWR_Hersteller

        End Function


        ''' <summary>
        ''' Creates the inverter type combo for row p_Index, filled with the types of p_Hersteller.
        ''' </summary>
        Private Function GetWechselrichterTypCombo(ByVal p_Hersteller As String, ByVal p_Index As Integer, ByVal pOriginalVerschaltung As Boolean) As ComboBox
            Dim tmp_ComboBoxWR_Type As Galnelio.Controls.ComboBox
            Dim m_Wechselrichter As Galnelio.Artikel.Wechselrichter
            Dim ind As Integer
            tmp_ComboBoxWR_Type = New Galnelio.Controls.ComboBox
            tmp_ComboBoxWR_Type.Name = Steuerelement.Wechselrichter.ToString & "_" & p_Index.ToString
            tmp_ComboBoxWR_Type.DropDownStyle = ComboBoxStyle.DropDownList
            tmp_ComboBoxWR_Type.Width = 250
            tmp_ComboBoxWR_Type.Sorted = True
            tmp_ComboBoxWR_Type.Items.AddRange(GetWechselrichterTypen(p_Hersteller, pOriginalVerschaltung).ToArray)
            m_Wechselrichter = CType(IIf(m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter Is Nothing, Nothing, ModPVscout.getWechselrichter(m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter.Typ)), Galnelio.Artikel.Wechselrichter)
            ' Attached before preselection, so choosing the initial entry below already raises
            ' comboWrTypSelectedIndexChanged.
            AddHandler tmp_ComboBoxWR_Type.SelectedIndexChanged, AddressOf Me.comboWrTypSelectedIndexChanged
            If m_Wechselrichter IsNot Nothing AndAlso tmp_ComboBoxWR_Type.Items.Contains(m_Wechselrichter) Then
                tmp_ComboBoxWR_Type.SelectedItem = m_Wechselrichter
            ElseIf tmp_ComboBoxWR_Type.Items.Count > 0 Then
                ind = 0
                ' Matches by EigenschaftIDs when the exact object is not listed. The loop does not
                ' stop at a hit, so with matches at positions 1 and 3 the selection ends at 3.
                For Each wr As Galnelio.Artikel.Wechselrichter In tmp_ComboBoxWR_Type.Items
                    If m_Wechselrichter IsNot Nothing AndAlso wr.EigenschaftIDs = m_Wechselrichter.EigenschaftIDs Then
                        tmp_ComboBoxWR_Type.SelectedIndex = ind
                    End If
                    ind += 1
                Next
                ' No match leaves SelectedIndex at -1, so the first entry is taken.
                If tmp_ComboBoxWR_Type.SelectedIndex < 0 Then
                    tmp_ComboBoxWR_Type.SelectedIndex = 0
                End If
            End If
            ' Same storage condition as in the manufacturer combo, but only the combo is locked
            ' here; the button and the message are left alone.
            If m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter.IstSpeicherWechselrichter OrElse (CType(m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter, Galnelio.Interface.Elektrik.IWechselrichter).KombinierbarePvSpeicher IsNot Nothing AndAlso CType(m_AngepassteKombination.getVerschaltungen(False)(p_Index).Wechselrichter, Galnelio.Interface.Elektrik.IWechselrichter).KombinierbarePvSpeicher.Count > 0) Then
                If Not ModPVscout.istSpeicherImProjekt() Then
                    tmp_ComboBoxWR_Type.Enabled = False
                End If
            End If
            Return tmp_ComboBoxWR_Type
        End Function


        ''' <summary>
        ''' Creates the field for strings per MPP tracker of row p_Index, clamped to the allowed
        ''' string count unless p_wirGaKEingesetzt.
        ''' </summary>
        Private Function getStrangAnMppNum(ByVal p_Index As Integer, ByVal p_AnzahlStraengeAnMppTracker As Integer, ByVal p_Variant As Galnelio.Auslegung.Enum.AuslegungsVariante, ByVal p_maxAnzahlStraene As Integer, ByVal p_wirGaKEingesetzt As Boolean) As NumericUpDown
            Dim tmp_NumericUpDownAnzahl As Galnelio.Controls.NumericUpDown

            tmp_NumericUpDownAnzahl = New Galnelio.Controls.NumericUpDown
            tmp_NumericUpDownAnzahl.HorizontalAlignment = HorizontalAlignment.Right
            tmp_NumericUpDownAnzahl.Name = Steuerelement.Anzahl_An_Strang.ToString & "_" & p_Index.ToString
            tmp_NumericUpDownAnzahl.Maximum = 20000
            tmp_NumericUpDownAnzahl.Minimum = 0
            tmp_NumericUpDownAnzahl.Increment = 1

            ' Steps by two for the series variant, and for row 0 of the parallel variant, so the
            ' count moves in pairs.
            If p_Variant = Galnelio.Auslegung.Enum.AuslegungsVariante.PV_zu_Wechselrichter_in_Reihe OrElse (p_Index = 0 AndAlso p_Variant = Galnelio.Auslegung.Enum.AuslegungsVariante.PV_zu_Wechselrichter_parallel) Then

                tmp_NumericUpDownAnzahl.Increment = 2

            End If

            ' Maximum is set before Value in both branches, so the value is checked against the
            ' new limit. In this branch the count must lie between 0 and 999.
            If p_wirGaKEingesetzt Then


                tmp_NumericUpDownAnzahl.Maximum = 999
                tmp_NumericUpDownAnzahl.Value = p_AnzahlStraengeAnMppTracker

            Else

                tmp_NumericUpDownAnzahl.Maximum = p_maxAnzahlStraene
                ' The count is clamped to the maximum: with 5 strings and a maximum of 4, the
                ' field shows 4.
                tmp_NumericUpDownAnzahl.Value = Math.Min(p_AnzahlStraengeAnMppTracker, p_maxAnzahlStraene)

            End If

            AddHandler tmp_NumericUpDownAnzahl.ValueChanged, AddressOf Me.numStrangAnMppValueChanged
            Return tmp_NumericUpDownAnzahl

        End Function


        ''' <summary>
        ''' Creates the modules-per-string field of row p_Index. Its name is the one
        ''' setValueInModulanzahl looks up.
        ''' </summary>
        Private Function getModuleAnStrangNum(ByVal p_Index As Integer, ByVal p_AnzahlModuleAnStrang As Integer) As NumericUpDown
            Dim tmp_NumericUpDownAnzahlModulAnString As Galnelio.Controls.NumericUpDown

            tmp_NumericUpDownAnzahlModulAnString = New Galnelio.Controls.NumericUpDown
            tmp_NumericUpDownAnzahlModulAnString.HorizontalAlignment = HorizontalAlignment.Right
            tmp_NumericUpDownAnzahlModulAnString.Name = Steuerelement.Anzahl_An_String.ToString & "_" & p_Index.ToString
            ' The given count must lie between 0 and 150, because Value is set after these limits.
            tmp_NumericUpDownAnzahlModulAnString.Maximum = 150
            tmp_NumericUpDownAnzahlModulAnString.Minimum = 0
            tmp_NumericUpDownAnzahlModulAnString.Value = p_AnzahlModuleAnStrang
            ' numModuleAnStrangValueChanged (Teil 5) liest aus dem Tag die Zeile der Verschaltung, deren Tracker die Liste zeigt.
            tmp_NumericUpDownAnzahlModulAnString.Tag = CStr(m_AktuelleGewählterVerschaltungsIndex)
            AddHandler tmp_NumericUpDownAnzahlModulAnString.ValueChanged, AddressOf Me.numModuleAnStrangValueChanged
            Return tmp_NumericUpDownAnzahlModulAnString

        End Function


#End Region 'Private Methods


    End Class 'UserManuelleNachverschaltung
End Namespace
