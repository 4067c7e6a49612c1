' Checks the clamps that hold modules on a sloped roof and sizes how many go on a base rail.
' Self-weight and snow are split into components normal and parallel to the slope, and wind
' pressure and suction coefficients come from per-zone roof tables; the three loads are weighted
' by the factor set of one of three load combinations. Anzahl.anzahlBereichX packs its inputs into
' a Schnittgroessen, Lasten reads loads and factor tables from it, and Axial divides the governing
' force by an allowable axial load. ErrorMesg turns a clamp density into a localized warning, and
' VerteilungAufGrundSchienen derives a clamp count and spacing from rail geometry. The only shared
' state is static tables and indices filled in shared constructors, so the calls need no
' particular order.
Namespace Calnovia.de
''' <summary>
''' Has no members of its own; it only groups the nested helper classes below.
''' </summary>
Public Class StatikKlemme


    Public Class ErrorMesg
        ''' <summary>
        ''' The constant values are lookup keys handed to the language service, not the displayed
        ''' text.
        ''' </summary>
        Public Const MESG_1_BEFSTIGUNGSMITTELPROKREUZUNGZUGERING As String = "MESG_1_BEFSTIGUNGSMITTELPROKREUZUNGZUGERING" 'Anzahhl an haken pro Schien ist zu nierdig!
        Public Const MESG_2_BEFSTIGUNGSMITTELPROKREUZUNGZUGERING As String = "MESG_2_BEFSTIGUNGSMITTELPROKREUZUNGZUGERING" 'Der Modulrahmen ist kleiner als 2 * Abstand!
        ''' <summary>
        ''' Returns an empty string when the density is within limits, otherwise the localized text
        ''' for one key. Example: silicon module, height 1.6 m, raster 1.0 m gives a distance of 0.8
        ''' and thresholds 2.5 and 1.25; a density of 3 yields MESG_1, a density of 2 yields MESG_2
        ''' and a density of 1 yields an empty string.
        ''' </summary>
        Public Shared Function getError(ByVal p_AnzahlHacken_BereichH_ProQuadratmeter As Decimal, ByVal p_ModuleHoehe_m As Decimal, ByVal p_Modul_typ As Galnelio.Typ.Zellenmaterial, ByVal p_rastermassung_m As Decimal) As String
            Dim Abstand As Decimal
            Dim mesg As String = String.Empty

            ' Silicon modules use half the module height as the distance; every other cell
            ' material uses the full height.
            If p_Modul_typ = Galnelio.Typ.Zellenmaterial.SILIZIUM Then
                Abstand = p_ModuleHoehe_m / 2
            Else
                Abstand = p_ModuleHoehe_m
            End If

            ' The 2/… threshold is twice the 1/… one for positive inputs, so it is tested first
            ' and the ElseIf only catches densities between the two. A height or raster of zero
            ' makes the Decimal division throw DivideByZeroException.
            If p_AnzahlHacken_BereichH_ProQuadratmeter > 2 / Abstand / p_rastermassung_m Then
                mesg = Galnelio.Sprache.Sprache.GetInstance.getText(MESG_1_BEFSTIGUNGSMITTELPROKREUZUNGZUGERING)
            ElseIf p_AnzahlHacken_BereichH_ProQuadratmeter > 1 / Abstand / p_rastermassung_m Then
                mesg = Galnelio.Sprache.Sprache.GetInstance.getText(MESG_2_BEFSTIGUNGSMITTELPROKREUZUNGZUGERING)
            End If
            Return mesg
        End Function
    End Class


#Region "Anzahl"
    Public Class Anzahl

        ''' <summary>
        ''' Returns the axial utilisation divided by the field area height times raster, boxed in an
        ''' Object. Example: utilisation 0.6, height 1.5 m, raster 1.0 m gives 0.4. For a clamp type
        ''' other than the two Axial handles, the -1 from Axial comes through as a negative value.
        ''' </summary>
        Public Shared Function anzahlBereichX(ByVal p_zone As Zone, ByVal p_modulgewicht_kNProQuadratmeter As Decimal, ByVal p_schneelast_kNProQuadratmeter As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_modultechnologie_typ As Galnelio.Typ.Zellenmaterial, ByVal p_dachart_typ As Galnelio.Typ.Dachart, ByVal p_neigung_grad As Decimal, ByVal p_ModulHohe_m As Decimal, ByVal p_rastermass_m As Decimal, ByVal p_auskragung_m As Decimal, ByVal p_anzahlModulfelder As Integer, ByVal p_klemme As Galnelio.Typ.Dacheindeckung) As Object
            Dim data As New Schnittgroessen(p_modulgewicht_kNProQuadratmeter, p_schneelast_kNProQuadratmeter, p_windlast_kNProQuadratmeter, p_modultechnologie_typ, p_dachart_typ, p_neigung_grad, p_ModulHohe_m, p_rastermass_m, p_auskragung_m)
            Return Axial.getAusnutzungAxial(data, p_zone, p_anzahlModulfelder, p_klemme) / p_ModulHohe_m / p_rastermass_m
        End Function

        ''' <summary>
        ''' Converts degrees to radians and goes through Double, so the result has Double precision,
        ''' not Decimal precision.
        ''' </summary>
        Public Shared Function sin(ByVal p_neigung_grad As Decimal) As Decimal
            Return CDec(Math.Sin(CDbl(p_neigung_grad) * Math.PI / 180))
        End Function

        Public Shared Function cos(ByVal p_neigung_grad As Decimal) As Decimal
            Return CDec(Math.Cos(CDbl(p_neigung_grad) * Math.PI / 180))
        End Function

