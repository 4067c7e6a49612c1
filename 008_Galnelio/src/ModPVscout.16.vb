' Handles a change of mounting system chosen in the main dialog. It builds a new system from the
' sending dialog and compares it with the system stored in the selected roof view's data. From
' that comparison it either discards the whole module layout or only flags a recalculation. The
' comparison runs per family: switching family always forces a new layout, while within a family
' it checks, depending on the family, the system and variant names, portrait and landscape
' capability, the trapezoidal-sheet setting, flat-roof elevation or the SingleFix tilt angle.
' Afterwards the new system is stored in both the view's roof data and the global roof data,
' margins are reset when Welvotia is entered or left, the menu is rebuilt and status messages are
' shown or removed. The helpers that take a view, drawing or drawing surface return early on
' Nothing, so the handler also runs when no roof view is selected.
Imports PVscout.Dachzeichnung

Partial Public Module ModPVscout
    ''' <summary>
    ''' p_sender must implement IUserGestellsystemTyp, because Klone casts it to build the new
    ''' system. Two flags steer the rest: blNeuBelegung discards the layout, and blGeaendert only
    ''' triggers a recalculation and redraw. blGeaendert is evaluated only when blNeuBelegung stayed
    ''' False.
    ''' </summary>
    Private Sub g_dlgMain_GestellsystemChanged(ByVal p_sender As Object)
        Dim neusystem As BaseGestellsystem
        Dim altsystem As BaseGestellsystem
        Dim dachzeichnung As DatenDachzeichnung
        Dim blGeaendert As Boolean
        Dim blNeuBelegung As Boolean
        Dim userZeichnung As GUI.PVGenerator.UserDachZeichnung
        Dim singleFixAlt As PVscout.Gestellsystem.Calnovia.SingleFix
        Dim singleFixNeu As PVscout.Gestellsystem.Calnovia.SingleFix
        Dim meldungLaengs As Galnelio.Controls.StatusMonitor.Objekt
        Dim meldungQuer As Galnelio.Controls.StatusMonitor.Objekt
        Dim meldungGarleren As Galnelio.Controls.StatusMonitor.Objekt

        ' Stays Nothing when the selected view is not a roof drawing. Every later call that takes
        ' userZeichnung then passes Nothing down the Get chain and does nothing.
        userZeichnung = Nothing
        If TypeOf GetAktiveAnsicht(GetMainFrame(GetHauptdialog())) Is GUI.PVGenerator.UserDachZeichnung Then
            userZeichnung = CType(GetAktiveAnsicht(GetMainFrame(GetHauptdialog())), GUI.PVGenerator.UserDachZeichnung)
        End If

        ' Without a roof view, GetZeichnung and GetDaten both return Nothing and TypeOf Nothing is
        ' False, so a newly constructed DatenDachzeichnung is used instead. dachzeichnung is
        ' therefore never Nothing below.
        If TypeOf GetDaten(GetZeichnung(userZeichnung)) Is DatenDachzeichnung Then
            dachzeichnung = CType(GetDaten(GetZeichnung(userZeichnung)), DatenDachzeichnung)
        Else
            dachzeichnung = New DatenDachzeichnung()
        End If

        ' The comparisons below run against this newly built object. The True argument is
        ' forwarded unchanged to erstelleGestellsystemVonGUI.
        neusystem = CType(Klone(p_sender, True), BaseGestellsystem)
        ' The old system is whatever the view's roof data currently holds. If that is Nothing,
        ' none of the family tests below match, and the final Else forces a new layout.
        altsystem = CType(GetBaseGestellsystem(dachzeichnung), BaseGestellsystem)

        ' Each family branch only ever sets this flag to True, so the checks within a branch add
        ' up and their order does not change the outcome.
        blNeuBelegung = False
        ' MelvaTo is judged on identity only. A missing inner system on either side, or a
        ' different full type name or variant text, forces a new layout. Any result of
        ' VergleicheText other than 0 counts as a difference.
        If TypeOf neusystem Is PVscout.BaseGestellsystem.MelvaTo_OneFitsAll AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.MelvaTo_OneFitsAll Then
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.Calnovia AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Calnovia Then
            ' Calnovia runs the most checks. Any one of the five below (identity, format
            ' capability, trapezoidal sheet, flat-roof elevation, SingleFix angle) is enough to
            ' force a new layout.
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            ' Both sides are judged against the construction of the global roof, so a difference
            ' here comes only from the systems themselves. A Nothing inner system yields False on
            ' its side instead of failing. For example, if the old system allows portrait and the
            ' new one is Nothing, True <> False and a new layout follows.
            If IstLaengsformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstLaengsformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) OrElse
                IstQuerformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstQuerformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) Then
                blNeuBelegung = True
            End If
            ' Applies only when the global roof is covered with trapezoidal sheet; on other
            ' coverings a change of TrapezAktiv is ignored. Inner classes without that property
            ' read as False, so two such systems compare equal.
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypCalnovia(CType(neusystem, PVscout.BaseGestellsystem.Calnovia)) <> GetTrapezTypCalnovia(CType(altsystem, PVscout.BaseGestellsystem.Calnovia)) Then
                blNeuBelegung = True
            End If
            ' On a flat roof, switching between an elevated and a non-elevated system forces a new
            ' layout. On other roof types istAufstaenderung is not compared.
            If IstDachart(GetDachart(GetGlobaleDachdaten()), Galnelio.Typ.Dachart.FLACHDACH) AndAlso
                GetFlachdachTyp(altsystem) <> GetFlachdachTyp(neusystem) Then
                blNeuBelegung = True
            End If
            ' The tilt angle only matters when both inner systems are SingleFix. A change from or
            ' to another Calnovia class is already caught by the name check above.
            If TypeOf GetGestellsystem(altsystem) Is PVscout.Gestellsystem.Calnovia.SingleFix AndAlso TypeOf GetGestellsystem(neusystem) Is PVscout.Gestellsystem.Calnovia.SingleFix Then
                singleFixAlt = CType(GetGestellsystem(altsystem), PVscout.Gestellsystem.Calnovia.SingleFix)
                singleFixNeu = CType(GetGestellsystem(neusystem), PVscout.Gestellsystem.Calnovia.SingleFix)
                ' 0 means no angle is set, so two unset angles skip the comparison. Example: old 0
                ' and new 10 degrees gives HatWert(10) True and 10 <> 0, which forces a new
                ' layout. Old 10 and new 10 leaves the flag unchanged.
                If HatWert(GetNeigungswinkel(singleFixNeu)) OrElse HatWert(GetNeigungswinkel(singleFixAlt)) Then
                    If IstUngleich(GetNeigungswinkel(singleFixNeu), GetNeigungswinkel(singleFixAlt)) Then
                        blNeuBelegung = True
                    End If
                End If
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.Welvotia AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Welvotia Then

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.Velterex AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Velterex Then
            ' Velterex is compared by type and variant, not by system and variant name.
            If GetVelterexTyp(CType(neusystem, PVscout.BaseGestellsystem.Velterex)) <> GetVelterexTyp(CType(altsystem, PVscout.BaseGestellsystem.Velterex)) Then
                blNeuBelegung = True
            End If
            ' The variant is the GestellsystemArtAufDach value. A change of it alone forces a new
            ' layout, even when the type is unchanged.
            If SindVerschieden(GetVelterexVariante(CType(neusystem, PVscout.BaseGestellsystem.Velterex)), GetVelterexVariante(CType(altsystem, PVscout.BaseGestellsystem.Velterex))) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.LANNELIA AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.LANNELIA Then
            ' Same identity check as MelvaTo, followed by the trapezoidal-sheet check. Format
            ' capability is not compared for LANNELIA, and RallaTix below runs the same two
            ' checks.
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypLANNELIA(CType(neusystem, PVscout.BaseGestellsystem.LANNELIA)) <> GetTrapezTypLANNELIA(CType(altsystem, PVscout.BaseGestellsystem.LANNELIA)) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.RallaTix AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.RallaTix Then
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypRallaTix(CType(neusystem, PVscout.BaseGestellsystem.RallaTix)) <> GetTrapezTypRallaTix(CType(altsystem, PVscout.BaseGestellsystem.RallaTix)) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.Lanvotra AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Lanvotra Then
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            ' Unlike the other trapezoidal checks, Lanvotra compares the
            ' BefestigungselementBfmTrapez value of the outer systems instead of reading
            ' TrapezAktiv through reflection.
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypLanvotra(CType(neusystem, PVscout.BaseGestellsystem.Lanvotra)) <> GetTrapezTypLanvotra(CType(altsystem, PVscout.BaseGestellsystem.Lanvotra)) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.MiveTro AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.MiveTro Then
            ' MiveTro, IXRATEC, welvinex, Zenlalio and elmenia all run the same three checks:
            ' identity, format capability and trapezoidal sheet.
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            If IstLaengsformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstLaengsformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) OrElse
                IstQuerformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstQuerformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) Then
                blNeuBelegung = True
            End If
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypMiveTro(CType(neusystem, PVscout.BaseGestellsystem.MiveTro)) <> GetTrapezTypMiveTro(CType(altsystem, PVscout.BaseGestellsystem.MiveTro)) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.IXRATEC AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.IXRATEC Then
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            If IstLaengsformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstLaengsformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) OrElse
                IstQuerformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstQuerformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) Then
                blNeuBelegung = True
            End If
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypIXRATEC(CType(neusystem, PVscout.BaseGestellsystem.IXRATEC)) <> GetTrapezTypIXRATEC(CType(altsystem, PVscout.BaseGestellsystem.IXRATEC)) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.welvinex AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.welvinex Then
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            If IstLaengsformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstLaengsformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) OrElse
                IstQuerformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstQuerformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) Then
                blNeuBelegung = True
            End If
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypWelvinex(CType(neusystem, PVscout.BaseGestellsystem.welvinex)) <> GetTrapezTypWelvinex(CType(altsystem, PVscout.BaseGestellsystem.welvinex)) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.SelraRio AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.SelraRio Then

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.Obrotor AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Obrotor Then
            ' Unlike the other families, Obrotor compares names with False as the second
            ' argument.
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), False), GetSystemName(GetGestellsystem(altsystem), False), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), False), GetVariantenName(GetGestellsystem(altsystem), False), False) <> 0 Then
                ' With False, GetSystemName yields the short class name, and GetVariantenName maps
                ' an unoverridden ToString to that short name as well. Two inner classes with the
                ' same name in different namespaces therefore compare as equal in this branch.
                blNeuBelegung = True
            End If
            ' The Obrotor type is compared only when both systems are Trapez.
            If TypeOf GetGestellsystem(neusystem) Is PVscout.Gestellsystem.Obrotor.Trapez AndAlso TypeOf GetGestellsystem(altsystem) Is PVscout.Gestellsystem.Obrotor.Trapez AndAlso
                GetObrotorTyp(CType(neusystem, PVscout.BaseGestellsystem.Obrotor)) <> GetObrotorTyp(CType(altsystem, PVscout.BaseGestellsystem.Obrotor)) Then
                ' GetObrotorTyp reads GsysArt of the outer systems. When either inner system is
                ' not Trapez, a change of GsysArt is not looked at.
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.Zenlalio AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Zenlalio Then
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            If IstLaengsformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstLaengsformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) OrElse
                IstQuerformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstQuerformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) Then
                blNeuBelegung = True
            End If
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypZenlalio(CType(neusystem, PVscout.BaseGestellsystem.Zenlalio)) <> GetTrapezTypZenlalio(CType(altsystem, PVscout.BaseGestellsystem.Zenlalio)) Then
                blNeuBelegung = True
            End If

        ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.elmenia AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.elmenia Then
            If GetGestellsystem(neusystem) Is Nothing OrElse GetGestellsystem(altsystem) Is Nothing OrElse
                VergleicheText(GetSystemName(GetGestellsystem(neusystem), True), GetSystemName(GetGestellsystem(altsystem), True), False) <> 0 OrElse
                VergleicheText(GetVariantenName(GetGestellsystem(neusystem), True), GetVariantenName(GetGestellsystem(altsystem), True), False) <> 0 Then
                blNeuBelegung = True
            End If
            If IstLaengsformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstLaengsformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) OrElse
                IstQuerformatMoeglich(GetGestellsystem(neusystem), GetPVModul(dachzeichnung)) <> IstQuerformatMoeglich(GetGestellsystem(altsystem), GetPVModul(dachzeichnung)) Then
                blNeuBelegung = True
            End If
            If IstDacheindeckung(GetDacheindeckung(GetGlobaleDachdaten()), Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) AndAlso
                GetTrapezTypElmenia(CType(neusystem, PVscout.BaseGestellsystem.elmenia)) <> GetTrapezTypElmenia(CType(altsystem, PVscout.BaseGestellsystem.elmenia)) Then
                blNeuBelegung = True
            End If

        Else
            ' A switch to another mounting family, or to a family not listed above, always forces
            ' a new layout. Welvotia and SelraRio pairs have empty branches, so within those
            ' families only the blGeaendert check below applies.
            blNeuBelegung = True
        End If

        If blNeuBelegung Then
            ' Everything placed for the old system is removed before the new system is stored
            ' below: module fields first, then the modules, rails and rafter points, then the roof
            ' data is reset through setzeGestellsystemZurueck.
            LoescheModulfelder(GetZeichenflaeche(GetZeichnung(userZeichnung)))
            LoescheBelegung(GetZeichenflaeche(GetZeichnung(userZeichnung)))
            ' The roof's data loses the old layout too (the drawing copied it there when its modules went).
            dachzeichnung.setzeGestellsystemZurueck(True)
            ' The refresh comes after the clearing, so the view is redrawn without the removed
            ' modules.
            AktualisiereAnsicht(GetZeichenflaeche(GetZeichnung(userZeichnung)))
            ' Only switches when the mode differs, so a surface already in GRUNDFLAECHE is not set
            ' again.
            If GetDachModus(GetZeichenflaeche(GetZeichnung(userZeichnung))) <> Galnelio.Dachzeichnung.enumDachModus.GRUNDFLAECHE Then
                SetDachModus(GetZeichenflaeche(GetZeichnung(userZeichnung)), Galnelio.Dachzeichnung.enumDachModus.GRUNDFLAECHE)
            End If
            ' Only flags the statics for recalculation. No immediate recalculation runs on this
            ' path, unlike the blGeaendert path at the end.
            SetzeNeuberechnung(GetZeichenflaeche(GetZeichnung(userZeichnung)), True)
            SchreibeProtokoll(Nothing, "")
        End If
        ' blGeaendert stays False whenever a new layout was forced, so the recalculation path
        ' below never runs together with the clearing path.
        blGeaendert = False

        If Not blNeuBelegung Then
            If TypeOf neusystem Is PVscout.BaseGestellsystem.Velterex Then
                ' The cast of altsystem to Velterex can only be reached when both systems are
                ' Velterex. If the old system were of another family, the final Else above would
                ' have set blNeuBelegung and this block would be skipped.
                If Not IstGleichesVelterexSystem(CType(altsystem, PVscout.BaseGestellsystem.Velterex), CType(neusystem, PVscout.BaseGestellsystem.Velterex)) Then
                    ' For Velterex the decision rests on the settings compared in
                    ' IstGleichesVelterexSystem, not on the inner systems' Equals.
                    blGeaendert = True
                End If
            ElseIf TypeOf neusystem Is PVscout.BaseGestellsystem.Calnovia AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Calnovia Then
                ' Both inner systems are non-Nothing here, because a Nothing one would have forced
                ' a new layout in the Calnovia branch. A different clamp-system key, or inner
                ' systems that are not Equal, count as a change.
                If GetCalnoviaSystemCode(CType(neusystem, PVscout.BaseGestellsystem.Calnovia)) <> GetCalnoviaSystemCode(CType(altsystem, PVscout.BaseGestellsystem.Calnovia)) OrElse
                    Not GetGestellsystem(neusystem).Equals(GetGestellsystem(altsystem)) Then
                    blGeaendert = True
                End If
            ElseIf Not GetGestellsystem(neusystem).Equals(GetGestellsystem(altsystem)) Then
                blGeaendert = True
            End If

            If blGeaendert Then
                ' Only flags and refreshes here. The actual recalculation and redraw for
                ' blGeaendert run at the end, after the new system has been stored.
                SetzeNeuberechnung(GetZeichenflaeche(GetZeichnung(userZeichnung)), True)
                AktualisiereAnsicht(GetZeichenflaeche(GetZeichnung(userZeichnung)))
            End If
        End If

        ' The new system goes into the view's roof data and into the global roof data. Both are
        ' given the inner system read back from the view's data. Without a roof view, the view's
        ' part lands in the DatenDachzeichnung constructed above.
        SetBaseGestellsystem(dachzeichnung, neusystem)
        SetGestellsystem(dachzeichnung, GetGestellsystem(GetBaseGestellsystem(dachzeichnung)))
        SetBaseGestellsystem(GetGlobaleDachdaten(), neusystem)
        SetGestellsystem(GetGlobaleDachdaten(), GetGestellsystem(GetBaseGestellsystem(dachzeichnung)))

        ' True only when exactly one of the old and new systems is Welvotia. Switching between
        ' two Welvotia systems, or between two non-Welvotia systems, does not adapt the margins.
        If (TypeOf neusystem Is PVscout.BaseGestellsystem.Welvotia OrElse TypeOf altsystem Is PVscout.BaseGestellsystem.Welvotia) AndAlso
            Not (TypeOf neusystem Is PVscout.BaseGestellsystem.Welvotia AndAlso TypeOf altsystem Is PVscout.BaseGestellsystem.Welvotia) Then
            ' Margins are recomputed for both roof data objects from the view's roof type, then
            ' copied to the drawing surface. The surface setters take centimetres and the roof
            ' values are multiplied by 100, so a margin of 0.25 becomes 25 cm.
            PasseGestellsystemAn(dachzeichnung, GetDachart(dachzeichnung), neusystem)
            PasseGestellsystemAn(GetGlobaleDachdaten(), GetDachart(dachzeichnung), neusystem)
            ' GetRandOben returns Object, so the multiplication is resolved at run time before
            ' CSng converts the result to Single. The same holds for the other three margins.
            SetRandOben(GetZeichenflaeche(GetZeichnung(userZeichnung)), CSng(GetRandOben(dachzeichnung) * 100.0))
            SetRandUnten(GetZeichenflaeche(GetZeichnung(userZeichnung)), CSng(GetRandUnten(dachzeichnung) * 100.0))
            SetRandLinks(GetZeichenflaeche(GetZeichnung(userZeichnung)), CSng(GetRandLinks(dachzeichnung) * 100.0))
            SetRandRechts(GetZeichenflaeche(GetZeichnung(userZeichnung)), CSng(GetRandRechts(dachzeichnung) * 100.0))
            ' Refreshes the whole drawing so that the new margins show. Without a roof view it
            ' does nothing.
            AktualisiereZeichnung(GetZeichnung(userZeichnung))
        End If

        ' The roof area is copied from the global roof data on every system change, whether or not
        ' the layout was cleared.
        SetDachflaeche(GetZeichnung(userZeichnung), GetDachflaeche(GetGlobaleDachdaten()))

        If blGeaendert Then
            ' False and True reach LoescheDachnachberechung unchanged. ZeichneNeu and WechsleModus
            ' then redraw the surface and rebuild the view in the mode it is already in.
            BerechneNeu(GetZeichenflaeche(GetZeichnung(userZeichnung)), False, True)
            ZeichneNeu(GetZeichenflaeche(GetZeichnung(userZeichnung)))
            WechsleModus(userZeichnung, GetDachModus(GetZeichenflaeche(GetZeichnung(userZeichnung))), False)
        End If

        ' The menu is rebuilt from the system just stored, so its buttons follow the new system.
        ' When the roof data holds no base system, Nothing is passed for every argument after the
        ' menu.
        If dachzeichnung Is Nothing OrElse GetBaseGestellsystem(dachzeichnung) Is Nothing Then
            AktualisiereMenue(CType(GetMainFrame(GetHauptdialog()), Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung, Nothing, Nothing, Nothing)
        Else
            AktualisiereMenue(CType(GetMainFrame(GetHauptdialog()), Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung, GetGestellsystem(GetBaseGestellsystem(dachzeichnung)), GetPVModul(dachzeichnung), GetBaseGestellsystem(dachzeichnung))
        End If

        ' Format warnings are skipped for the Obrotor base frame. Otherwise they are shown only
        ' for KlemmsystemEinlagig and FixZ.
        If Not TypeOf GetAktivesGestellsystem(GetGlobaleDachdaten()) Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
            ' Both messages are built on every call, but each is shown only when its check below
            ' fails.
            meldungLaengs = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.LAENGSFORMAT_NICHT_MOEGLICH, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
            meldungQuer = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.QUERFORMAT_NICHT_MOEGLICH, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
            ' The format messages apply only to these two Calnovia classes; for any other system
            ' neither is shown here.
            If TypeOf GetGestellsystem(GetBaseGestellsystem(dachzeichnung)) Is PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig OrElse
                TypeOf GetGestellsystem(GetBaseGestellsystem(dachzeichnung)) Is PVscout.Gestellsystem.Calnovia.FixZ Then
                ' Capability is judged as in the comparisons above: by the inner system against
                ' the construction of the global roof.
                If Not IstQuerformatMoeglich(GetAktivesGestellsystem(dachzeichnung), GetPVModul(dachzeichnung)) Then
                    ZeigeStatusmeldung(GetHauptdialog(), meldungQuer)
                End If
                If Not IstLaengsformatMoeglich(GetAktivesGestellsystem(dachzeichnung), GetPVModul(dachzeichnung)) Then
                    ZeigeStatusmeldung(GetHauptdialog(), meldungLaengs)
                End If
            End If
        End If

        ' For Garleren the clamp message follows the current state. It is shown when manual module
        ' clamps are set and removed when they are not.
        If TypeOf GetAktivesGestellsystem(dachzeichnung) Is PVscout.Gestellsystem.Welvotia.Garleren Then
            ' The message is created anew and handed to either ZeigeStatusmeldung or
            ' EntferneStatusmeldung, so the clamp warning follows the Garleren setting on every
            ' system change.
            meldungGarleren = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WELVOTIA_GARLEREN_MANUELLE_ANZ_MODULBUEGEL, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
            If HatManuelleModulbuegel(CType(GetAktivesGestellsystem(dachzeichnung), PVscout.Gestellsystem.Welvotia.Garleren)) Then
                ZeigeStatusmeldung(GetHauptdialog(), meldungGarleren)
            Else
                EntferneStatusmeldung(GetHauptdialog(), meldungGarleren)
            End If
        End If
    End Sub

#Region "Hilfen des Gestellsystemwechsels"

    Private Function GetHauptdialog() As FrmMain
        ' Every helper that needs the main dialog goes through this function, which reads the
        ' module-wide g_dlgMain.
        Return g_dlgMain
    End Function

    Private Sub ZeigeStatusmeldung(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        ' Both status helpers pass the main dialog as sender to the StatusMonitor event handling:
        ' this one sets a message, the next one resets it.
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(p_Sender, p_Meldung)
    End Sub

    Private Sub EntferneStatusmeldung(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(p_Sender, p_Meldung)
    End Sub

    Private Function GetDacheindeckung(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Galnelio.Typ.Dacheindeckung
        Return p_Dach.Dacheindeckung
    End Function

    Private Function GetDachart(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Galnelio.Typ.Dachart
        Return p_Dach.Dachart
    End Function

    Private Function IstDacheindeckung(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Vergleich As Galnelio.Typ.Dacheindeckung) As Boolean
        ' Plain enum equality. The handler uses this and IstDachart to test the global roof
        ' against TRAPEZBLECH and FLACHDACH.
        Return p_Dacheindeckung = p_Vergleich
    End Function

    Private Function IstDachart(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Vergleich As Galnelio.Typ.Dachart) As Boolean
        Return p_Dachart = p_Vergleich
    End Function

    ''' <summary>Das Gestellsystem (die Berechnung) eines Gestellsystems der Zeichnung.</summary>
    Private Function GetGestellsystem(ByVal p_System As PVscout.Dachzeichnung.BaseGestellsystem) As Galnelio.Interface.Gestellsystem.IGestellsystem
        ' The handler calls this only after TypeOf checks, so p_System is not Nothing there. The
        ' result itself may be Nothing, which the family branches test first.
        Return p_System.IGestellsystem
    End Function

    Private Sub SetGestellsystem(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem)
        p_Dach.Gestellsystem = p_Gestellsystem
    End Sub

    Private Function GetBaseGestellsystem(ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung) As PVscout.Dachzeichnung.BaseGestellsystem
        ' The handler reads this before storing and writes it afterwards, so altsystem keeps the
        ' previous system for the whole comparison.
        Return p_Dach.BaseGestellsystem
    End Function

    Private Sub SetBaseGestellsystem(ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_System As PVscout.Dachzeichnung.BaseGestellsystem)
        p_Dach.BaseGestellsystem = p_System
    End Sub

    Private Function GetPVModul(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Galnelio.Interface.Elektrik.IPVModul
        Return p_Dach.PVModul
    End Function

    Private Function GetRandOben(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Object
        Return p_Dach.RandOben
    End Function

    Private Function GetRandUnten(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Object
        Return p_Dach.RandUnten
    End Function

    Private Function GetRandLinks(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Object
        Return p_Dach.RandLinks
    End Function

    Private Function GetRandRechts(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Object
        Return p_Dach.RandRechts
    End Function

    ''' <summary>Der Rahmen des Hauptfensters, in dem die Ansichten stehen.</summary>
    Private Function GetMainFrame(ByVal p_Hauptdialog As FrmMain) As Galnelio.Controls.Navigation.UserMainFrame
        Return p_Hauptdialog.MainFrame
    End Function

    ''' <summary>Die im Rahmen gewählte (aktive) Ansicht.</summary>
    Private Function GetAktiveAnsicht(ByVal p_MainFrame As Galnelio.Controls.Navigation.UserMainFrame) As Object
        ' SelectedElement can be any view, which is why the handler checks its type before
        ' treating it as a roof drawing.
        Return p_MainFrame.SelectedElement
    End Function

    ''' <summary>
    ''' Die Zeichnung einer Dachansicht, ihre Daten und ihre Zeichenfläche. Ohne Dachansicht (Nothing)
    ''' ist auch das Ergebnis Nothing; die Aufrufe unten erhalten es so.
    ''' </summary>
    Private Function GetZeichnung(ByVal p_Ansicht As GUI.PVGenerator.UserDachZeichnung) As Galnelio.Dachzeichnung.UserRoofComplete
        If p_Ansicht Is Nothing Then Return Nothing
        Return p_Ansicht.Roof1
    End Function

    Private Function GetDaten(ByVal p_Zeichnung As Galnelio.Dachzeichnung.UserRoofComplete) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        If p_Zeichnung Is Nothing Then Return Nothing
        Return p_Zeichnung.DatenZeichnung
    End Function

    Private Function GetZeichenflaeche(ByVal p_Zeichnung As Galnelio.Dachzeichnung.UserRoofComplete) As Galnelio.Dachzeichnung.RoofElemente
        If p_Zeichnung Is Nothing Then Return Nothing
        Return p_Zeichnung.RoofElemente
    End Function

    ''' <summary>Die Dachdaten, die der Dachansicht zugrunde liegen: die des Dachs, an dem die Seite arbeitet (getAktuellesDach).</summary>
    Private Function GetGlobaleDachdaten() As PVscout.Dachzeichnung.DatenDachzeichnung
        Return getAktuellesDach()
    End Function

    Private Sub AktualisiereAnsicht(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente)
        ' From here on, the surface helpers return at once on Nothing. This lets the handler run
        ' through when no roof view is selected.
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.AktualisiereAnsicht()
    End Sub

    Private Function GetDachModus(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente) As Galnelio.Dachzeichnung.enumDachModus
        If p_Zeichenflaeche Is Nothing Then Return Nothing
        Return p_Zeichenflaeche.DachModus
    End Function

    Friend Sub SetDachModus(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Modus As Galnelio.Dachzeichnung.enumDachModus)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.DachModus = p_Modus
    End Sub

    Private Sub ZeichneNeu(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.Neuzeichnen()
    End Sub

    ''' <summary>Die Ränder der Zeichenfläche in Zentimetern.</summary>
    Private Sub SetRandOben(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Rand_cm As Single)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.RandOben_cm = p_Rand_cm
    End Sub

    Private Sub SetRandUnten(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Rand_cm As Single)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.RandUnten_cm = p_Rand_cm
    End Sub

    Private Sub SetRandLinks(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Rand_cm As Single)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.RandLinks_cm = p_Rand_cm
    End Sub

    Private Sub SetRandRechts(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Rand_cm As Single)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.RandRechts_cm = p_Rand_cm
    End Sub

    ''' <summary>Die Dachfläche der Dachdaten, in die Zeichenfläche der Zeichnung übernommen.</summary>
    Private Function GetDachflaeche(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Object
        Return p_Dach.Dachflaeche
    End Function

    Private Sub SetDachflaeche(ByVal p_Zeichnung As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_Dachflaeche As Object)
        ' Only the drawing is checked for Nothing; the area is written straight to its
        ' RoofElemente.
        If p_Zeichnung Is Nothing Then Return
        p_Zeichnung.RoofElemente.Dachflaeche = p_Dachflaeche
    End Sub

    ''' <summary>
    ''' Ob das Gestellsystem Module hochkant (längs) bzw. quer tragen kann, für die Dachkonstruktion
    ''' des Dachs, auf dem es liegt (HochkantmontageMoeglich/QuermontageMoeglich); ohne System oder
    ''' Dach nicht.
    ''' </summary>
    Private Function IstLaengsformatMoeglich(ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal p_PVModul As Galnelio.Interface.Elektrik.IPVModul) As Boolean
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = GetGlobaleDachdaten()
        ' The roof comes from the global roof data on every call. Old and new systems are
        ' therefore checked against the same construction within one handler run.
        If p_Gestellsystem Is Nothing OrElse dach Is Nothing Then Return False
        Return p_Gestellsystem.HochkantmontageMoeglich(dach.DachKonstruktion)
    End Function

    Private Function IstQuerformatMoeglich(ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal p_PVModul As Galnelio.Interface.Elektrik.IPVModul) As Boolean
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = GetGlobaleDachdaten()
        If p_Gestellsystem Is Nothing OrElse dach Is Nothing Then Return False
        Return p_Gestellsystem.QuermontageMoeglich(dach.DachKonstruktion)
    End Function

    ''' <summary>Die Art des Obrotor-Gestells (GsysArt).</summary>
    Private Function GetObrotorTyp(ByVal p_System As PVscout.BaseGestellsystem.Obrotor) As Global.Obrotor.Typ.Gestellsystem
        Return p_System.GsysArt
    End Function

    ''' <summary>Das Gestellsystem (die Berechnung) des Gestellsystems eines Dachs; ohne Dach oder System Nothing.</summary>
    Private Function GetAktivesGestellsystem(ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.Gestellsystem.IGestellsystem
        ' Unlike GetGestellsystem, this tolerates a Nothing roof or base system. That matters for
        ' the message checks at the end of the handler, which call it without their own guard.
        If p_Dach Is Nothing OrElse p_Dach.BaseGestellsystem Is Nothing Then Return Nothing
        Return p_Dach.BaseGestellsystem.IGestellsystem
    End Function

    ''' <summary>Typ und Variante eines Velterex-Gestells: seine Gestellsystemart und die Gestellsystemart auf dem Dach.</summary>
    Private Function GetVelterexTyp(ByVal p_System As PVscout.BaseGestellsystem.Velterex) As Global.Ixdalio.Typ.GestellsystemArt
        Return p_System.Gestellsystemart
    End Function

    Private Function GetVelterexVariante(ByVal p_System As PVscout.BaseGestellsystem.Velterex) As Global.Ixdalio.Typ.GestellsystemArt
        Return p_System.GestellsystemArtAufDach
    End Function

    Private Function SindVerschieden(ByVal p_A As Global.Ixdalio.Typ.GestellsystemArt, ByVal p_B As Global.Ixdalio.Typ.GestellsystemArt) As Boolean
        Return p_A <> p_B
    End Function

    ''' <summary>Ob bei Garleren die Anzahl der Modulbügel von Hand gesetzt ist.</summary>
    Private Function HatManuelleModulbuegel(ByVal p_Garleren As PVscout.Gestellsystem.Welvotia.Garleren) As Boolean
        Return p_Garleren.ManuelleanzahlModulbuegel
    End Function

    ''' <summary>
    ''' Das Gestellsystem, das die Oberfläche des Gestellsystemdialogs beschreibt, neu aus ihren Werten
    ''' erzeugt (erstelleGestellsystemVonGUI); so wird mit einer eigenen Kopie weitergearbeitet.
    ''' </summary>
    Private Function Klone(ByVal p_Oberflaeche As Object, ByVal p_DatenVonOberflaecheUebernehmen As Boolean) As Object
        ' The cast throws InvalidCastException when p_Oberflaeche does not implement
        ' IUserGestellsystemTyp. The Boolean is forwarded unchanged.
        Return CType(p_Oberflaeche, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(p_DatenVonOberflaecheUebernehmen)
    End Function

    ''' <summary>
    ''' Das System eines Gestellsystems: seine Klasse (mit oder ohne Namensraum), die Variante: der Text,
    ''' den das System von sich gibt (ohne eigenen Text wieder die Klasse).
    ''' </summary>
    Private Function GetSystemName(ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal p_MitNamensraum As Boolean) As String
        ' With p_MitNamensraum True the full type name including its namespace is returned,
        ' otherwise only the class name. For example, two classes both named Trapez in different
        ' namespaces match only with False.
        If p_MitNamensraum Then Return p_Gestellsystem.GetType().FullName
        Return p_Gestellsystem.GetType().Name
    End Function

    Private Function GetVariantenName(ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal p_MitNamensraum As Boolean) As String
        ' ToString on a class that does not override it returns the full type name. With False,
        ' that text is shortened to the class name so that it matches GetSystemName; overridden
        ' text is returned unchanged in both modes.
        Dim text As String = p_Gestellsystem.ToString()
        If Not p_MitNamensraum AndAlso text = p_Gestellsystem.GetType().FullName Then Return p_Gestellsystem.GetType().Name
        Return text
    End Function

    ''' <summary>Ob das Gestellsystem (die Berechnung) eines Systems in seiner Trapezblech-Ausführung liegt (TrapezAktiv); Systeme ohne sie nicht.</summary>
    Private Function IstTrapezAktiv(ByVal p_System As PVscout.Dachzeichnung.BaseGestellsystem) As Boolean
        ' Reflection lets one helper serve every family. A missing inner system or a missing
        ' TrapezAktiv property gives False; otherwise the property value is converted with CBool.
        Dim gestellsystem As Object = GetGestellsystem(p_System)
        If gestellsystem Is Nothing Then Return False
        Dim eigenschaft As System.Reflection.PropertyInfo = gestellsystem.GetType().GetProperty("TrapezAktiv")
        If eigenschaft Is Nothing Then Return False
        Return CBool(eigenschaft.GetValue(gestellsystem, Nothing))
    End Function

    Private Function GetTrapezTypCalnovia(ByVal p_System As PVscout.BaseGestellsystem.Calnovia) As Boolean
        ' This wrapper and the other TrapezTyp wrappers except Lanvotra all reduce to
        ' IstTrapezAktiv and differ only in their parameter type.
        Return IstTrapezAktiv(p_System)
    End Function

    Private Function GetTrapezTypLANNELIA(ByVal p_System As PVscout.BaseGestellsystem.LANNELIA) As Boolean
        Return IstTrapezAktiv(p_System)
    End Function

    Private Function GetTrapezTypRallaTix(ByVal p_System As PVscout.BaseGestellsystem.RallaTix) As Boolean
        Return IstTrapezAktiv(p_System)
    End Function

    ''' <summary>Bei Lanvotra das Befestigungselement für Trapezblech, das das System selbst wählt.</summary>
    Private Function GetTrapezTypLanvotra(ByVal p_System As PVscout.BaseGestellsystem.Lanvotra) As Global.Lanvotra.Typ.BefestigungselementBfmTrapez
        Return p_System.BefestigungselementBfmTrapez
    End Function

    Private Function GetTrapezTypMiveTro(ByVal p_System As PVscout.BaseGestellsystem.MiveTro) As Boolean
        Return IstTrapezAktiv(p_System)
    End Function

    Private Function GetTrapezTypIXRATEC(ByVal p_System As PVscout.BaseGestellsystem.IXRATEC) As Boolean
        Return IstTrapezAktiv(p_System)
    End Function

    Private Function GetTrapezTypWelvinex(ByVal p_System As PVscout.BaseGestellsystem.welvinex) As Boolean
        Return IstTrapezAktiv(p_System)
    End Function

    Private Function GetTrapezTypZenlalio(ByVal p_System As PVscout.BaseGestellsystem.Zenlalio) As Boolean
        Return IstTrapezAktiv(p_System)
    End Function

    Private Function GetTrapezTypElmenia(ByVal p_System As PVscout.BaseGestellsystem.elmenia) As Boolean
        Return IstTrapezAktiv(p_System)
    End Function

    ''' <summary>Die Art des Flachdachsystems: aufgeständert oder nicht.</summary>
    Private Function GetFlachdachTyp(ByVal p_System As PVscout.Dachzeichnung.BaseGestellsystem) As Boolean
        ' Called on both outer systems. The handler compares the two results only when the global
        ' roof is FLACHDACH.
        Return p_System.istAufstaenderung()
    End Function

    ''' <summary>Der Aufständerungswinkel eines SingleFix; 0: keiner gesetzt.</summary>
    Private Function GetNeigungswinkel(ByVal p_SingleFix As PVscout.Gestellsystem.Calnovia.SingleFix) As Decimal
        ' The angle is read through the IGestellsystem interface, and HatWert treats 0 as unset.
        Return CType(p_SingleFix, Galnelio.Interface.Gestellsystem.IGestellsystem).Aufstaenderungswinkel_Grad
    End Function

    Private Function HatWert(ByVal p_Winkel As Decimal) As Boolean
        Return p_Winkel <> 0D
    End Function

    Private Function IstUngleich(ByVal p_A As Decimal, ByVal p_B As Decimal) As Boolean
        Return p_A <> p_B
    End Function

    ''' <summary>Das Klemmsystem eines Calnovia-Gestells (sein Textschlüssel).</summary>
    Private Function GetCalnoviaSystemCode(ByVal p_System As PVscout.BaseGestellsystem.Calnovia) As String
        ' A Calnovia without a clamp system yields String.Empty, so two such systems do not differ
        ' on this key.
        If p_System.Klemmsystem Is Nothing Then Return String.Empty
        Return p_System.Klemmsystem.TextKey
    End Function

    ''' <summary>Ob zwei Velterex-Gestelle in den Einstellungen gleich sind, die der Dialog setzt.</summary>
    Private Function IstGleichesVelterexSystem(ByVal p_Alt As PVscout.BaseGestellsystem.Velterex, ByVal p_Neu As PVscout.BaseGestellsystem.Velterex) As Boolean
        ' AndAlso stops at the first differing setting. Dachbefestigung goes through
        ' Object.Equals, which treats two Nothing values as equal and a single Nothing as
        ' different.
        Return p_Alt.Schienenfarbe = p_Neu.Schienenfarbe AndAlso
            p_Alt.Kreuzverbund = p_Neu.Kreuzverbund AndAlso
            p_Alt.SchienenKlemmenTyp = p_Neu.SchienenKlemmenTyp AndAlso
            p_Alt.MaterialDachkonstruktion = p_Neu.MaterialDachkonstruktion AndAlso
            p_Alt.Kantenschutz = p_Neu.Kantenschutz AndAlso
            Object.Equals(p_Alt.Dachbefestigung, p_Neu.Dachbefestigung)
    End Function

    Private Sub LoescheModulfelder(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.deleteAllModulFields()
    End Sub

    ''' <summary>Entfernt die Module mit den Schienen und Befestigungspunkten, die für sie gelegt sind.</summary>
    Private Sub LoescheBelegung(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente)
        If p_Zeichenflaeche Is Nothing Then Return
        ' The modules are removed through the surface first; then the rail list and the rafter
        ' points are emptied, so nothing placed for the old system remains on the surface.
        p_Zeichenflaeche.LoescheModule()
        p_Zeichenflaeche.ListeSchienen.Clear()
        p_Zeichenflaeche.RafterPoints.Clear()
    End Sub

    Private Sub SetzeNeuberechnung(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Notwendig As Boolean)
        If p_Zeichenflaeche Is Nothing Then Return
        ' Only sets the flag. The handler passes True both on the new-layout path and on the
        ' changed path.
        p_Zeichenflaeche.StatikNeuBerechnenNotwendig = p_Notwendig
    End Sub

    ''' <summary>Die Nachberechnung des Dachs verwerfen und (p_NeuBerechnen) neu rechnen.</summary>
    Private Sub BerechneNeu(ByVal p_Zeichenflaeche As Galnelio.Dachzeichnung.RoofElemente, ByVal p_zeigeKeineMeldungAn As Boolean, ByVal p_NeuBerechnen As Boolean)
        If p_Zeichenflaeche Is Nothing Then Return
        p_Zeichenflaeche.LoescheDachnachberechung(p_zeigeKeineMeldungAn, p_NeuBerechnen)
    End Sub

    ''' <summary>Eine Meldung ins Protokoll (die Konsole) schreiben; ohne Fehler und Text nichts.</summary>
    Private Sub SchreibeProtokoll(ByVal p_Fehler As Exception, ByVal p_Text As String)
        If p_Fehler Is Nothing AndAlso String.IsNullOrEmpty(p_Text) Then Return
        ' With an exception, its message and stack trace are appended directly after the text,
        ' with no separator.
        Console.WriteLine(p_Text & If(p_Fehler Is Nothing, "", p_Fehler.Message & p_Fehler.StackTrace))
    End Sub

    ''' <summary>Die Standardränder des Dachs für die Dachart und das neue Gestellsystem.</summary>
    Private Sub PasseGestellsystemAn(ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_System As PVscout.Dachzeichnung.BaseGestellsystem)
        If p_Dach Is Nothing Then Return
        ' Only the roof data is guarded; p_System is handed on unchanged to setzeStandardDachRand.
        p_Dach.setzeStandardDachRand(p_Dachart, p_System)
    End Sub

    Private Sub AktualisiereZeichnung(ByVal p_Zeichnung As Galnelio.Dachzeichnung.UserRoofComplete)
        If p_Zeichnung Is Nothing Then Return
        p_Zeichnung.AktualisiereAnsicht()
    End Sub

    ''' <summary>Die Dachansicht im aktuellen Modus neu aufbauen (p_Wechseln: auch wenn er gleich bleibt, neu setzen).</summary>
    Private Sub WechsleModus(ByVal p_Ansicht As GUI.PVGenerator.UserDachZeichnung, ByVal p_Modus As Galnelio.Dachzeichnung.enumDachModus, ByVal p_mitDlgAnzeigen As Boolean)
        If p_Ansicht Is Nothing Then Return
        ' Sets the surface mode first, then lets the view react through
        ' WelvotiaAufDachmodusAenderungReagiert. The handler passes the current mode and False.
        SetDachModus(GetZeichenflaeche(GetZeichnung(p_Ansicht)), p_Modus)
        p_Ansicht.WelvotiaAufDachmodusAenderungReagiert(p_Modus, p_mitDlgAnzeigen)
    End Sub

    ''' <summary>Die Schaltflächen des Dachzeichnungsmenüs zum Setzen der Module für das Gestellsystem (das Modul braucht es dafür nicht).</summary>
    Private Sub AktualisiereMenue(ByVal p_Menue As GUI.PVGenerator.UserMenuDachzeichnung, ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal p_PVModul As Galnelio.Interface.Elektrik.IPVModul, ByVal p_System As PVscout.Dachzeichnung.BaseGestellsystem)
        If p_Menue Is Nothing Then Return
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = GetGlobaleDachdaten()
        ' The roof construction comes from the global roof data and is Nothing when there is no
        ' roof.
        p_Menue.AktiviereButtonsFuerModulplatzieren(p_Gestellsystem, If(dach Is Nothing, Nothing, dach.DachKonstruktion), p_System)
    End Sub

#End Region


End Module
