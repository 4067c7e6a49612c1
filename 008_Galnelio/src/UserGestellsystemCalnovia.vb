' Fills the Calnovia rack page of the rack-system dialog from a rack object. The owning dialog
' (Me.Gestellsystem, cast to FrmGestellsystem) supplies the roof type, the PV module and the roof
' pitch control. GestellsystemAufGUISchreiben first fills the lists through the helper routines in
' the region below. It then selects, in most lists, the entry matching the rack's stored value,
' falling back to the first entry when nothing is selected. Order matters: a list must be filled
' before it is matched, and the checkbox chk_Rastermass is written several times, with
' UpdateRechteckigesRapportmaß reading it once in the middle.
Partial Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Copies the settings of a rack into the controls. If the rack passed in is not a Calnovia
    ''' rack, a new one is built and shown instead. Errors are never rethrown: they are shown in a
    ''' message box, and the controls filled so far keep their values.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Try

            '' Comboboxevents ist schuld
            Me.cBox_GestellHersteller.Enabled = False
            Me.cBox_Gestelldopplung.Enabled = False


            ' The two combo boxes were disabled above, so leaving here without an owning dialog
            ' leaves them disabled.
            If Me.Gestellsystem Is Nothing Then Exit Sub


            ' The sun angle is set only on a newly built fallback rack. A passed Calnovia rack
            ' keeps its own angle.
            Dim CalnoviaGestell As PVscout.BaseGestellsystem.Calnovia = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Calnovia)
            ' TryCast yields Nothing both for a non-Calnovia rack and for a Nothing argument, so
            ' both cases get the fallback rack. It is built from the dialog's module, or from the
            ' standard module when the dialog has none.
            If CalnoviaGestell Is Nothing Then
                If Me.Gestellsystem IsNot Nothing AndAlso CType(Me.Gestellsystem, FrmGestellsystem).PVModul IsNot Nothing Then
                    CalnoviaGestell = New PVscout.BaseGestellsystem.Calnovia(DirectCast(Me.Gestellsystem, FrmGestellsystem).PVModul)
                Else
                    CalnoviaGestell = New PVscout.BaseGestellsystem.Calnovia(CType(Galnelio.Artikel.PVModul.StandardModul, Galnelio.Artikel.PVModul))
                End If

                CalnoviaGestell.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
            End If
            ' After this call the first system type is selected, not yet the rack's own type. The
            ' rack's type is chosen further down, so the SingleFix test a few lines below sees the
            ' first listed type.
            Me.GestellsystemtypenLaden()
            ' Die Listen der Seite, wie ihre Routinen sie füllen (die Modulklemmen füllt die Hakenauswahl, initKlemmen), die
            ' Trägerprofile wie die Auslastungsseite; gewählt das Profil und die Holzschraube des Systems (ohne Profil SOLO_05;
            ' das Profil nach seinem Wert, ein geöffnetes Projekt hat ein eigenes Objekt).
            Me.initDacheindeckung(p_VorGewaehlteDacheineckung IsNot Nothing)
            Me.initHakenVariante()
            Me.initHolzschrauben()
            Me.comboTraegerProfilArt.Items.AddRange(Calnovia.Typ.TraegerProfilArt.getTraegerProfilArten())
            ' FirstOrDefault returns Nothing when no list entry equals the wanted profile, and
            ' assigning Nothing clears the selection.
            Me.comboTraegerProfilArt.SelectedItem = Me.comboTraegerProfilArt.Items.Cast(Of Calnovia.Typ.TraegerProfilArt)().FirstOrDefault(Function(p) p = If(CalnoviaGestell.TraegerProfilArt, Calnovia.Typ.TraegerProfilArt.SOLO_05))
            Me.comboHolzschrauben.SelectedItem = CalnoviaGestell.Holzschraube
            ' The wood-screw checkbox is ticked exactly when the rack carries a wood screw.
            Me.cbHolzschrauben.Checked = CalnoviaGestell.Holzschraube IsNot Nothing

            If Me.cBox_Gestellsystem.SelectedItem IsNot Nothing AndAlso CType(Me.cBox_Gestellsystem.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) = True Then
                Rastermass_cBox_setSelectedIndex(True)
            Else
                Rastermass_cBox_setSelectedIndex(False)
            End If

            ''FM Flachdach
            Dim IstFlachdach As Boolean = False
            If CType(Me.Gestellsystem, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                IstFlachdach = True
            End If

            klb_GestellSystem.Visible = Not IstFlachdach
            chk_Rastermass.Visible = Not IstFlachdach
            ' This value is provisional: the default-connection step and the SingleFix/hook step
            ' further down overwrite chk_Rastermass again.
            chk_Rastermass.Checked = Not IstFlachdach
            cBox_G2FSchraubschelle.Visible = Not IstFlachdach
            klb_G2FSchraubschelle.Visible = Not IstFlachdach
            klb_Dachhaken.Visible = Not IstFlachdach
            cBox_Hakenvariante.Visible = Not IstFlachdach
            cBox_GestellDachhaken.Visible = Not IstFlachdach
            labBefestigungsmittel.Visible = Not IstFlachdach

            klb_Montagezeit.Visible = IstFlachdach
            Montagezeit.Visible = IstFlachdach
            cBox_Gestell_SchienenlaengenAuswahl.Visible = IstFlachdach
            klb_Montagezeit.Enabled = IstFlachdach
            Montagezeit.Enabled = IstFlachdach
            klb_Schienenlaenge.Enabled = IstFlachdach
            cBox_Gestell_SchienenlaengenAuswahl.Enabled = IstFlachdach

            'Modulparameter
            Me.ModulAufGUISchreiben(CType(Me.Gestellsystem, FrmGestellsystem).PVModul, True)

            ' Without a last entered value, the first rail length is taken. With one, the entry
            ' equal to it is searched for. Example: if that value equals item 2, index 2 is
            ' selected, and with no match the fallback below picks index 0.
            If CalnoviaGestell.GestellsystemLetzterEingabepunktIstVoreingestellterWert Is Nothing Then

                If Me.cBox_Gestell_SchienenlaengenAuswahl.SelectedIndex = -1 AndAlso Me.cBox_Gestell_SchienenlaengenAuswahl.Items.Count > 0 Then
                    Me.cBox_Gestell_SchienenlaengenAuswahl.SelectedIndex = 0
                End If

            Else

                If Me.cBox_Gestell_SchienenlaengenAuswahl.Items.Count > 0 Then
                    Dim i As Integer = 0

                    While i <= Me.cBox_Gestell_SchienenlaengenAuswahl.Items.Count - 1
                        ' Both operands are Object here, so the `=` comparison is resolved at run
                        ' time. If the values cannot be compared, the exception ends the fill
                        ' through the outer Catch.
                        If Me.cBox_Gestell_SchienenlaengenAuswahl.Items(i) = CalnoviaGestell.GestellsystemLetzterEingabepunktIstVoreingestellterWert Then
                            Me.cBox_Gestell_SchienenlaengenAuswahl.SelectedIndex = i
                            Exit While
                        End If
                        i = i + 1
                    End While
                End If
            End If

            If Me.cBox_Gestell_SchienenlaengenAuswahl.SelectedIndex = -1 AndAlso Me.cBox_Gestell_SchienenlaengenAuswahl.Items.Count > 0 Then
                Me.cBox_Gestell_SchienenlaengenAuswahl.SelectedIndex = 0
            End If

            ' The assembly time is read from the rack passed in, not from the fallback rack.
            Montagezeit.Value = CDec(p_Gestellsystem.MontageZeit)

            '' Dachhersteller bestimmen
            Me.Kundendachhersteller_GestellVerwaltung(CType(Me.Gestellsystem, FrmGestellsystem).Dachart, Galnelio.Raum.AktiverRaum.Dachhersteller)

            ' The branches are tried in order and the first match wins. The plain AluGrid and
            ' AluGrid100 branches exclude their Plus types, so a Plus system reaches its own entry
            ' instead.
            If CBool(CalnoviaGestell.istEinlagig) = True Then
                Me.cBox_Gestellsystem.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
            ElseIf CBool(CalnoviaGestell.istZweilagig) = True Then
                Me.cBox_Gestellsystem.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG
            ElseIf CalnoviaGestell.IGestellsystem IsNot Nothing AndAlso TypeOf (CalnoviaGestell.IGestellsystem) Is PVscout.Gestellsystem.Calnovia.SingleFix Then
                Me.cBox_Gestellsystem.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX
            ElseIf CalnoviaGestell.IGestellsystem IsNot Nothing AndAlso TypeOf (CalnoviaGestell.IGestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid AndAlso Not TypeOf (CalnoviaGestell.IGestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                Me.cBox_Gestellsystem.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID
            ElseIf CalnoviaGestell.IGestellsystem IsNot Nothing AndAlso TypeOf (CalnoviaGestell.IGestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                Me.cBox_Gestellsystem.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS
            ElseIf CalnoviaGestell.IGestellsystem IsNot Nothing AndAlso TypeOf (CalnoviaGestell.IGestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid100 AndAlso Not TypeOf (CalnoviaGestell.IGestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid100Plus Then
                Me.cBox_Gestellsystem.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100
            ElseIf CalnoviaGestell.IGestellsystem IsNot Nothing AndAlso TypeOf (CalnoviaGestell.IGestellsystem) Is PVscout.Gestellsystem.Calnovia.AluGrid100Plus Then
                Me.cBox_Gestellsystem.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100_PLUS
            Else
                Me.cBox_Gestellsystem.SelectedIndex = 0
            End If

            ' The SingleFix check near the end calls Equals on the selected system type, so an
            ' entry must be selected by then.
            If Me.cBox_Gestellsystem.SelectedIndex < 0 Then
                Me.cBox_Gestellsystem.SelectedIndex = 0
            End If


            ' A preselected roof covering forces the fastener to trapezoidal sheet and hides the
            ' fastener choice. When the caller passed a Calnovia rack, this writes into that same
            ' object, because TryCast returns the same reference.
            If p_VorGewaehlteDacheineckung IsNot Nothing Then

                CalnoviaGestell.CalnoviaDacheindeckung = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH
                Me.cBox_Befestigungsmittel.Visible = False

            Else
                Me.cBox_Befestigungsmittel.Visible = True
            End If

            ' Without a stored fastener, or when no TextKey matches, the fastener list keeps
            ' whatever initDacheindeckung selected.
            If Not CalnoviaGestell.CalnoviaDacheindeckung Is Nothing Then
                If Me.cBox_Befestigungsmittel.Items.Count > 0 Then
                    Dim i As Integer = 0

                    ' Fasteners are matched by their TextKey, not by object identity.
                    For Each Typ As Calnovia.Typ.Befestigungsmittel In Me.cBox_Befestigungsmittel.Items
                        If Typ.TextKey = CalnoviaGestell.CalnoviaDacheindeckung.TextKey Then
                            Me.cBox_Befestigungsmittel.SelectedIndex = i
                            Exit For
                        End If
                        i = i + 1
                    Next
                End If

            End If

            ' The KlickTop flag takes precedence over the stored hook variant.
            If CalnoviaGestell.KlickTop Then
                Me.cBox_Hakenvariante.SelectedItem = Calnovia.Artikel.Haken.Variante.KlickTop
            Else
                Me.cBox_Hakenvariante.SelectedItem = CalnoviaGestell.Hakenvariante
            End If

            ' Clearing the hook list resets its selection to -1. That is why the hook matching
            ' below has to run after this call.
            Me.initDachhaken()
            ' Die Stützen der Aufständerung (alle der Calnovia-Tabelle); gewählt die des Systems, ohne sie die erste.
            Me.initStuetzen(Nothing, True)
            Me.cmbStuetze.SelectedItem = CalnoviaGestell.Stuetze
            If Me.cmbStuetze.SelectedIndex = -1 AndAlso Me.cmbStuetze.Items.Count > 0 Then Me.cmbStuetze.SelectedIndex = 0

            ' Without a stored hook, the first entry whose article number is blank is chosen.
            ' Otherwise the entry that Equals the stored hook is chosen, and the step after this
            ' block falls back to index 0.
            If CalnoviaGestell.Dachhaken Is Nothing Then
                If Me.cBox_GestellDachhaken.SelectedIndex = -1 AndAlso Me.cBox_GestellDachhaken.Items.Count > 0 Then
                    Dim i As Integer = 0

                    For Each DachhakenArtikel As Galnelio.Artikel.Artikel In Me.cBox_GestellDachhaken.Items
                        If DachhakenArtikel.Artikelnummer = "" Then
                            Me.cBox_GestellDachhaken.SelectedIndex = i
                            Exit For
                        End If
                        i = i + 1
                    Next
                End If

            Else
                If Me.cBox_GestellDachhaken.Items.Count > 0 Then
                    Dim i As Integer = 0
                    While i <= Me.cBox_GestellDachhaken.Items.Count - 1

                        If CalnoviaGestell.Dachhaken.Equals(CType(Me.cBox_GestellDachhaken.Items(i), Galnelio.[Interface].Statik.IDachbefestigung)) = True Then

                            Me.cBox_GestellDachhaken.SelectedIndex = i
                            Exit While
                        End If
                        i = i + 1
                    End While
                End If
            End If

            If Me.cBox_GestellDachhaken.SelectedIndex = -1 AndAlso Me.cBox_GestellDachhaken.Items.Count > 0 Then
                Me.cBox_GestellDachhaken.SelectedIndex = 0
            End If

            ' The checkbox shows the inverse of the rack's no-hooks flag.
            Me.chk_DachhakenVorhanden.Checked = Not CalnoviaGestell.KeineDachhakenVorhanden

            ' The inverter carrier is matched by Equals against the rack's default carrier, and
            ' the first entry is used when the rack has none or no entry matches.
            If CalnoviaGestell.DefaultInvertertraeger Is Nothing Then
                If Me.cBox_GestellInvertertraeger.SelectedIndex = -1 AndAlso Me.cBox_GestellInvertertraeger.Items.Count > 0 Then
                    Me.cBox_GestellInvertertraeger.SelectedIndex = 0
                End If
            Else
                If Me.cBox_GestellInvertertraeger.Items.Count > 0 Then
                    Dim i As Integer = 0
                    While i <= Me.cBox_GestellInvertertraeger.Items.Count - 1
                        If CType(Me.cBox_GestellInvertertraeger.Items(i), Calnovia.Typ.TraegerProfilArt).Equals(CalnoviaGestell.DefaultInvertertraeger) Then
                            Me.cBox_GestellInvertertraeger.SelectedIndex = i
                            Exit While
                        End If
                        i = i + 1
                    End While
                End If
            End If

            If Me.cBox_GestellInvertertraeger.SelectedIndex = -1 AndAlso Me.cBox_GestellInvertertraeger.Items.Count > 0 Then
                Me.cBox_GestellInvertertraeger.SelectedIndex = 0
            End If


            ' Visible reads False while the control or any parent is hidden, so this step is
            ' skipped when the page is not shown.
            If Me.cBox_Gestelldopplung.Visible Then
                Dim DoppelverdrahtungAusrichtungSchananaySchiene As Decimal
                DoppelverdrahtungAusrichtungSchananaySchiene = CalnoviaGestell.SchienenAusrichtungHorizontal
                ' A horizontal rail orientation of 0 selects the last entry, e.g. index 2 of three
                ' items. Any other value selects the entry whose Wert equals it. If nothing
                ' matches, the selection is left as it was, with no fallback to index 0.
                If DoppelverdrahtungAusrichtungSchananaySchiene = 0 Then
                    cBox_Gestelldopplung.SelectedIndex = cBox_Gestelldopplung.Items.Count - 1
                Else
                    For iWert As Integer = 0 To Me.cBox_Gestelldopplung.Items.Count - 1
                        If DoppelverdrahtungAusrichtungSchananaySchiene = CDec(CType(Me.cBox_Gestelldopplung.Items(iWert), UserGestellsystemCalnovia.SchienenlaengenAuswahl).Wert) Then
                            Me.cBox_Gestelldopplung.SelectedIndex = iWert
                            Exit For
                        End If
                    Next
                End If
            End If

            ' The rail-length list is enabled from chk_Rastermass as it stands now. Here it still
            ' holds Not IstFlachdach unless changed since, so the list ends up enabled just on a
            ' flat roof. The later writes to the checkbox do not update the list.
            Me.UpdateRechteckigesRapportmaß(CType(Me.Gestellsystem, FrmGestellsystem).PVModul)

            'Klemmen
            'Default dort wo was ist
            If CalnoviaGestell.Klemmsystem Is Nothing Then
                ' With no stored clamp system the first clamp is used. Otherwise the entry that
                ' Equals the stored one is used, with the first as fallback.
                If Me.cBox_Modulklemmen.SelectedIndex = -1 AndAlso Not Me.cBox_Modulklemmen.Items.Count = 0 Then
                    Me.cBox_Modulklemmen.SelectedIndex = 0
                End If
            Else
                If Me.cBox_Modulklemmen.Items.Count > 0 Then
                    Dim i As Integer = 0
                    While i <= Me.cBox_Modulklemmen.Items.Count - 1
                        If CType(Me.cBox_Modulklemmen.Items(i), Calnovia.Typ.Klemmsystem).Equals(CalnoviaGestell.Klemmsystem) Then
                            Me.cBox_Modulklemmen.SelectedIndex = i
                            Exit While
                        End If

                        i = i + 1
                    End While
                End If
            End If
            If Me.cBox_Modulklemmen.SelectedIndex = -1 AndAlso Not Me.cBox_Modulklemmen.Items.Count = 0 Then
                Me.cBox_Modulklemmen.SelectedIndex = 0
            End If

            ' Without a default roof connection, the screw returned by
            ' MontagesystemManager.AlleSchrauben is tried first, then the first entry, and the
            ' grid dimension is unchecked. With a connection, the grid dimension is ticked and the
            ' entry equal to the connection is searched for.
            If CalnoviaGestell.DefaultDach2FixVerbindung Is Nothing Then
                If cBox_G2FSchraubschelle.SelectedIndex = -1 AndAlso cBox_G2FSchraubschelle.Items.Count > 0 Then
                    Dim ISchraubSchelleregel As Calnovia.Artikel.Schraube
                    ISchraubSchelleregel = CType(Calnovia.MontagesystemManager.AlleSchrauben(""), Calnovia.Artikel.Schraube)
                    If Not ISchraubSchelleregel Is Nothing Then
                        Me.cBox_G2FSchraubschelle.SelectedItem = ISchraubSchelleregel

                    End If
                End If
                If Me.cBox_G2FSchraubschelle.SelectedIndex = -1 AndAlso Me.cBox_G2FSchraubschelle.Items.Count > 0 Then
                    Me.cBox_G2FSchraubschelle.SelectedIndex = 0
                End If

                Me.chk_Rastermass.Checked = False

            Else
                Me.chk_Rastermass.Checked = True
                If Me.cBox_G2FSchraubschelle.Items.Count > 0 Then
                    Dim i As Integer = 0
                    While i <= Me.cBox_G2FSchraubschelle.Items.Count - 1
                        If CType(Me.cBox_G2FSchraubschelle.Items(i), Calnovia.Artikel.Artikel).Equals(CalnoviaGestell.DefaultDach2FixVerbindung) = True Then
                            Me.cBox_G2FSchraubschelle.SelectedIndex = i
                            Exit While
                        End If
                        i = i + 1
                    End While
                End If
            End If

            ' This covers the case where the stored connection matched no entry: the same screw
            ' lookup is tried, then the first entry.
            If Me.cBox_G2FSchraubschelle.SelectedIndex = -1 AndAlso Me.cBox_G2FSchraubschelle.Items.Count > 0 Then
                Dim ISchraubSchelleregel As Calnovia.Artikel.Schraube
                ISchraubSchelleregel = CType(Calnovia.MontagesystemManager.AlleSchrauben(""), Calnovia.Artikel.Schraube)
                If Not ISchraubSchelleregel Is Nothing Then
                    Me.cBox_G2FSchraubschelle.SelectedItem = ISchraubSchelleregel
                End If
            End If

            If Me.cBox_G2FSchraubschelle.SelectedIndex = -1 AndAlso Me.cBox_G2FSchraubschelle.Items.Count > 0 Then
                Me.cBox_G2FSchraubschelle.SelectedIndex = 0
            End If

            ' A stored pitch outside 1 to 90 degrees is replaced by the current roof's pitch if
            ' that is above 1, otherwise by the standard pitch. Example: a stored 0 with a current
            ' roof of 30 shows 30. With a current roof of exactly 1, the standard pitch is shown.
            If (CalnoviaGestell.Dachneigung < 1) Or (CalnoviaGestell.Dachneigung > 90) Then
                Try
                    If ModPVscout.getAktuellesDach() IsNot Nothing AndAlso ModPVscout.getAktuellesDach().Dachneigung > 1 Then
                        Me.Gestellsystem.klb_DachNeigung.Value = CDec(ModPVscout.getAktuellesDach().Dachneigung)
                    Else
                        Me.Gestellsystem.klb_DachNeigung.Value = CDec(Galnelio.Rapportmass.STANDARDNEIGUNG)
                    End If
                Catch ex As Exception
                    ' When reading the current roof fails, the pitch field shows the text
                    ' placeholder instead of a number.
                    Me.Gestellsystem.klb_DachNeigung.Value = "n.v."
                End Try
            Else
                Me.Gestellsystem.klb_DachNeigung.Value = CDec(CalnoviaGestell.Dachneigung)
            End If

            ' SingleFix never offers the grid dimension. Otherwise a Calnovia hook without
            ' IstRastermaß hides and unchecks it. For any other hook the visibility set earlier
            ' stays.
            If CType(Me.cBox_Gestellsystem.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) = True Then

                Me.chk_Rastermass.Checked = False
                Me.chk_Rastermass.Visible = False


            ElseIf Me.cBox_GestellDachhaken.Enabled = True AndAlso Me.cBox_GestellDachhaken.SelectedItem IsNot Nothing AndAlso TypeOf Me.cBox_GestellDachhaken.SelectedItem Is Calnovia.Artikel.Haken Then
                Dim CalnoviasDachhaken As Calnovia.Artikel.Haken = DirectCast(Me.cBox_GestellDachhaken.SelectedItem, Calnovia.Artikel.Haken)
                If CalnoviasDachhaken.IstRastermaß = False Then

                    Me.chk_Rastermass.Checked = False
                    Me.chk_Rastermass.Visible = False
                Else

                    Me.chk_Rastermass.Visible = True
                End If
            End If


            ' Both AluGrid kinds are read through the AluGrid cast. A 15 degree mounting angle
            ' selects the 15 degree radio button, and any other angle selects the "other angle"
            ' button.
            If TypeOf CalnoviaGestell.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid OrElse TypeOf CalnoviaGestell.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                If CType(CalnoviaGestell.IGestellsystem, PVscout.Gestellsystem.Calnovia.AluGrid).Berechnungen.Aufstaenderungswinkel_Grad = Calnovia.Montagesysteme.AluGrid.Berechnungen.Aufstaenderungswinkel.FUENFZEHN Then
                    Me.rb_AluGrid_15Grad.Checked = True
                Else
                    Me.rb_AluGrid_SonstigerWinkel.Checked = True
                End If
            End If

            ' The same angle choice is made for AluGrid100 and AluGrid100Plus, through the
            ' AluGrid100 cast.
            If TypeOf CalnoviaGestell.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid100 OrElse TypeOf CalnoviaGestell.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid100Plus Then
                If CType(CalnoviaGestell.IGestellsystem, PVscout.Gestellsystem.Calnovia.AluGrid100).Aufstaenderungswinkel = Calnovia.Montagesysteme.AluGrid100.Berechnungen.Aufstaenderungswinkel.FUENFZEHN Then
                    Me.rb_AluGrid100_15Grad.Checked = True
                Else
                    Me.rb_AluGrid100_SonstigerWinkel.Checked = True
                End If
            End If

            ' After a successful fill, the longitudinal reinforcement option is disabled and
            ' cleared regardless of the rack.
            Me.cbox_Laengsverstaerkung_gestellnach_oben.Enabled = False
            Me.cbox_Laengsverstaerkung_gestellnach_oben.Checked = False

        Catch ex As Exception
            ' The message joins the exception text and the stack trace with nothing between them.
            ModMsgBox.MsgBox(ex.Message & "" & ex.StackTrace, MsgBoxStyle.Exclamation, "", 0UI, 0US, 0)
        End Try

    End Sub

#Region "Von den Aufrufern abgeleitet"
    ' Die folgenden Routinen sind aus ihren Aufrufern in diesem Bildschirm geschrieben.

    ' Füllt die Gestellsystemtypen des Herstellers, die zu Dachart und Eindeckung des Dachs passen.
    Private Sub GestellsystemtypenLaden()
        ' This runs inside the caller's Try, so a missing current roof throws here and ends the
        ' fill with the message box.
        Me.initGestellsystemtypen(CType(Me.Gestellsystem, FrmGestellsystem).Dachart, ModPVscout.getAktuellesDach().Dacheindeckung)
        ' Selecting the first type ensures that some type is selected even before the rack's own
        ' type is matched.
        If Me.cBox_Gestellsystem.Items.Count > 0 Then Me.cBox_Gestellsystem.SelectedIndex = 0
    End Sub

    ' Füllt die Hakenauswahl mit den Haken der Calnovia-Tabelle; erstelleGestellsystemVonGUI gibt dem System den gewählten
    ' (cmbDachbefestigung ist dieselbe Auswahl).
    Private Sub initDachhaken()
        ' Clear drops the old items and resets the selection to -1 before the hooks are added
        ' again.
        Me.cBox_GestellDachhaken.Items.Clear()
        For Each haken As Calnovia.Artikel.Haken In ModDatenbankCalnovia.getDatabaseHakenCalnovia()
            Me.cBox_GestellDachhaken.Items.Add(haken)
        Next
    End Sub

    ' Mit SingleFix gilt das Rastermaß.
    Private Sub Rastermass_cBox_setSelectedIndex(ByVal p_MitRastermass As Boolean)
        ' The caller passes True only when the selected system type is SingleFix.
        Me.chk_Rastermass.Checked = p_MitRastermass
    End Sub

    ' Übernimmt das Modul in die Anzeige der Klemmenhöhen.
    Private Sub ModulAufGUISchreiben(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Neu As Boolean)
        ' Without a module, both height fields keep their previous text.
        If p_PVModul Is Nothing Then Return
        ' Both clamp heights show the module thickness. Example: a thickness of 35 puts "35" in
        ' both fields.
        Me.txtEndklemmenHoehe.Text = p_PVModul.Dicke_mm.ToString()
        Me.txtMittelklemmenHoehe.Text = p_PVModul.Dicke_mm.ToString()
    End Sub

    ' Der Dachhersteller des Kunden wird in der Herstellerauswahl gewählt, wenn er dort steht.
    Private Sub Kundendachhersteller_GestellVerwaltung(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Dachhersteller As Object)
        ' Contains compares with Equals. A manufacturer not in the list leaves the current
        ' selection unchanged.
        If p_Dachhersteller IsNot Nothing AndAlso Me.cBox_GestellHersteller.Items.Contains(p_Dachhersteller) Then
            Me.cBox_GestellHersteller.SelectedItem = p_Dachhersteller
        End If
    End Sub

    ' Das Rapportmaß gilt nur mit Rastermaß.
    Private Sub UpdateRechteckigesRapportmaß(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        ' The rail-length list is enabled only while the grid dimension is unchecked, e.g.
        ' unchecked makes it enabled.
        Me.cBox_Gestell_SchienenlaengenAuswahl.Enabled = Not Me.chk_Rastermass.Checked
    End Sub
#End Region

End Class