#Region "Eigenlast"
        Public Class Eigenlast

            ''' <summary>
            ''' Returns the module weight unchanged; the two factors of 1 do not alter it.
            ''' </summary>
            Public Shared Function gv_kNProQuadratmeter(ByVal p_modulgewicht_kNProQuadratmeter As Decimal) As Decimal
                Return p_modulgewicht_kNProQuadratmeter * 1 * 1
            End Function

            ''' <summary>
            ''' Component normal to the slope: weight times cos. Example: 0.2 kN/m² at 30° gives
            ''' about 0.173.
            ''' </summary>
            Public Shared Function gz_kNProQuadratmeter(ByVal p_neigung_grad As Decimal, ByVal p_modulgewicht_kNProQuadratmeter As Decimal) As Decimal
                Return gv_kNProQuadratmeter(p_modulgewicht_kNProQuadratmeter) * cos(p_neigung_grad)
            End Function
            ''' <summary>
            ''' Component along the slope: weight times sin. Example: 0.2 kN/m² at 30° gives 0.1.
            ''' </summary>
            Public Shared Function gy_kNProQuadratmeter(ByVal p_neigung_grad As Decimal, ByVal p_modulgewicht_kNProQuadratmeter As Decimal) As Decimal
                Return gv_kNProQuadratmeter(p_modulgewicht_kNProQuadratmeter) * sin(p_neigung_grad)
            End Function

        End Class
#End Region


