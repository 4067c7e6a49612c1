Namespace GUI.PVGenerator
    Partial Class UserFilterPVModule
        Inherits Galnelio.UserControl


        ''' <summary>
        ''' The filter-to-control block only runs when p_FilterPVModule is not Nothing, and controls
        ''' it skips keep their earlier values. p_arrPVModul needs at least one element, because its
        ''' first element is shown further down.
        ''' </summary>
        Private Sub schreibeWerteAufGui(ByVal p_FilterPVModule As Galnelio.PVGenerator.FilterPVModule _
                                        , ByVal p_arrPVModul As Galnelio.Artikel.PVModul() _
                                        , ByVal p_arrPVModulOriginal As Galnelio.Artikel.PVModul() _
                                        , ByVal p_ListePVModulFilter As Galnelio.PVGenerator.FilterPVModulListe _
                                        , ByVal p_useFilterPVModule As Boolean _
                                        , ByVal p_filterName As String)

            Dim index As Integer
            Dim indexDatenbank As Integer

            If p_FilterPVModule IsNot Nothing Then
                With p_FilterPVModule

                    'Spannung
                    If .SpannungsBereich_checked Then
                        ' The range fields are only written when the range is enabled, so a
                        ' disabled range keeps the text already in the controls, and the default
                        ' block below may then replace it.
                        Me.chkSpannungsbereich.Checked = True
                        Me.numSpannungsbereichVon.Text = CStr(.SpannungsBereich_Von_V)
                        Me.numSpannungsbereichBis.Text = CStr(.SpannungsBereich_Bis_V)
                    Else
                        Me.chkSpannungsbereich.Checked = False
                    End If

                    'Leistung
                    If .LeistungsBereich_checked Then
                        Me.chkLeistungsbereich.Checked = True
                        Me.numLeistungsbereichVon.Text = CStr(.LeistungsBereich_Von_Wp)
                        Me.numLeistungsbereichBis.Text = CStr(.LeistungsBereich_Bis_Wp)
                    Else
                        Me.chkLeistungsbereich.Checked = False
                    End If

                    'Strom
                    If .StromBereich_checked Then
                        Me.chkStrom.Checked = True
                        Me.numStromVon.Text = CStr(.StromBereich_Von_A)
                        Me.numStromBis.Text = CStr(.StromBereich_Bis_A)
                    Else
                        Me.chkStrom.Checked = False
                    End If

                    'Abmessung: Länge
                    If .LaengeBereich_checked Then
                        Me.chkLänge.Checked = True
                        ' Lengths are kept in millimetres but shown in metres, so a stored 1650 mm
                        ' appears as 1.65.
                        Me.nUDLängeVon.Value = .LaengeBereich_Von_mm / 1000
                        Me.nUDLängeBis.Value = .LaengeBereich_Bis_mm / 1000
                    Else
                        Me.chkLänge.Checked = False
                    End If

                    'Abmessung: Breite
                    If .BreiteBereich_checked Then
                        Me.chkBreite.Checked = True
                        Me.nUDBreiteVon.Value = .BreiteBereich_Von_mm / 1000
                        Me.nUDBreiteBis.Value = .BreiteBereich_Bis_mm / 1000
                    Else
                        Me.chkBreite.Checked = False
                    End If

                    'Modulrahmen
                    index = 0
                    If .Rahmen_checked Then
                        Me.chkModulrahmen.Checked = True
                        For Each aktRahmen As Galnelio.Typ.PVModulrahmen In Me.cboModulrahmen.Items
                            If aktRahmen = .Rahmen Then
                                Me.cboModulrahmen.SelectedIndex = index
                                Exit For
                            End If
                            index += 1
                        Next
                    Else
                        Me.chkModulrahmen.Checked = False
                    End If

                    index = 0
                    ' Unlike the other sections, the current-decision checkbox is copied directly,
                    ' and its combo selection is applied whether or not the box is checked.
                    Me.chkEntscheidung.Checked = .Aktuell
                    For Each aktEntscheidung As Galnelio.Typ.Entscheidung In Me.cboEntscheidung.Items
                        If aktEntscheidung = .Aktuell_Entscheidung Then
                            Me.cboEntscheidung.SelectedIndex = index
                            Exit For
                        End If
                        index += 1
                    Next

                    'Zellen
                    index = 0
                    If .Technologie_checked Then
                        Me.chkZellen.Checked = True
                        For Each aktZellen As Galnelio.Typ.Zellen In Me.cboZellen.Items
                            If aktZellen = .Technologie Then
                                Me.cboZellen.SelectedIndex = index
                                Exit For
                            End If
                            index += 1
                        Next
                    Else
                        Me.chkZellen.Checked = False
                    End If

                End With
            End If

            ' The limits come from p_arrPVModulOriginal, not the filtered p_arrPVModul, so
            ' defaults and bounds cover the whole unfiltered set.
            Me.setztMinimaleUndMaximaleWerte(p_arrPVModulOriginal)

            '-------------------------------------------------------------------------------
            'leere Felder mit den Standardwerten füllen
            '-------------------------------------------------------------------------------
            If String.IsNullOrEmpty(Me.numSpannungsbereichVon.Text) OrElse CDbl(Me.numSpannungsbereichVon.Text) <= 0 Then
                ' OrElse short-circuits, so CDbl is never called on empty text. Empty text or a
                ' value of 0 or less takes the minimum; for example "" becomes
                ' m_minSpannungsbereich. Text that isn't a number makes CDbl throw.
                Me.numSpannungsbereichVon.Text = CStr(m_minSpannungsbereich)
            End If
            If String.IsNullOrEmpty(Me.numSpannungsbereichBis.Text) OrElse CDbl(Me.numSpannungsbereichBis.Text) <= 0 Then
                Me.numSpannungsbereichBis.Text = CStr(m_maxSpannungsbereich)
            End If
            If String.IsNullOrEmpty(Me.numStromVon.Text) OrElse CDbl(Me.numStromVon.Text) <= 0 Then
                Me.numStromVon.Text = CStr(m_minStrom)
            End If
            If String.IsNullOrEmpty(Me.numStromBis.Text) OrElse CDbl(Me.numStromBis.Text) <= 0 Then
                Me.numStromBis.Text = CStr(m_maxStrom)
            End If
            ' CStr of a numeric Value is never empty, so only the "0 or less" test can trigger
            ' here. A length of 0 becomes m_minAbmessung / 1000, which is the lower limit
            ' converted to metres.
            If String.IsNullOrEmpty(CStr(Me.nUDLängeVon.Value)) OrElse Me.nUDLängeVon.Value <= 0 Then
                Me.nUDLängeVon.Value = m_minAbmessung / 1000
            End If
            If String.IsNullOrEmpty(CStr(Me.nUDLängeBis.Value)) OrElse Me.nUDLängeBis.Value <= 0 Then
                Me.nUDLängeBis.Value = m_maxAbmessung / 1000
            End If
            If String.IsNullOrEmpty(CStr(Me.nUDBreiteVon.Value)) OrElse Me.nUDBreiteVon.Value <= 0 Then
                Me.nUDBreiteVon.Value = m_minAbmessung / 1000
            End If
            If String.IsNullOrEmpty(CStr(Me.nUDBreiteBis.Value)) OrElse Me.nUDBreiteBis.Value <= 0 Then
                Me.nUDBreiteBis.Value = m_maxAbmessung / 1000
            End If
            If String.IsNullOrEmpty(Me.numLeistungsbereichVon.Text) OrElse CDbl(Me.numLeistungsbereichVon.Text) <= 0 Then
                Me.numLeistungsbereichVon.Text = CStr(m_minLeistungsbereich)
            End If
            If String.IsNullOrEmpty(Me.numLeistungsbereichBis.Text) OrElse CDbl(Me.numLeistungsbereichBis.Text) <= 0 Then
                Me.numLeistungsbereichBis.Text = CStr(m_maxLeistungsbereich)
            End If

            ' The range inputs are enabled no matter what state each range checkbox is in.
            Me.numLeistungsbereichBis.Enabled = True
            Me.numLeistungsbereichVon.Enabled = True
            Me.numStromBis.Enabled = True
            Me.numStromVon.Enabled = True
            Me.nUDLängeBis.Enabled = True
            Me.nUDLängeBis.Enabled = True
            Me.numSpannungsbereichBis.Enabled = True
            Me.numSpannungsbereichBis.Enabled = True

            '-------------------------------------------------------------------------------
            'Minima und Maxima der Eingabefelder
            '-------------------------------------------------------------------------------
            Me.numLeistungsbereichBis.Maximum = m_maxLeistungsbereich
            ' The From and To input of each pair get the same bounds, which are the limits
            ' computed from the original array. The dimension bounds are divided by 1000 so they
            ' match the metre values shown.
            Me.numLeistungsbereichBis.Minimum = m_minLeistungsbereich
            Me.numLeistungsbereichVon.Maximum = m_maxLeistungsbereich
            Me.numLeistungsbereichVon.Minimum = m_minLeistungsbereich
            Me.numStromBis.Maximum = m_maxStrom
            Me.numStromBis.Minimum = m_minStrom
            Me.numStromVon.Maximum = m_maxStrom
            Me.numStromVon.Minimum = m_minStrom
            Me.nUDLängeBis.Maximum = m_maxAbmessung / 1000
            Me.nUDLängeBis.Minimum = m_minAbmessung / 1000
            Me.nUDLängeVon.Maximum = m_maxAbmessung / 1000
            Me.nUDLängeVon.Minimum = m_minAbmessung / 1000
            Me.nUDBreiteBis.Maximum = m_maxAbmessung / 1000
            Me.nUDBreiteBis.Minimum = m_minAbmessung / 1000
            Me.nUDBreiteVon.Maximum = m_maxAbmessung / 1000
            Me.nUDBreiteVon.Minimum = m_minAbmessung / 1000
            Me.numSpannungsbereichBis.Maximum = m_maxSpannungsbereich
            Me.numSpannungsbereichBis.Minimum = m_minSpannungsbereich
            Me.numSpannungsbereichVon.Maximum = m_maxSpannungsbereich
            Me.numSpannungsbereichVon.Minimum = m_minSpannungsbereich

            ' Only the first module of the filtered array is displayed, and ElementAt(0) throws if
            ' the array is empty.
            Me.zeigeModul(p_arrPVModul.ElementAt(0))

            'Datenbank
            indexDatenbank = 0
            ' This loop uses its own counter and has no Exit For, so if several items match, the
            ' last one found sets SelectedIndex.
            For Each aktDatenbank As Galnelio.Typ.Datenbank In Me.cboDatenbank.Items
                If aktDatenbank = p_FilterPVModule.NurEigenePVModule Then
                    Me.cboDatenbank.SelectedIndex = indexDatenbank
                End If
                indexDatenbank += 1
            Next

            ' The saved database flag is only applied when its checkbox is visible. When the
            ' checkbox is hidden it is forced to unchecked, so a hidden option never stays active.
            If Me.chkDatenbank.Visible Then
                Me.chkDatenbank.Checked = p_FilterPVModule.UseDatenbank
            Else
                Me.chkDatenbank.Checked = False
            End If

            ' The list object itself is stored, so later changes through m_GespeicherteFilter act
            ' on the caller's list.
            Me.m_GespeicherteFilter = p_ListePVModulFilter

            ' The filter combo is rebuilt when a filter name is given or the filter is not in use.
            ' It is left alone only when the name is empty and the filter is active.
            If Not String.IsNullOrEmpty(p_filterName) OrElse Not p_useFilterPVModule Then
                Me.initComboBoxFilter(p_filterName, p_useFilterPVModule)
            End If

        End Sub

    End Class

End Namespace
