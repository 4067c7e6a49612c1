' Fills the option lists of the Lanvotra mounting-system control (rails, clamps, screws) and works
' out a rail span from the roof data. initSchienen and initSchrauben read the current selections
' of comboBoxGestellsystem and comboBoxHaken, so those boxes must already hold a selection before
' either method runs. Both also read the roof covering from a newly built DatenDachzeichnung. Each
' fill clears its combo box first and then preselects the first entry when the list is not empty.
' getSpannweiteSchienenTyp joins the project's snow and wind values with the drawing's roof pitch
' and module width and passes them to the rail type's statics.
Namespace PVscout.Gestellsystem

    Partial Class UserGestellsystemLanvotra
        Inherits Galnelio.UserControl
        Implements Galnelio.IUserGestellsystemTyp

#Region "Initialisierung"
        ''' <summary>
        ''' All four combo boxes start enabled, and each branch disables what it does not use; a
        ''' system type matching none of the three branches leaves both rail lists empty and
        ''' everything enabled.
        ''' </summary>
        Private Sub initSchienen()
            Me.comboBoxSchiene.Items.Clear()
            Me.comboBoxSchiene2.Items.Clear()
            Me.comboBoxSchiene2.Enabled = True
            Me.comboBoxSchiene.Enabled = True
            Me.comboBoxVerbinder.Enabled = True
            Me.comboBoxSchienenkreuz.Enabled = True

            ' Single-layer systems use only the first rail list, so the second rail list and the
            ' rail cross are disabled.
            If CType(Me.comboBoxGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.LANVOTRA_EINLAGIG Then
                Me.comboBoxSchienenkreuz.Enabled = False
                Me.comboBoxSchiene2.Enabled = False

                ' Here the hook cast has no type check, so this branch expects comboBoxHaken to
                ' hold a Haken; for these hooks a translated text is added in place of rail types,
                ' so the selected item can then be a String rather than a Schienentyp.
                If CType(Me.comboBoxHaken.SelectedItem, Lanvotra.Artikel.Haken).Typbezeichnung = "HAKEN_X_TOP" Then
                    Me.comboBoxSchiene.Items.Add(m_lang.Translation("Keine Schiene. Dachhaken-Alternative: S-Verbinder."))
                ElseIf Lanvotra.Artikel.Haken.isXhookForPR40(CType(Me.comboBoxHaken.SelectedItem, Lanvotra.Artikel.Haken)) Then
                    Me.comboBoxSchiene.Items.Add(m_lang.Translation("Keine Schiene. X-Halterung unterstützt keine Schienen."))
                Else
                    ' Rail types are filtered by the roof covering of the current drawing.
                    For Each s As Lanvotra.Typ.Schienentyp In Lanvotra.Typ.Schienentyp.getSchienentypen((New PVscout.Dachzeichnung.DatenDachzeichnung()).Dacheindeckung, False)
                        Me.comboBoxSchiene.Items.Add(s)
                    Next
                End If

                ' Clearing Items resets SelectedIndex to -1; the Count check prevents setting
                ' index 0 on an empty list, which would throw.
                If (Me.comboBoxSchiene.Items.Count > 0) Then
                    If Me.comboBoxSchiene.SelectedIndex = -1 Then
                        Me.comboBoxSchiene.SelectedIndex = 0
                    End If
                End If

            ElseIf CType(Me.comboBoxGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.LANVOTRA_ZWEILAGIG Then
                ' Two-layer systems always show a text in the first rail list; the hook-dependent
                ' rail choice goes to comboBoxSchiene2 below.
                Me.comboBoxSchiene.Items.Add(m_lang.Translation("Keine Schiene. X-Halterung unterstützt keine Schienen."))

                If (Me.comboBoxSchiene.Items.Count > 0) Then
                    If Me.comboBoxSchiene.SelectedIndex = -1 Then
                        Me.comboBoxSchiene.SelectedIndex = 0
                    End If
                End If

                If CType(Me.comboBoxHaken.SelectedItem, Lanvotra.Artikel.Haken).Typbezeichnung = "HAKEN_X_TOP" Then
                    Me.comboBoxSchiene2.Items.Add(m_lang.Translation("Keine Schiene. Dachhaken-Alternative: S-Verbinder."))
                ElseIf Lanvotra.Artikel.Haken.isXhookForPR40(CType(Me.comboBoxHaken.SelectedItem, Lanvotra.Artikel.Haken)) Then
                    Me.comboBoxSchiene2.Items.Add(m_lang.Translation("Keine Schiene. X-Halterung unterstützt keine Schienen."))
                Else
                    For Each s As Lanvotra.Typ.Schienentyp In Lanvotra.Typ.Schienentyp.getSchienentypen((New PVscout.Dachzeichnung.DatenDachzeichnung()).Dacheindeckung, False)
                        Me.comboBoxSchiene2.Items.Add(s)
                    Next
                End If

                If (Me.comboBoxSchiene2.Items.Count > 0) Then
                    If Me.comboBoxSchiene2.SelectedIndex = -1 Then
                        Me.comboBoxSchiene2.SelectedIndex = 0
                    End If
                End If

            ElseIf CType(Me.comboBoxGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.LANVOTRA_PLAN Then
                ' The plan system offers no rail types at all, only one of two explanatory texts.
                Me.comboBoxSchiene2.Enabled = False
                Me.comboBoxSchienenkreuz.Enabled = False

                ' The TypeOf test makes this branch work with no hook selected or a non-Haken
                ' item, which then gets the prompt text.
                If TypeOf Me.comboBoxHaken.SelectedItem Is Lanvotra.Artikel.Haken AndAlso CType(Me.comboBoxHaken.SelectedItem, Lanvotra.Artikel.Haken).Typbezeichnung = "HAKEN_K2_ORIGINAL" Then
                    Me.comboBoxSchiene.Items.Add(m_lang.Translation("Keine Schiene. Dachhaken-Alternative: Originalhaken-Modul."))
                Else
                    Me.comboBoxSchiene.Items.Add(m_lang.Translation("Bitte Haken aus der Zeichnung auswählen."))
                End If

                If (Me.comboBoxSchiene.Items.Count > 0) Then
                    If Me.comboBoxSchiene.SelectedIndex = -1 Then
                        Me.comboBoxSchiene.SelectedIndex = 0
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Picks the clamp list by module frame: no module or an unknown frame gives the full list;
        ''' any frame that matches none of the three tests leaves the list empty.
        ''' </summary>
        Private Sub initKlemmen(p_PVModul As Galnelio.Artikel.PVModul)
            Me.comboBoxKlemme.Items.Clear()

            If p_PVModul Is Nothing OrElse Galnelio.Typ.PVModulrahmen.UNBEKANNT = p_PVModul.Modulrahmen OrElse p_PVModul.Modulrahmen = Nothing Then

                For Each ns As Lanvotra.Typ.Klemmsystem In Lanvotra.Typ.Klemmsystem.getKlemmsysteme()
                    Me.comboBoxKlemme.Items.Add(ns)
                Next

            ElseIf Galnelio.Typ.PVModulrahmen.RAHMEN = p_PVModul.Modulrahmen Then

                For Each ns As Lanvotra.Typ.Klemmsystem In Lanvotra.Typ.Klemmsystem.getKlemmsystemeRahmen()
                    Me.comboBoxKlemme.Items.Add(ns)
                Next

            ElseIf p_PVModul.Modulrahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS OrElse p_PVModul.Modulrahmen.Bezeichnung = "RAHMENLOS" Then

                ' Frameless is recognised either by the shared RAHMENLOS value or by its
                ' Bezeichnung text, so an equal but separate instance also matches.
                For Each ns As Lanvotra.Typ.Klemmsystem In Lanvotra.Typ.Klemmsystem.getKlemmsystemeRahmenlos()
                    Me.comboBoxKlemme.Items.Add(ns)
                Next

            End If
        End Sub


        ''' <summary>
        ''' On trapezoidal sheet roofs a PR40 X hook allows only the 6x36 self-tapping screw, while
        ''' other hooks list every non-null fastening element; all other roofs get database screws
        ''' that pass FreigabeSchrauben and are wood or concrete screws.
        ''' </summary>
        Private Sub initSchrauben()
            Me.comboBoxSchraubeTrapezblech.Items.Clear()

            ' This test casts the hook without a type check, so a hook must be selected.
            If (New PVscout.Dachzeichnung.DatenDachzeichnung()).Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH AndAlso Lanvotra.Artikel.Haken.isXhookForPR40(CType(Me.comboBoxHaken.SelectedItem, Lanvotra.Artikel.Haken)) Then

                Me.comboBoxSchraubeTrapezblech.Items.Add(Lanvotra.Typ.BefestigungselementBfmTrapez.SELBSTSCHNEIDENDESCHRAUBE_6x36)

            ElseIf (New PVscout.Dachzeichnung.DatenDachzeichnung()).Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH AndAlso Not Lanvotra.Artikel.Haken.isXhookForPR40(CType(Me.comboBoxHaken.SelectedItem, Lanvotra.Artikel.Haken)) Then

                For Each ns As Lanvotra.Typ.BefestigungselementBfmTrapez In Lanvotra.Typ.BefestigungselementBfmTrapez.getBefestigungselemente()
                    If ns IsNot Nothing Then
                        Me.comboBoxSchraubeTrapezblech.Items.Add(ns)
                    End If
                Next

            Else

                For Each item As Lanvotra.Artikel.Schraube In ModDatenbankLanvotra.getDatabaseSchraubenLanvotra()

                    If item IsNot Nothing AndAlso FreigabeSchrauben(item) Then
                        Select Case item.SchraubenTyp

                            Case Lanvotra.Artikel.Schraube.enumSchraubenTyp.HolzSchraube, Lanvotra.Artikel.Schraube.enumSchraubenTyp.Betonschraube
                                ' Any screw type other than wood or concrete is skipped, even when
                                ' FreigabeSchrauben allows it.
                                Me.comboBoxSchraubeTrapezblech.Items.Add(item)

                        End Select
                    End If

                Next

            End If

            ' Same preselection as in initSchienen, guarded against an empty list.
            If (Me.comboBoxSchraubeTrapezblech.Items.Count > 0) Then
                If Me.comboBoxSchraubeTrapezblech.SelectedIndex = -1 Then
                    Me.comboBoxSchraubeTrapezblech.SelectedIndex = 0
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the span in metres, or 0 when the rail type or its statics is missing; with no
        ''' declared return type the result is an Object.
        ''' </summary>
        Private Function getSpannweiteSchienenTyp(p_schienenTyp As Lanvotra.Typ.Schienentyp)
            Dim l_dd As PVscout.Dachzeichnung.DatenDachzeichnung
            Dim l_fHoehedahachhaken_m As Double
            Dim l_spannweiten_in_m As Decimal
            Dim l_torqueSchiene_in_Nm As Decimal

            l_dd = New PVscout.Dachzeichnung.DatenDachzeichnung

            If p_schienenTyp Is Nothing Then
                Return 0
            End If

            If p_schienenTyp.Statik Is Nothing Then
                Return 0
            End If

            Dim deltaSchneelast_kN_pro_m2 As Tuple(Of Decimal, Decimal)

            ' Item1 and Item2 of this tuple go to getSpannweite_cm as its last two arguments, in
            ' that order.
            deltaSchneelast_kN_pro_m2 = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, l_dd)
            l_torqueSchiene_in_Nm = deltaSchneelast_kN_pro_m2.Item2
            l_spannweiten_in_m = deltaSchneelast_kN_pro_m2.Item1

            Dim l_fDachneigung_grad As Double = l_dd.Dachneigung_grad
            ' The module width comes from the drawing's current PV module, so the drawing must
            ' have one set.
            Dim l_fModulbreite_m As Double = CDbl(l_dd.PVModul.Breite_m)
            l_fHoehedahachhaken_m = CType(l_dd.Dachhaken_Hoehe_m, Double)
            Dim l_fHoeheDachancer_m As Double = 0.0

            ' getSpannweite_cm returns centimetres and the division by 100D gives metres, e.g. 180
            ' cm becomes 1.8 m.
            Return p_schienenTyp.Statik.getSpannweite_cm(CDec(l_fDachneigung_grad), CDec(l_fModulbreite_m), l_torqueSchiene_in_Nm, l_spannweiten_in_m) / 100D
        End Function

#End Region

    End Class

End Namespace