#Region "Schneelast"
        Public Class Schneelast
            ''' <summary>
            ''' Multiplies the snow load by cos once, and the two functions below apply sin or cos
            ''' on top of that. Example at 30° with 1.0 kN/m²: sv 0.866, sz 0.75 (cos squared), sy
            ''' 0.433.
            ''' </summary>
            Public Shared Function sv_kNProQuadratmeter(ByVal p_neigung_grad As Decimal, ByVal p_schneelast_kNProQuadratmeter As Decimal) As Decimal
                Return p_schneelast_kNProQuadratmeter * 1 * cos(p_neigung_grad)
            End Function
            Public Shared Function sz_kNProQuadratmeter(ByVal p_neigung_grad As Decimal, ByVal p_schneelast_kNProQuadratmeter As Decimal) As Decimal
                Return sv_kNProQuadratmeter(p_neigung_grad, p_schneelast_kNProQuadratmeter) * cos(p_neigung_grad)
            End Function
            Public Shared Function sy_kNProQuadratmeter(ByVal p_neigung_grad As Decimal, ByVal p_schneelast_kNProQuadratmeter As Decimal) As Decimal
                Return sv_kNProQuadratmeter(p_neigung_grad, p_schneelast_kNProQuadratmeter) * sin(p_neigung_grad)
            End Function

        End Class
#End Region


#Region "Windlast"
        Public Class Windlast
            ''' <summary>
            ''' Column indices into the wind tables, with F=0, G=1, H=2. This order differs from the
            ''' Zone enum (H=0, G=1, F=2), so Zone values must not be passed here directly;
            ''' Windlast_Sog maps them explicitly.
            ''' </summary>
            Private Shared c_zoneH As Integer
            Private Shared c_zoneF As Integer
            Private Shared c_zoneG As Integer

            ''' <summary>
            ''' Index 3 selects the pressure column, which is shared by all zones.
            ''' </summary>
            Private Shared c_druck As Integer

            Shared Sub New()
                c_druck = 3
                c_zoneF = 0
                c_zoneG = 1
                c_zoneH = 2


            End Sub

            ''' <summary>
            ''' All three cf1 functions pass c_druck, so they return the same coefficient whatever
            ''' the zone in their name.
            ''' </summary>
            Public Shared Function cf1ZoneH(ByVal p_neigung_grad As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                Return druck(p_neigung_grad, p_dachTyp, c_druck)
            End Function
            Public Shared Function cf1ZoneF(ByVal p_neigung_grad As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                Return druck(p_neigung_grad, p_dachTyp, c_druck)
            End Function
            Public Shared Function cf1ZoneG(ByVal p_neigung_grad As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                Return druck(p_neigung_grad, p_dachTyp, c_druck)
            End Function
            ''' <summary>
            ''' Chooses the gable-roof table only for SATTELDACH; every other roof type reads the
            ''' mono-pitch table. The dachTyp arrives as Object, and the shared Equals compares it
            ''' as a boxed enum value.
            ''' </summary>
            Private Shared Function druck(ByVal p_neigung_grad As Decimal, ByVal p_dachTyp As Object, ByVal p_zone As Integer) As Decimal
                ' CInt rounds to the nearest whole degree with ties to even (12.5 becomes 12, 13.5
                ' becomes 14), because the tables are looked up by integer angle.
                Dim neigung As Integer = CInt(p_neigung_grad)
                If Galnelio.Typ.Dachart.Equals(p_dachTyp, Galnelio.Typ.Dachart.SATTELDACH) Then
                    Return CDec(Calnovia.[Const].WindDruck.GetDruckAusSatteldach3(neigung, p_zone))
                Else
                    Return CDec(Calnovia.[Const].WindDruck.GetDruckAusPultdach3(neigung, p_zone))
                End If
            End Function

            ''' <summary>
            ''' Unlike cf1, these pass the zone's own column, so suction differs between H, G and F.
            ''' </summary>
            Public Shared Function cf2ZoneH(ByVal p_neigung_grad As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                Return druck(p_neigung_grad, p_dachTyp, c_zoneH)
            End Function
            Public Shared Function cf2ZoneG(ByVal p_neigung_grad As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                Return druck(p_neigung_grad, p_dachTyp, c_zoneG)
            End Function
            Public Shared Function cf2ZoneF(ByVal p_neigung_grad As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                Return druck(p_neigung_grad, p_dachTyp, c_zoneF)
            End Function

#Region "Winddruck"
            Public Class Winddruck
                ''' <summary>
                ''' Coefficient times the characteristic wind load; the three zone variants give
                ''' equal results because they all use the pressure column.
                ''' </summary>
                Public Shared Function wdz_kNProQuadratmeterZoneH(ByVal p_neigung_grad As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                    Return cf1ZoneH(p_neigung_grad, p_dachTyp) * p_windlast_kNProQuadratmeter
                End Function
                Public Shared Function wdz_kNProQuadratmeterZoneG(ByVal p_neigung_grad As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                    Return cf1ZoneG(p_neigung_grad, p_dachTyp) * p_windlast_kNProQuadratmeter
                End Function
                Public Shared Function wdz_kNProQuadratmeterZoneF(ByVal p_neigung_grad As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                    Return cf1ZoneF(p_neigung_grad, p_dachTyp) * p_windlast_kNProQuadratmeter
                End Function
            End Class
#End Region

#Region "Windsog"
            Public Class Windsog
                ''' <summary>
                ''' Coefficient times the characteristic wind load, using the suction column of the
                ''' named zone.
                ''' </summary>
                Public Shared Function wdz_kNProQuadratmeterZoneH(ByVal p_neigung_grad As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                    Return cf2ZoneH(p_neigung_grad, p_dachTyp) * p_windlast_kNProQuadratmeter
                End Function
                Public Shared Function wdz_kNProQuadratmeterZoneG(ByVal p_neigung_grad As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                    Return cf2ZoneG(p_neigung_grad, p_dachTyp) * p_windlast_kNProQuadratmeter
                End Function
                Public Shared Function wdz_kNProQuadratmeterZoneF(ByVal p_neigung_grad As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_dachTyp As Galnelio.Typ.Dachart) As Decimal
                    Return cf2ZoneF(p_neigung_grad, p_dachTyp) * p_windlast_kNProQuadratmeter
                End Function
            End Class
#End Region
        End Class
#End Region

        Public Class Axial

            ''' <summary>
            ''' Returns the ratio of force to allowed capacity for BLECHFALZ and TRAPEZBLECH, and -1
            ''' for any other cover type. The screw count cancels in the denominator, since
            ''' getZulassigeAxialBelastung_kN divides by it and the return multiplies by it again,
            ''' which leaves 1.5 times Nz.
            ''' </summary>
            Public Shared Function getAusnutzungAxial(ByVal data As Schnittgroessen, ByVal p_zone As Zone, ByVal p_anzahlModulfelder As Integer, ByVal p_klemme As Galnelio.Typ.Dacheindeckung) As Decimal
                Dim zugKraftEinFeld_kN As Decimal, druckKraftEinfeld_kN As Decimal
                Dim experimentelleNz_kN As Decimal, anzahlSchrauben As Integer, zulassigeAxialBelastung_kN As Decimal

                'Bauteil: Modulklemme
                anzahlSchrauben = 1

                'umstand: Axialbelastung auf die Klemme; Wert: Nz
                experimentelleNz_kN = 1.63

                ' Both forces are computed before the branch, although the TRAPEZBLECH branch uses
                ' only the tensile one.
                zugKraftEinFeld_kN = Lasten.getZugKraft_kN(data, p_zone, p_anzahlModulfelder)
                druckKraftEinfeld_kN = Lasten.getDruckKraft_kN(data, p_zone, p_anzahlModulfelder)

                If p_klemme = Galnelio.Typ.Dacheindeckung.BLECHFALZ Then
                    'Bauteil: Modulklemme
                    anzahlSchrauben = 1

                    'umstand: Axialbelastung auf die Klemme; Wert: Nz
                    experimentelleNz_kN = 1.63
                    ' With 1 screw and Nz 1.63, the allowed load is 1.63 × 1.5 = 2.445 kN.
                    zulassigeAxialBelastung_kN = getZulassigeAxialBelastung_kN(anzahlSchrauben, experimentelleNz_kN)

                    ' Compression and the absolute tension are compared, so the larger of the two
                    ' governs. Example: compression 1.2 kN and tension -2.0 kN give 2.0 / 2.445 ≈
                    ' 0.818.
                    Return Math.Max(druckKraftEinfeld_kN, Math.Abs(zugKraftEinFeld_kN)) / (anzahlSchrauben * zulassigeAxialBelastung_kN)
                ElseIf p_klemme = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                    'Bauteil: Modulklemme
                    anzahlSchrauben = 6

                    'umstand: Axialbelastung auf die Klemme; Wert: Nz
                    experimentelleNz_kN = 1.17
                    ' With 6 screws and Nz 1.17, the allowed load per screw is 1.17 × 1.5 / 6 =
                    ' 0.2925 kN, and the total is 1.755 kN.
                    zulassigeAxialBelastung_kN = getZulassigeAxialBelastung_kN(anzahlSchrauben, experimentelleNz_kN)

                    ' Only the absolute tension counts here. Example: tension -2.0 kN gives 2.0 /
                    ' 1.755 ≈ 1.14.
                    Return Math.Abs(zugKraftEinFeld_kN) / (anzahlSchrauben * zulassigeAxialBelastung_kN)
                End If
                ' Marks an unhandled cover type; anzahlBereichX passes this value on after
                ' dividing it by the area.
                Return -1
            End Function

            Private Shared Function getZulassigeAxialBelastung_kN(ByVal p_anzahlSchrauben As Integer, ByVal p_experimantelNz_kN As Decimal) As Decimal
                ' Computes 1.5 times Nz divided by the screw count, in Double, then converts the
                ' result back to Decimal.
                Return CDec(CDbl(p_experimantelNz_kN) * 1.5 / p_anzahlSchrauben)
            End Function
        End Class

#Region "Lasten"
        Public Class Lasten

            ''' <summary>
            ''' Caps the module-field count, and so the factor index, at 3 (index 2).
            ''' </summary>
            Private Shared c_MaximaleAnzahlVonModulfelder As Integer
            ''' <summary>
            ''' Index 3 - 1 = 2 selects lastB_Senkrecht_kN from the four-element summary array.
            ''' </summary>
            Private Shared zugKraftUndDruckIndex As Integer

            Shared Sub New()
                c_MaximaleAnzahlVonModulfelder = 3
                zugKraftUndDruckIndex = 3
            End Sub


            Public Shared Function getDruckKraft_kN(ByVal data As Schnittgroessen, ByVal p_zone As Zone, ByVal p_anzahlModulfelder As Integer) As Decimal
                ' Compression is the larger vertical force in region B across combinations EINS
                ' and ZWEI, which both use wind pressure.
                Return Math.Max(getLastKombinationenX_ZusammenFassung_kN(data, p_zone, Lastkombination.EINS, p_anzahlModulfelder)(zugKraftUndDruckIndex - 1), getLastKombinationenX_ZusammenFassung_kN(data, p_zone, Lastkombination.ZWEI, p_anzahlModulfelder)(zugKraftUndDruckIndex - 1))
            End Function

            Public Shared Function getZugKraft_kN(ByVal data As Schnittgroessen, ByVal p_zone As Zone, ByVal p_anzahlModulfelder As Integer) As Decimal
                ' Tension comes from combination DREI, which uses zone suction and a snow factor
                ' of 0; Axial takes its absolute value.
                Return getLastKombinationenX_ZusammenFassung_kN(data, p_zone, Lastkombination.DREI, p_anzahlModulfelder)(zugKraftUndDruckIndex - 1)
            End Function

            ''' <summary>
            ''' Returns four values in a fixed order: A vertical, A horizontal, B vertical, B
            ''' horizontal. The callers read index 2.
            ''' </summary>
            Private Shared Function getLastKombinationenX_ZusammenFassung_kN(ByVal data As Object, _
                                                                             ByVal p_zone As Anzahl.Zone, _
                                                                             ByVal p_lastkombination As Anzahl.Lastkombination, _
                                                                             ByVal p_anzahlModulfelder As Integer) As Decimal()

                Dim lastA_Senkrecht_kN As Decimal = -1
                Dim lastA_Waagrecht_kN As Decimal = -1
                Dim lastB_Senkrecht_kN As Decimal = -1
                Dim lastB_Waagrecht_kN As Decimal = -1

                ' A count of 0 or below is not clamped, and it leads to a negative index and an
                ' IndexOutOfRangeException below.
                If p_anzahlModulfelder > c_MaximaleAnzahlVonModulfelder Then
                    p_anzahlModulfelder = c_MaximaleAnzahlVonModulfelder
                End If

                ' After the clamp above, p_anzahlModulfelder - 1 is at most 2, so Math.Min picks
                ' the index that belongs to the number of module fields.
                lastA_Senkrecht_kN = getLastkombinationX_kN(data, p_zone, p_lastkombination, Bereich.A, False)(Math.Min(p_anzahlModulfelder - 1, c_MaximaleAnzahlVonModulfelder - 1))
                ' Passing True yields the components along the slope; for these, wind is always 0.
                lastA_Waagrecht_kN = getLastkombinationX_kN(data, p_zone, p_lastkombination, Bereich.A, True)(Math.Min(p_anzahlModulfelder - 1, c_MaximaleAnzahlVonModulfelder - 1))
                lastB_Senkrecht_kN = getLastkombinationX_kN(data, p_zone, p_lastkombination, Bereich.B, False)(Math.Min(p_anzahlModulfelder - 1, c_MaximaleAnzahlVonModulfelder - 1))
                lastB_Waagrecht_kN = getLastkombinationX_kN(data, p_zone, p_lastkombination, Bereich.B, True)(Math.Min(p_anzahlModulfelder - 1, c_MaximaleAnzahlVonModulfelder - 1))

                ' The upper bound 3 gives four elements, 0 to 3.
                Dim res(3) As Decimal
                res(0) = lastA_Senkrecht_kN
                res(1) = lastA_Waagrecht_kN
                res(2) = lastB_Senkrecht_kN
                res(3) = lastB_Waagrecht_kN

                Return res
            End Function


            ''' <summary>
            ''' Returns three forces, one per factor index 0 to 2. Each force is the sum of
            ''' self-weight, snow and wind, each scaled by its combination factor, a distribution
            ''' factor and the area of effective height times raster. CDec(p_waagrecht) becomes -1
            ''' for True and 0 for False, which is what the EigenLast and SchneeLast properties test
            ''' for.
            ''' </summary>
            Private Shared Function getLastkombinationX_kN(ByVal data As Object, _
                                                    ByVal p_zone As Zone, _
                                                    ByVal p_lastkombination As Lastkombination, _
                                                    ByVal p_Bereich As Bereich, _
                                                    ByVal p_waagrecht As Boolean) As Decimal()

                Dim res(2) As Decimal

                ' Returning Nothing makes the caller's indexing throw NullReferenceException.
                If data Is Nothing Then
                    Return Nothing
                End If

                ' Any object other than a Schnittgroessen fails this cast with
                ' InvalidCastException.
                Dim schnitt As Schnittgroessen = CType(data, Schnittgroessen)

                For index As Integer = 0 To 2
                    ' For region B, indices 1 and 2 use B's own factors and have no overhang
                    ' terms. Index 0 of region B and every index of region A take the Else path
                    ' with A's factors, so the 0 entries in the B tables are never read.
                    If index > 0 AndAlso p_Bereich = Bereich.B Then

                        ' Example, B index 2, combination EINS, vertical: G 0.15, S 0.75, W 0.3,
                        ' area 1.6 gives (1.35×1.1×0.15 + 1.5×1.2×0.75 + 0.9×1.2×0.3) × 1.6 =
                        ' 1.89675 × 1.6 ≈ 3.035 kN.
                        res(index) = schnitt.LastBeiwert(p_lastkombination)(0) _
                            * schnitt.KraftBeiwert_VollLast(p_Bereich)(index) _
                            * schnitt.EigenLast_kNProQuadratmeter(CDec(p_waagrecht)) _
                            * schnitt.Produkt_modulHohe_Eff_Rasterabstand_beidesIn_m _
                            + schnitt.LastBeiwert(p_lastkombination)(1) _
                            * schnitt.KraftBeiwert_TeilLast(p_Bereich)(index) _
                            * schnitt.SchneeLast_kNProQuadratmeter(CDec(p_waagrecht)) _
                            * schnitt.Produkt_modulHohe_Eff_Rasterabstand_beidesIn_m _
                            + schnitt.LastBeiwert(p_lastkombination)(2) _
                            * schnitt.KraftBeiwert_TeilLast(p_Bereich)(index) _
                            * schnitt.Windlast_kNProQuadratmeter(p_lastkombination, p_zone, p_waagrecht) _
                            * schnitt.Produkt_modulHohe_Eff_Rasterabstand_beidesIn_m

                    Else
                        ' The last three terms add the unfactored loads on the overhang area
                        ' (effective height times overhang), scaled only by the combination
                        ' factors. With a zero overhang they drop out, leaving, at index 0, half
                        ' of each factored field load.
                        res(index) = schnitt.LastBeiwert(p_lastkombination)(0) _
                            * schnitt.KraftBeiwert_VollLast(Bereich.A)(index) _
                            * schnitt.EigenLast_kNProQuadratmeter(CDec(p_waagrecht)) _
                            * schnitt.Produkt_modulHohe_Eff_Rasterabstand_beidesIn_m _
                            + schnitt.LastBeiwert(p_lastkombination)(1) _
                            * schnitt.KraftBeiwert_TeilLast(Bereich.A)(index) _
                            * schnitt.SchneeLast_kNProQuadratmeter(CDec(p_waagrecht)) _
                            * schnitt.Produkt_modulHohe_Eff_Rasterabstand_beidesIn_m _
                            + schnitt.LastBeiwert(p_lastkombination)(2) _
                            * schnitt.KraftBeiwert_TeilLast(Bereich.A)(index) _
                            * schnitt.Windlast_kNProQuadratmeter(p_lastkombination, p_zone, p_waagrecht) _
                            * schnitt.Produkt_modulHohe_Eff_Rasterabstand_beidesIn_m _
                            + schnitt.LastBeiwert(p_lastkombination)(0) _
                            * schnitt.EigenLast_kNProQuadratmeter(CDec(p_waagrecht)) _
                            * schnitt.Produkt_modulHohe_Eff_auskragung_bedesIn_m _
                            + schnitt.LastBeiwert(p_lastkombination)(1) _
                            * schnitt.SchneeLast_kNProQuadratmeter(CDec(p_waagrecht)) _
                            * schnitt.Produkt_modulHohe_Eff_auskragung_bedesIn_m _
                            + schnitt.LastBeiwert(p_lastkombination)(2) _
                            * schnitt.Windlast_kNProQuadratmeter(p_lastkombination, p_zone, p_waagrecht) _
                            * schnitt.Produkt_modulHohe_Eff_auskragung_bedesIn_m

                    End If
                Next index

                Return res
            End Function

        End Class
