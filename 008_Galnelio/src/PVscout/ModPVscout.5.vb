' Keeps the roofs of the global project g_projekt in step with project-wide settings. One routine
' derives a snow load and a wind pressure from the project and its selected roof and writes them
' into the mounting frame of every roof whose values differ, re-checking that roof's mounting
' unless the load flag is set. Another routine turns flat roofs toward the project's sun azimuth
' and then has every roof's module layout recompute its sun incidence angle. A third binds the
' shared objLanguageString delegate to the text lookup of Sprache.Sprache. All three are private
' and work through shared state such as g_projekt, load and objLanguageString rather than through
' parameters or return values.
Imports System.Reflection
Imports Galnelio
Imports Galnelio.Translations
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung
Imports Galnelio.Artikel.Data
Imports Galnelio.Drucken
Imports Galnelio.berechnung

Imports PVscout.Localize
Imports PVscout.Lizenz
Imports PVscout.Anzeige
Imports PVscout.Anzeige.Forms
Imports PVscout.Dialoge
Imports PVscout.Gestellberechnung
Imports PVscout.Gestellsystem

Namespace Global
Public Module ModPVscout


#Region "Setze Menuepunkt aktiv oder inaktiv"

    ''' <summary>
    ''' Pushes one pair of load values into every roof's frame. The pair is worked out once, before
    ''' the loop, from the project and the currently selected roof only, so every roof receives the
    ''' same snow and wind values whatever its own data.
    ''' </summary>
    Private Sub SetzeIGestellsystemNeu()

        ' Item1 is used as the snow load on the ground and Item2 as the wind pressure, both in kN
        ' per m². The selected roof is cast to the PVscout DatenDachzeichnung type, so a selected
        ' roof of another type makes the cast throw before any roof is touched.
        Dim default_values As Tuple(Of Decimal, Decimal) = Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, CType(g_projekt.Dachzeichnungen.getSelectedDach(), PVscout.Dachzeichnung.DatenDachzeichnung))

        ' Each frame block below is a separate If, not ElseIf, so a frame whose type passes more
        ' than one TypeOf test would be updated by each of those blocks, and a frame matching none
        ' is left as it is.
        For Each dach As PVscout.Dachzeichnung.DatenDachzeichnung In g_projekt.listeDaecher

            ' The TypeOf test guards the repeated CType casts in this block, so each cast sees a
            ' frame of the tested type.
            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.Calnovia.BasisGestellsystem Then   'Prüft ob Calnovia ausgewählt
                ' The comparison is exact Decimal inequality on either value. Example: stored snow
                ' 0.85 and wind 0.50 against defaults 0.85 and 0.60 differ in wind only, yet both
                ' fields are rewritten and the roof is re-checked; stored values equal to both
                ' defaults skip the block entirely, so no re-check happens.
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Winddruck_kN_pro_m2 = default_values.Item2
                    ' The re-check with False runs only when the module's load flag is False;
                    ' while it is True the new loads are stored but CheckAufstaenderung is not
                    ' called for this roof.
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix Then   'Prüft ob RallaTix ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.Welvotia.Garleren Then           'Prüft ob Garleren ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra Then   'Prüft ob Lanvotra ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC Then   'Prüft ob IXRATEC ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.welvinex.BasisGestellWelvinex Then   'Prüft ob welvinex ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.welvinex.BasisGestellWelvinex).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.welvinex.BasisGestellWelvinex).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.welvinex.BasisGestellWelvinex).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.welvinex.BasisGestellWelvinex).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio Then   'Prüft ob SelraRio ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then   'Prüft ob Obrotor ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            ' Zenlalio and elmenia are the only frames in this loop that receive more than the two
            ' load values.
            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then   'Prüft ob Zenlalio ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).Winddruck_kN_pro_m2 = default_values.Item2
                    ' Zenlalio also takes technology, location and terrain category from the
                    ' project and drops its stored result. This only happens when a load differs,
                    ' so a change to these alone leaves the frame as it was.
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).setTechnologie(g_projekt.getTechnologie())
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).setStandort(g_projekt.getStandort())
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).GelaendeKategorie = g_projekt.getGelaendekategorie()
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).setErgebnis(Nothing)
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is PVscout.Gestellsystem.elmenia.BasisGestellelmenia Then   'Prüft ob elmenia ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).Winddruck_kN_pro_m2 = default_values.Item2
                    ' As with Zenlalio, the project settings are copied and the old result is
                    ' cleared only when snow or wind load differs.
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).setTechnologie(g_projekt.getTechnologie())
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).setStandort(g_projekt.getStandort())
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).GelaendeKategorie = g_projekt.getGelaendekategorie()
                    CType(dach.Aufstaenderung.Belegung.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).setErgebnis(Nothing)
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If

            ' This frame type is resolved from the Renvotro namespace rather than
            ' PVscout.Gestellsystem, but it follows the same compare, overwrite and re-check steps
            ' as the blocks above.
            If TypeOf dach.Aufstaenderung.Belegung.Gestell Is Renvotro.Gestellsystem.Basis Then       'Prüft ob Renvotro ausgewählt
                If CType(dach.Aufstaenderung.Belegung.Gestell, Renvotro.Gestellsystem.Basis).SchneelastAmBoden_kN_pro_m2 <> default_values.Item1 OrElse CType(dach.Aufstaenderung.Belegung.Gestell, Renvotro.Gestellsystem.Basis).Winddruck_kN_pro_m2 <> default_values.Item2 Then
                    CType(dach.Aufstaenderung.Belegung.Gestell, Renvotro.Gestellsystem.Basis).SchneelastAmBoden_kN_pro_m2 = default_values.Item1
                    CType(dach.Aufstaenderung.Belegung.Gestell, Renvotro.Gestellsystem.Basis).Winddruck_kN_pro_m2 = default_values.Item2
                    If Not load Then
                        dach.CheckAufstaenderung(False)
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#Region "Setze Sonneneinfallswinkel"

    ''' <summary>
    ''' Turns flat roofs toward the project's sun azimuth and then refreshes the sun incidence angle
    ''' of every roof's layout. Unlike SetzeIGestellsystemNeu, the re-check here is passed True and
    ''' is not held back by the load flag.
    ''' </summary>
    Private Sub setzeSonneneinfallswinkel()

        For Each dach As PVscout.Dachzeichnung.DatenDachzeichnung In g_projekt.listeDaecher()

            ' Only flat roofs are realigned; roofs of any other Dachart keep their orientation but
            ' still reach the incidence-angle refresh below.
            If dach.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                ' A tolerance of 2 degrees leaves roofs that are already close untouched. Example:
                ' orientation 180 with azimuth 183 gives 3, which triggers the update, while 181
                ' gives 1 and leaves the roof alone. The plain difference does not wrap around
                ' 360, so 359 against 1 yields 358 and also triggers the update.
                If Math.Abs(dach.Dachausrichtung_Grad() - g_projekt.Sonnenazimuth_Grad) > 2 Then
                    dach.setWindrichtung_Grad(g_projekt.Sonnenazimuth_Grad)
                    ' Dachausrichtung_Grad is read again after setWindrichtung_Grad, so the
                    ' mounting receives whatever orientation the roof reports once the new
                    ' direction is set, not the value compared above.
                    dach.getAufstaenderung().setDachausrichtung_Grad(dach.Dachausrichtung_Grad())
                    ' The mounting is re-checked only after its orientation has been copied, so
                    ' the check works with the updated angle.
                    dach.CheckAufstaenderung(True)
                End If
            End If

            ' Runs for every roof in the list and after any realignment in the same pass, so the
            ' angle is computed from the roof's current orientation.
            dach.getAufstaenderung().getBelegung().SetSonnenEinfallsWinkel()
        Next
    End Sub

#End Region

#Region "Delegationen"
    ''' <summary>
    ''' The (sender, e) signature lets this be attached as an event handler; neither argument is
    ''' used.
    ''' </summary>
    Private Sub bindingDelegations(ByVal sender As Object, ByVal e As Object)
        ' A plain assignment replaces any earlier target of the delegate rather than adding to it,
        ' so repeated runs leave getText as the single target.
        objLanguageString = AddressOf Sprache.Sprache.getText
    End Sub
#End Region

End Module
End Namespace
