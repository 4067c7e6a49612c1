' Resolves an article number to a catalogue article, choosing which catalogue lookups to run from
' the article group passed in. Single-catalogue groups go straight to one lookup. Screws, hooks,
' clamps, rails, substructures and stands first ask the general catalogue (screws excepted), then
' manufacturer catalogues in a fixed order, each only if
' GestellsystemManager.getMoeglicheHersteller() lists that manufacturer. Without a group, most
' catalogues are tried in one long fixed sequence with no manufacturer filter, and any exception
' there becomes Nothing. In every path the first non-Nothing result wins, and Nothing means not
' found.
Imports Galnelio.Typ
Imports PVscout.Gestellsystem

Partial Public Module ModPVscout

#Region "Datenbankstruktur"


    ''' <summary>
    ''' Returns Nothing when no lookup finds the number, or when the group matches none of the
    ''' branches below. Within a branch, a later catalogue is consulted only while the result is
    ''' still Nothing, so the order of the checks is the precedence rule: moving a block changes
    ''' which article wins when two catalogues hold the same number. Exceptions thrown by lookups in
    ''' the group branches are not caught here and reach the caller; only the branch without a group
    ''' catches them.
    ''' </summary>
    Public Function g_dlgMain_holeArtiklemitArtikelnummer(ByVal p_Artikelnummer As String, ByVal p_artikelGruppe As ArtikelGruppe) As Galnelio.Artikel.Artikel

        ' PVMODUL through MONITORING_PVSCOUT, and AKKU further down, each map to a single lookup
        ' whose result is returned as it is, with no manufacturer filter and no fallback to
        ' another catalogue.
        If p_artikelGruppe = ArtikelGruppe.PVMODUL Then
            Return holePVmodul(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.WECHSELRICHTER Then
            Return holeWechselrichter(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.WRPAKET Then
            Return holeWRpaket(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.VERBINDUNG Then 'Verbindungsmittel
            Return holeVerbindung(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.FREISCHALTER Then
            Return holeFreischalter(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.DCOPTIMIZER Then
            Return holeDCOptimizer(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.KABEL Then
            Return holeKabel(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.MODULVERTEILER Then
            Return holeModulverteiler(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.MONITORING_PVSCOUT Then
            Return holePVscoutMonitoring(p_Artikelnummer)

        ElseIf p_artikelGruppe = ArtikelGruppe.SCHRAUBE Then
            ' Screws have no general-catalogue lookup, so the result starts as Nothing and the
            ' first enabled manufacturer among Calnovia, rallatix, Renvotro and Zenlalio is always
            ' asked. If none of these four is enabled, every screw number yields Nothing. Example:
            ' with only Renvotro and Zenlalio enabled and the number present in both,
            ' holeRenvotroSchraube answers and holeZenlalioSchraube is never called.
            Dim ergebnis As Galnelio.Artikel.Artikel = Nothing
            'Calnovia
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Calnovia) Then
                ergebnis = holeCalnoviaSchraube(p_Artikelnummer)
            End If
            'rallatix
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.rallatix) Then
                ergebnis = holemptecSchraube(p_Artikelnummer)
            End If
            'Renvotro
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Renvotro) Then
                ergebnis = holeRenvotroSchraube(p_Artikelnummer)
            End If
            'Zenlalio
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Zenlalio) Then
                ergebnis = holeZenlalioSchraube(p_Artikelnummer)
            End If

            Return ergebnis

        ElseIf p_artikelGruppe = ArtikelGruppe.HACKEN Then
            ' Roof hooks start from the general catalogue, and the manufacturers are asked only if
            ' it has no entry. Example: a number held by both Calnovia and rallatix returns the
            ' Calnovia hook while Calnovia is enabled, and the rallatix hook once Calnovia is
            ' removed from the enabled set.
            Dim dachhaken As Galnelio.Artikel.Artikel = holeDachhaken(p_Artikelnummer)
            'Velterex
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Velterex) Then
                ' This Velterex hook lookup is the only manufacturer call in this function that
                ' takes a second argument, passed as True.
                dachhaken = holeVelterexDachhaken(p_Artikelnummer, True)
            End If
            'Calnovia
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Calnovia) Then
                dachhaken = holeCalnoviaDachhaken(p_Artikelnummer)
            End If
            'rallatix
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.rallatix) Then
                dachhaken = holemptecDachhaken(p_Artikelnummer)
            End If
            'Lanvotra
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Lanvotra) Then
                dachhaken = holeLanvotraDachhaken(p_Artikelnummer)
            End If
            'IXRATEC
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.IXRATEC) Then
                dachhaken = holeIXRATECDachhaken(p_Artikelnummer)
            End If
            'welvinex
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.welvinex) Then
                dachhaken = holewelvinexDachhaken(p_Artikelnummer)
            End If
            'Renvotro
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Renvotro) Then
                dachhaken = holeRenvotroDachhaken(p_Artikelnummer)
            End If
            'Zenlalio
            If dachhaken Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Zenlalio) Then
                dachhaken = holeZenlalioDachhaken(p_Artikelnummer)
            End If

            ' The general-catalogue result is returned without any check against
            ' getMoeglicheHersteller(); the enabled set only gates the manufacturer lookups that
            ' follow it.
            Return dachhaken

        ElseIf p_artikelGruppe = ArtikelGruppe.KLEMMEN Then
            ' Clamps follow the same pattern, but rallatix is asked before Calnovia here, unlike for
            ' roof hooks.
            Dim ergebnis As Galnelio.Artikel.Artikel = holeKlemme(p_Artikelnummer)
            'Velterex
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Velterex) Then
                ' Example: with Velterex and rallatix both enabled, and a number missing from the
                ' general catalogue but present in both, the Velterex clamp is returned. With
                ' Velterex disabled, holemptecKlemme supplies it.
                ergebnis = holeVelterexKlemme(p_Artikelnummer)
            End If
            'rallatix
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.rallatix) Then
                ergebnis = holemptecKlemme(p_Artikelnummer)
            End If
            'Calnovia
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Calnovia) Then
                ergebnis = holeCalnoviaKlemme(p_Artikelnummer)
            End If
            'Lanvotra
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Lanvotra) Then
                ergebnis = holeLanvotraKlemme(p_Artikelnummer)
            End If
            'IXRATEC
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.IXRATEC) Then
                ergebnis = holeIXRATECKlemme(p_Artikelnummer)
            End If
            'welvinex
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.welvinex) Then
                ergebnis = holewelvinexKlemme(p_Artikelnummer)
            End If
            'Renvotro
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Renvotro) Then
                ergebnis = holeRenvotroKlemme(p_Artikelnummer)
            End If
            'Zenlalio
            If ergebnis Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Zenlalio) Then
                ergebnis = holeZenlalioKlemme(p_Artikelnummer)
            End If

            Return ergebnis

        ElseIf p_artikelGruppe = ArtikelGruppe.SCHIENE Then
            ' Rails use the clamp order: general catalogue, then Velterex, rallatix, Calnovia,
            ' Lanvotra, IXRATEC, welvinex, Renvotro, Zenlalio.
            Dim v_schiene As Galnelio.Artikel.Artikel = holeSchiene(p_Artikelnummer)
            'Velterex
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Velterex) Then
                ' Example: a rail number held by both rallatix and Calnovia, with both enabled,
                ' comes from the rallatix catalogue, whereas the same situation for hooks returns
                ' the Calnovia article.
                v_schiene = holeVelterexSchiene(p_Artikelnummer)
            End If
            'rallatix
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.rallatix) Then
                v_schiene = holemptecSchiene(p_Artikelnummer)
            End If
            'Calnovia
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Calnovia) Then
                v_schiene = holeCalnoviaSchiene(p_Artikelnummer)
            End If
            'Lanvotra
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Lanvotra) Then
                v_schiene = holeLanvotraSchiene(p_Artikelnummer)
            End If
            'IXRATEC
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.IXRATEC) Then
                v_schiene = holeIXRATECSchiene(p_Artikelnummer)
            End If
            'welvinex
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.welvinex) Then
                v_schiene = holewelvinexSchiene(p_Artikelnummer)
            End If
            'Renvotro
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Renvotro) Then
                v_schiene = holeRenvotroSchiene(p_Artikelnummer)
            End If
            'Zenlalio
            If v_schiene Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Zenlalio) Then
                v_schiene = holeZenlalioSchiene(p_Artikelnummer)
            End If

            Return v_schiene

        ElseIf p_artikelGruppe = ArtikelGruppe.UNTERKONSTRUKTRION Then
            ' Substructures are the only group where SelraRio is asked in addition to the
            ' manufacturers used for rails.
            Dim v_Unterkonstruktion As Galnelio.Artikel.Artikel = holeUnterkonstruktion(p_Artikelnummer)
            'Velterex
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Velterex) Then
                ' Velterex is asked before the rallatix block, so a Velterex or general-catalogue
                ' substructure with this number is returned before the Calnovia precedence rule
                ' below can apply.
                v_Unterkonstruktion = holeVelterexUnterkonstruktion(p_Artikelnummer)
            End If
            'rallatix
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.rallatix) Then
                ' With rallatix enabled, a Calnovia substructure with this number takes precedence
                ' over the rallatix one. This check does not look at whether Calnovia is among the
                ' enabled manufacturers. When it matches, the function returns here and skips
                ' every later manufacturer.
                If holeCalnoviaUnterkonstruktion(p_Artikelnummer) IsNot Nothing Then
                    ' holeCalnoviaUnterkonstruktion runs a second time here, so the article
                    ' returned comes from this second call, not the one tested above.
                    Return holeCalnoviaUnterkonstruktion(p_Artikelnummer)
                End If
                ' Example: rallatix and Calnovia enabled, number only in the Lanvotra catalogue.
                ' The Calnovia probe and this lookup both return Nothing, Calnovia is asked once
                ' more in the next block, and Lanvotra supplies the result if it is enabled.
                v_Unterkonstruktion = holemptecUnterkonstruktion(p_Artikelnummer)
            End If
            'Calnovia
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Calnovia) Then
                ' When rallatix is enabled, this lookup can only be reached if the Calnovia check
                ' above found nothing. The exception is an rallatix article already found, which
                ' skips it entirely.
                v_Unterkonstruktion = holeCalnoviaUnterkonstruktion(p_Artikelnummer)
            End If
            'Lanvotra
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Lanvotra) Then
                v_Unterkonstruktion = holeLanvotraUnterkonstruktion(p_Artikelnummer)
            End If
            'IXRATEC
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.IXRATEC) Then
                v_Unterkonstruktion = holeIXRATECUnterkonstruktion(p_Artikelnummer)
            End If
            'welvinex
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.welvinex) Then
                v_Unterkonstruktion = holewelvinexUnterkonstruktion(p_Artikelnummer)
            End If
            'SelraRio
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.SelraRio) Then
                ' SelraRio sits between welvinex and Renvotro, so a number present in both the
                ' SelraRio and Renvotro catalogues comes from SelraRio when both are enabled.
                v_Unterkonstruktion = holeSelraRioUnterkonstruktion(p_Artikelnummer)
            End If
            'Renvotro
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Renvotro) Then
                v_Unterkonstruktion = holeRenvotroUnterkonstruktion(p_Artikelnummer)
            End If
            'Zenlalio
            If v_Unterkonstruktion Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.Zenlalio) Then
                v_Unterkonstruktion = holeZenlalioUnterkonstruktion(p_Artikelnummer)
            End If

            Return v_Unterkonstruktion

        ElseIf p_artikelGruppe = ArtikelGruppe.STUETZEN Then
            ' Only rallatix and SelraRio are consulted for stands. Other enabled manufacturers
            ' have no effect on this group.
            Dim v_stuetze As Galnelio.Artikel.Artikel = holeStuetze(p_Artikelnummer)
            'rallatix
            If v_stuetze Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.rallatix) Then
                ' Example: the number is absent from holeStuetze and rallatix is enabled but lacks
                ' it. holemptecStuetze returns Nothing, and holeSelraRioStuetze supplies the stand
                ' if SelraRio is enabled.
                v_stuetze = holemptecStuetze(p_Artikelnummer)
            End If
            'SelraRio
            If v_stuetze Is Nothing AndAlso PVscout.Gestellsystem.GestellsystemManager.getMoeglicheHersteller().Contains(Hersteller.SelraRio) Then
                v_stuetze = holeSelraRioStuetze(p_Artikelnummer)
            End If

            Return v_stuetze

        ElseIf p_artikelGruppe = ArtikelGruppe.AKKU Then
            ' holeEnergiespeicher is reachable only through this group; the search without a group
            ' below never calls it.
            Return holeEnergiespeicher(p_Artikelnummer)

        ElseIf p_artikelGruppe Is Nothing Then
            'DATENBANKEN MANUELL DURCHSUCHEN
            Dim v_Ergebnis As Galnelio.Artikel.Artikel = Nothing
            ' Any exception ends the whole search with Nothing. This covers a throwing lookup,
            ' Equals on a Nothing number, and a failing stand list. As a result, a catalogue that
            ' fails early in the order hides matches that later catalogues would have returned.
            Try
                ' Catalogues are tried in this fixed order and the first hit wins. If the same
                ' number exists in several catalogues, the general catalogues beat the
                ' manufacturer ones, and Calnovia beats Renvotro, rallatix and Zenlalio. No
                ' enabled-manufacturer filter applies in this branch.
                v_Ergebnis = holeFreischalter(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeDachhaken(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeKabel(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeKlemme(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeModulverteiler(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holePVmodul(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeSchiene(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeUnterkonstruktion(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeVerbindung(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeWechselrichter(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                ' holeSonstigenArtikel is called only in this branch; no group above reaches it.
                v_Ergebnis = holeSonstigenArtikel(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeDCOptimizer(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeWRpaket(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holePVscoutMonitoring(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel1(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaDachhaken(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaKlemme(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaKlemme(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaSchiene(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel2(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaSchraube(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel3(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaUnterkonstruktion(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel4(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel5(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel6(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel7(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel8(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeCalnoviaArtikel9(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                ' If p_Artikelnummer is Nothing and the lookups above did not already throw,
                ' Equals throws a NullReferenceException here, which the Catch turns into Nothing.
                If p_Artikelnummer.Equals("") Then
                    ' The result is the clone of what holeRenvotroArtikel2 returns for an empty
                    ' number, with ArtNr set to the number passed in. If that lookup returns
                    ' Nothing, Clone throws, and the Catch ends the search with Nothing.
                    v_Ergebnis = CType(holeRenvotroArtikel2("").Clone(), Galnelio.Artikel.Artikel)
                    If v_Ergebnis IsNot Nothing Then
                        v_Ergebnis.ArtNr = p_Artikelnummer
                        Return v_Ergebnis
                    End If
                End If
                ' The Renvotro, rallatix and Zenlalio catalogues are searched here whether or not those
                ' manufacturers are enabled for the plan.
                v_Ergebnis = holeRenvotroArtikel1(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroArtikel2(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroArtikel3(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroArtikel4(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroArtikel5(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroArtikel6(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroArtikel7(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroSchiene(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroDachhaken(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroKlemme(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroSchraube(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeRenvotroUnterkonstruktion(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecArtikel1(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecArtikel2(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecArtikel3(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecArtikel4(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecArtikel5(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecDachhaken(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecKlemme(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecSchiene(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecSchraube(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecStuetze(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holemptecUnterkonstruktion(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeZenlalioDachhaken(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeZenlalioKlemme(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeZenlalioSchiene(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeZenlalioSchraube(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
                v_Ergebnis = holeZenlalioUnterkonstruktion(p_Artikelnummer)
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis

                ' Stands are found here by scanning the whole list from getStuetzenDatabase()
                ' instead of through a lookup function. The loop has no early exit, so if several
                ' entries share the number, the last one in the list is returned, unlike the
                ' first-hit rule used everywhere else. A Nothing list makes For Each throw, and
                ' the Catch then returns Nothing.
                Dim v_Stuetzenliste As List(Of PVscout.Artikel.Stuetzen) = getStuetzenDatabase()
                For Each v_stuetze As PVscout.Artikel.Stuetzen In v_Stuetzenliste
                    If v_stuetze.ArtNr = p_Artikelnummer Then
                        v_Ergebnis = v_stuetze
                    End If
                Next
                ' When no stand matches, v_Ergebnis is still Nothing here, and control leaves the
                ' Try and reaches the final Return Nothing.
                If v_Ergebnis IsNot Nothing Then Return v_Ergebnis
            Catch ex As Exception
                ' The exception is neither logged nor rethrown, so the caller receives the same
                ' Nothing as for a number that no catalogue holds.
                Return Nothing
            End Try
        End If

        ' Reached for a group value that none of the branches above matches. It is also reached by
        ' a groupless search that ran through every catalogue and the stand list without a hit.
        Return Nothing
    End Function


#End Region

End Module