#End Region

        ''' <summary>
        ''' Holds one set of inputs and derives the load components and factor tables from them;
        ''' every calculation happens on read, and nothing is cached.
        ''' </summary>
        Public Class Schnittgroessen

#Region "Static"
            'Lastverteilungsfaktoren: berechnung der Lastkombinaionen
            Public Shared c_FaktorLastkombinaiont1() As Decimal
            ''' <summary>
            ''' Each combination array holds three factors in a fixed order: self-weight, snow,
            ''' wind.
            ''' </summary>
            Public Shared c_FaktorLastkombinaiont2() As Decimal
            Public Shared c_FaktorLastkombinaiont3() As Decimal

            ''' <summary>
            ''' These tables are indexed by the clamped module-field count minus 1: A tables at
            ''' indices 0 to 2, B tables at indices 1 to 2.
            ''' </summary>
            Public Shared c_KraftFaktorenAVollLast() As Decimal
            Public Shared c_KraftFaktorenATeilLast() As Decimal
            Public Shared c_KraftFaktorenBVollLast() As Decimal
            Public Shared c_KraftFaktorenBTeilLast() As Decimal

            ''' <summary>
            ''' A shared constructor runs once before the first access to the class, so the tables
            ''' are filled before any property returns them.
            ''' </summary>
            Shared Sub New()

                'Lastverteilungsfaktoren: berechnung der Lastkombinaionen
                ReDim c_FaktorLastkombinaiont1(2)
                c_FaktorLastkombinaiont1(0) = 1.35
                c_FaktorLastkombinaiont1(1) = 1.5
                c_FaktorLastkombinaiont1(2) = 0.9
                ReDim c_FaktorLastkombinaiont2(2)
                c_FaktorLastkombinaiont2(0) = 1.35
                c_FaktorLastkombinaiont2(1) = 0.75
                c_FaktorLastkombinaiont2(2) = 1.5
                ReDim c_FaktorLastkombinaiont3(2)
                ' Combination three uses 0.9 for self-weight and 0 for snow, which together with
                ' suction gives the tension case.
                c_FaktorLastkombinaiont3(0) = 0.9
                c_FaktorLastkombinaiont3(1) = 0
                c_FaktorLastkombinaiont3(2) = 1.5

                'Lastverteilung Vollast
                ReDim c_KraftFaktorenAVollLast(2)
                ' Indices 0 to 2 match the loop in getLastkombinationX_kN; the number of module
                ' fields picks the index that reaches the clamp check.
                c_KraftFaktorenAVollLast(0) = 0.5
                c_KraftFaktorenAVollLast(1) = 0.375
                c_KraftFaktorenAVollLast(2) = 0.4
                'Lastverteilung Teillast
                ReDim c_KraftFaktorenATeilLast(2)
                c_KraftFaktorenATeilLast(0) = 0.5
                c_KraftFaktorenATeilLast(1) = 0.438
                c_KraftFaktorenATeilLast(2) = 0.45

                'Lastverteilung Vollast
                ReDim c_KraftFaktorenBVollLast(2)
                ' B index 0 is 0; getLastkombinationX_kN uses A factors at index 0, so this entry
                ' is not read there.
                c_KraftFaktorenBVollLast(0) = 0
                c_KraftFaktorenBVollLast(1) = 1.25
                c_KraftFaktorenBVollLast(2) = 1.1
                'Lastverteilung Teillast
                ReDim c_KraftFaktorenBTeilLast(2)
                c_KraftFaktorenBTeilLast(0) = 0
                c_KraftFaktorenBTeilLast(1) = 1.25
                c_KraftFaktorenBTeilLast(2) = 1.2

            End Sub

#End Region


            ''' <summary>
            ''' The -1 defaults are overwritten by the only constructor, so a constructed instance
            ''' never keeps them.
            ''' </summary>
            Private m_modulgewicht_kNProQuadratmeter As Decimal = -1
            Private m_schneelast_kNProQuadratmeter As Decimal = -1
            Private m_windlast_kNProQuadratmeter As Decimal = -1

            Private m_modulHohe_m As Decimal = -1
            ''' <summary>
            ''' Assigning Nothing to an enum field gives it the value 0.
            ''' </summary>
            Private m_modultechnologie_typ As Galnelio.Typ.Zellenmaterial = Nothing
            Private m_dachart_typ As Galnelio.Typ.Dachart = Nothing
            Private m_neigung_grad As Decimal = -1   'Dachneigung

            Private m_rastermass_m As Decimal = -1
            Private m_auskragung_m As Decimal = -1

            ''' <summary>
            ''' Stores the inputs as given, without range checks; zero or negative dimensions flow
            ''' straight into the areas.
            ''' </summary>
            Public Sub New(ByVal p_modulgewicht_kNProQuadratmeter As Decimal, ByVal p_schneelast_kNProQuadratmeter As Decimal, ByVal p_windlast_kNProQuadratmeter As Decimal, ByVal p_modultechnologie_typ As Galnelio.Typ.Zellenmaterial, ByVal p_dachart_typ As Galnelio.Typ.Dachart, ByVal p_neigung_grad As Decimal, ByVal p_ModulHohe_m As Decimal, ByVal p_rastermass_m As Decimal, ByVal p_auskragung_m As Decimal)
                m_modulgewicht_kNProQuadratmeter = p_modulgewicht_kNProQuadratmeter
                m_schneelast_kNProQuadratmeter = p_schneelast_kNProQuadratmeter
                m_windlast_kNProQuadratmeter = p_windlast_kNProQuadratmeter

                m_modultechnologie_typ = p_modultechnologie_typ
                m_dachart_typ = p_dachart_typ
                m_neigung_grad = p_neigung_grad

                m_modulHohe_m = p_ModulHohe_m
                m_rastermass_m = p_rastermass_m
                m_auskragung_m = p_auskragung_m
            End Sub

            ''' <summary>
            ''' CIS modules count with twice the module height; every other material uses the height
            ''' as given. Example: height 1.2 m gives 2.4 m for CIS.
            ''' </summary>
            Private ReadOnly Property getModule_Hoehe_Effektiv_m() As Decimal
                Get
                    If m_modultechnologie_typ = Galnelio.Typ.Zellenmaterial.CIS Then
                        Return m_modulHohe_m * 2
                    Else
                        Return m_modulHohe_m
                    End If
                End Get
            End Property
            Public ReadOnly Property Produkt_modulHohe_Eff_Rasterabstand_beidesIn_m() As Decimal
                Get
                    ' Area carried by one field. Example: effective height 1.6 m and raster 1.0 m
                    ' give 1.6 m².
                    Return getModule_Hoehe_Effektiv_m() * m_rastermass_m
                End Get
            End Property
            Public ReadOnly Property Produkt_modulHohe_Eff_auskragung_bedesIn_m() As Decimal
                Get
                    ' Area of the overhang strip; with an overhang of 0 it is 0, and the overhang
                    ' terms in the sums vanish.
                    Return getModule_Hoehe_Effektiv_m() * m_auskragung_m
                End Get
            End Property

            Private ReadOnly Property EigenLast_Senkrecht_kNProQuadratmeter() As Decimal
                Get
                    Return Eigenlast.gz_kNProQuadratmeter(m_neigung_grad, m_modulgewicht_kNProQuadratmeter)
                End Get
            End Property
            Private ReadOnly Property SchneeLast_Senkrecht_kNProQuadratmeter() As Decimal
                Get
                    Return Schneelast.sz_kNProQuadratmeter(m_neigung_grad, m_schneelast_kNProQuadratmeter)
                End Get
            End Property
            Private ReadOnly Property EigenLast_Waagrecht_kNProQuadratmeter() As Decimal
                Get
                    Return Eigenlast.gy_kNProQuadratmeter(m_neigung_grad, m_modulgewicht_kNProQuadratmeter)
                End Get
            End Property
            Private ReadOnly Property SchneeLast_Waagrecht_kNProQuadratmeter() As Decimal
                Get
                    Return Schneelast.sy_kNProQuadratmeter(m_neigung_grad, m_schneelast_kNProQuadratmeter)
                End Get
            End Property

            ''' <summary>
            ''' Default property, so schnitt(x) also reads it. The value -1 (CDec(True)) selects the
            ''' component along the slope; any other value, including 0, selects the component
            ''' normal to it.
            ''' </summary>
            Default Public ReadOnly Property EigenLast_kNProQuadratmeter(ByVal p_waagrecht As Decimal) As Decimal
                Get
                    If p_waagrecht = -1 Then
                        Return EigenLast_Waagrecht_kNProQuadratmeter
                    Else
                        Return EigenLast_Senkrecht_kNProQuadratmeter
                    End If
                End Get
            End Property
            Public ReadOnly Property SchneeLast_kNProQuadratmeter(ByVal p_waagrecht As Decimal) As Decimal
                Get
                    ' Uses the same -1 test as EigenLast_kNProQuadratmeter, so both must receive
                    ' the same flag conversion.
                    If p_waagrecht = -1 Then
                        Return SchneeLast_Waagrecht_kNProQuadratmeter
                    Else
                        Return SchneeLast_Senkrecht_kNProQuadratmeter
                    End If
                End Get
            End Property

            Private ReadOnly Property Windlast_Druck() As Decimal
                Get
                    ' Always reads zone H; because every cf1 function uses the pressure column,
                    ' the zone makes no difference to the value.
                    Return Windlast.Winddruck.wdz_kNProQuadratmeterZoneH(m_neigung_grad, m_windlast_kNProQuadratmeter, m_dachart_typ)
                End Get
            End Property
            ''' <summary>
            ''' Maps each Zone value to the matching suction function. A value outside H, G and F
            ''' matches none of the branches, and the property returns the Decimal default 0.
            ''' </summary>
            Private ReadOnly Property Windlast_Sog(ByVal p_zone As Anzahl.Zone) As Decimal
                Get
                    If p_zone = Zone.H Then
                        Return Windlast.Windsog.wdz_kNProQuadratmeterZoneH(m_neigung_grad, m_windlast_kNProQuadratmeter, m_dachart_typ)
                    End If
                    If p_zone = Zone.F Then
                        Return Windlast.Windsog.wdz_kNProQuadratmeterZoneF(m_neigung_grad, m_windlast_kNProQuadratmeter, m_dachart_typ)
                    End If
                    If p_zone = Zone.G Then
                        Return Windlast.Windsog.wdz_kNProQuadratmeterZoneG(m_neigung_grad, m_windlast_kNProQuadratmeter, m_dachart_typ)
                    End If
                End Get
            End Property
            ''' <summary>
            ''' Combinations EINS and ZWEI use pressure, and DREI uses zone suction. Along the
            ''' slope, wind is always 0, and an unknown combination also gives 0.
            ''' </summary>
            Public ReadOnly Property Windlast_kNProQuadratmeter(ByVal p_lastkombination As Lastkombination, ByVal p_zone As Zone, Optional ByVal p_waagrecht As Boolean = False) As Decimal
                Get
                    If p_lastkombination = Lastkombination.EINS Then
                        If p_waagrecht Then
                            Return 0
                        Else
                            Return Windlast_Druck()
                        End If
                    ElseIf p_lastkombination = Lastkombination.ZWEI Then
                        If p_waagrecht Then
                            Return 0
                        Else
                            Return Windlast_Druck()
                        End If
                    ElseIf p_lastkombination = Lastkombination.DREI Then
                        If p_waagrecht Then
                            Return 0
                        Else
                            Return Windlast_Sog(p_zone)
                        End If
                    End If
                    Return 0
                End Get
            End Property


            ''' <summary>
            ''' Returns the shared static array itself, so a caller must not write to it, or every
            ''' later calculation would change.
            ''' </summary>
            Public ReadOnly Property KraftBeiwert_VollLast(ByVal p_bereich As Bereich) As Decimal()
                Get
                    If p_bereich = Bereich.A Then
                        Return c_KraftFaktorenAVollLast
                    Else
                        Return c_KraftFaktorenBVollLast
                    End If
                End Get
            End Property
            Public ReadOnly Property KraftBeiwert_TeilLast(ByVal p_bereich As Bereich) As Decimal()
                Get
                    If p_bereich = Bereich.A Then
                        Return c_KraftFaktorenATeilLast
                    Else
                        Return c_KraftFaktorenBTeilLast
                    End If
                End Get
            End Property
            ''' <summary>
            ''' Returns Nothing for an unknown combination, and indexing the result then throws
            ''' NullReferenceException.
            ''' </summary>
            Public ReadOnly Property LastBeiwert(ByVal p_lastkombination As Lastkombination) As Decimal()
                Get
                    If p_lastkombination = Lastkombination.EINS Then
                        Return c_FaktorLastkombinaiont1
                    ElseIf p_lastkombination = Lastkombination.ZWEI Then
                        Return c_FaktorLastkombinaiont2
                    ElseIf p_lastkombination = Lastkombination.DREI Then
                        Return c_FaktorLastkombinaiont3
                    End If
                    Return Nothing
                End Get
            End Property

        End Class

        Public Enum Bereich As Integer
            A = 0
            B = 1
        End Enum

        Public Enum Lastkombination As Integer
            EINS = 0
            ZWEI = 1
            DREI = 2
        End Enum

        ''' <summary>
        ''' The order H, G, F is not the table column order used in Windlast; see c_zoneF.
        ''' </summary>
        Public Enum Zone As Integer
            H = 0
            G = 1
            F = 2
        End Enum

    End Class
#End Region

#Region "VerteilungAufGrundSchienen"
    Public Class VerteilungAufGrundSchienen
        ''' <summary>
        ''' The safety clamp is added before rounding up; with 0 it adds nothing.
        ''' </summary>
        Private Shared c_sicherheitsKlemme As Integer

        Shared Sub New()
            c_sicherheitsKlemme = 0
        End Sub

        ''' <summary>
        ''' Returns a Decimal boxed in an Object. When the spacing equals the rail length (no direct
        ''' mounting, or non-silicon), the second term is exactly 2, so at least two clamps result.
        ''' A spacing of 0 throws DivideByZeroException.
        ''' </summary>
        Public Shared Function getAnzahl(ByVal p_modulefeldTiefe As Decimal, _
                                  ByVal p_rasterabstand As Decimal, _
                                  ByVal p_anzahlKlemmen_ProQuadratmeter As Decimal, _
                                  ByVal p_modulHohe_dieRichtigeHoheJeNachQueroderLange_m As Decimal, _
                                  ByVal p_modultyp As Galnelio.Typ.Zellenmaterial, _
                                  ByVal p_anzahlmoduleInReihe As Integer, _
                                  ByVal p_direktmontage As Boolean, Optional ByVal p_modul_SI_Breite_m As Decimal = -1) As Object


            Dim langeGrundTrager_m As Decimal = getLaengeGrundTraeger(p_modultyp, _
                                                                     p_modulHohe_dieRichtigeHoheJeNachQueroderLange_m, _
                                                                     p_anzahlmoduleInReihe)

            ' Only direct mounting of silicon modules uses the given module width; otherwise the
            ' rail length itself is the spacing limit.
            Dim minimalsterAbstandAufDerSchiene_m As Decimal = getMinimalstenAbstandAufDerSchiene(p_modultyp, _
                                                                                                 p_modul_SI_Breite_m, _
                                                                                                 langeGrundTrager_m, _
                                                                                                 p_direktmontage)

            'Wie viel Klemme
            Dim WieVielKlemmen_kommtInDas_Feld As Decimal = Math.Max(Math.Ceiling(p_modulefeldTiefe * p_rasterabstand * p_anzahlKlemmen_ProQuadratmeter + _
                                                                      c_sicherheitsKlemme), _
                                                                      langeGrundTrager_m / minimalsterAbstandAufDerSchiene_m + 1)

            ' The count is the larger of the area times density rounded up (2.5 becomes 3) and
            ' rail length / minimum spacing + 1. Example: depth 4, raster 1.0, density 1.3 gives
            ' 6; a rail of 4.0 m with a 1.0 m spacing gives 5.
            Return WieVielKlemmen_kommtInDas_Feld
        End Function

        ''' <summary>
        ''' Spacing is the rail length split into count - 1 gaps, capped by the minimum spacing.
        ''' Example: 3 silicon modules of 1.0 m, not direct: rail 2.5 m, limit 2.5 m; 6 clamps give
        ''' min(0.5, 2.5) = 0.5 m. A count of 1 makes the Decimal division throw
        ''' DivideByZeroException.
        ''' </summary>
        Public Shared Function getAbstand_m(ByVal p_modulHohe_dieRichtigeHoheJeNachQueroderLange_m As Decimal, _
                                            ByVal p_modultyp As Galnelio.Typ.Zellenmaterial, _
                                            ByVal p_anzahlmoduleInReihe As Integer, _
                                            ByVal p_anzahlKlemmen As Decimal, _
                                            ByVal p_direktmontage As Boolean, Optional ByVal p_modul_SI_Breite_m As Decimal = -1) As Decimal

            Dim langeGrundTrager_m As Decimal = getLaengeGrundTraeger(p_modultyp, _
                                                  p_modulHohe_dieRichtigeHoheJeNachQueroderLange_m, _
                                                  p_anzahlmoduleInReihe)

            Dim minimalsterAbstandAufDerSchiene_m As Decimal = getMinimalstenAbstandAufDerSchiene(p_modultyp, _
                                                                                     p_modul_SI_Breite_m, _
                                                                                     langeGrundTrager_m, _
                                                                                     p_direktmontage)

            Return Math.Min(langeGrundTrager_m / (p_anzahlKlemmen - 1), minimalsterAbstandAufDerSchiene_m)
        End Function


        ''' <summary>
        ''' CIS uses the full module count, while other materials subtract half a module. Example: 3
        ''' modules of 1.7 m give 5.1 m for CIS and 4.25 m otherwise.
        ''' </summary>
        Private Shared Function getLaengeGrundTraeger(ByVal p_modultyp As Object, _
                                               ByVal p_modulHohe_dieRichtigeHoheJeNachQueroderLange_m As Decimal, _
                                               ByVal p_anzahlmoduleInReihe As Integer) As Decimal
            Dim langeGrundTrager_m As Decimal = -1
            If CType(p_modultyp, Galnelio.Typ.Zellenmaterial) = Galnelio.Typ.Zellenmaterial.CIS Then
                langeGrundTrager_m = p_anzahlmoduleInReihe
            Else
                ' Subtracting 0.5 makes this a Double expression, which is stored back into the
                ' Decimal variable.
                langeGrundTrager_m = p_anzahlmoduleInReihe - 0.5
            End If
            Return CDec(langeGrundTrager_m * p_modulHohe_dieRichtigeHoheJeNachQueroderLange_m)
        End Function

        Private Shared Function getMinimalstenAbstandAufDerSchiene(ByVal p_modultyp As Object, _
                                                        ByVal p_modul_SI_Breite_m As Decimal, _
                                                        ByVal p_langeGrundTrager_m As Decimal, _
                                                        ByVal p_direktmontage As Boolean) As Decimal
            Dim minimalsterAbstandAufDerSchiene_m As Decimal = -1
            ' The modul type is cast from Object, so it must hold a Zellenmaterial value. The
            ' width defaults to -1 when omitted, and getAnzahl then gets a negative second term,
            ' so the area-based count decides.
            If p_direktmontage AndAlso CType(p_modultyp, Galnelio.Typ.Zellenmaterial) = Galnelio.Typ.Zellenmaterial.SILIZIUM Then
                minimalsterAbstandAufDerSchiene_m = p_modul_SI_Breite_m
            Else
                minimalsterAbstandAufDerSchiene_m = p_langeGrundTrager_m
            End If
            Return minimalsterAbstandAufDerSchiene_m
        End Function

    End Class
#End Region


End Class
End Namespace
