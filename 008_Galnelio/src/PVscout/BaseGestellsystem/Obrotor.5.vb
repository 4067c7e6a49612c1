' Checks, for trapezoidal sheet roofs, whether an Obrotor mounting layout passes two load proofs:
' one for the fasteners in the sheet and one for the rail. Both shared functions build the same
' list of roof zones from the roof type and pick steel or Aluminium165 sheet from the base
' material. They then loop over the zones and stop at the first zone that fails. For each zone,
' the uplift load and the sheet's permissible anchor load give the number of holding-down points;
' the load is divided by that number and compared with a permissible value. Both expect
' p_dz.BaseGestellsystem to be an Obrotor.
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface.Statik
Imports Galnelio.Lastberechnung
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports System.Globalization
Imports Zaltanex.Typ
Imports Obrotor.Modulfeld

Namespace PVscout.BaseGestellsystem
    Partial Public Class Obrotor
        Inherits PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable

        ''' <summary>
        ''' Returns False as soon as a zone yields no valid holding-down point count or a per-point
        ''' ratio below 1; otherwise it returns True.
        ''' </summary>
        Public Shared Function Trapez_NachweisBefestigerErfuellt(ByVal p_dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Boolean
            Dim g As Obrotor
            Dim blech As Blech
            Dim blechart As Blechart
            Dim Dachart As Galnelio.Typ.Dachart
            Dim bIsOK As Boolean
            Dim j As Integer
            Dim m As Galnelio.Artikel.PVModul
            Dim lAP As List(Of CalvetraBerechnung.DachbereichVerfeinert)
            Dim iAnzNP As Integer
            Dim fAbhebungProJ_kN, fAbhebung_kN, fBefest_kN As Double

            bIsOK = True
            ' The Normal zone is always checked. Flat roofs add Rand and Eck, mono-pitch roofs add
            ' five edge and corner zones, and every other roof type adds Rand, RandOrtgang and
            ' Eck.
            lAP = New List(Of CalvetraBerechnung.DachbereichVerfeinert)
            lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Normal)

            If p_dz.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Eck)
            ElseIf p_dz.Dachart = Galnelio.Typ.Dachart.PULTDACH Then
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand0)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand180)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.EckTief)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.EckHoch)
            Else
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Eck)
            End If

            Dachart = p_dz.Dachart
            j = p_dz.AbstandDachkonstruktion_cm
            ' TryCast gives Nothing for any other system type, and the next line then throws, so
            ' callers must pass a drawing whose system is an Obrotor.
            g = TryCast(p_dz.BaseGestellsystem, Obrotor)
            m = g.Modul

            ' The sheet material follows the base material: an aluminium base picks Aluminium165,
            ' and anything else gives steel.
            blechart = Blechart.Stahl
            If p_dz.BasisMaterial = Galnelio.Typ.Materialart.Aluminium Then
                blechart = Blechart.Aluminium165
            End If

            blech = New Blech(p_dz.Blechdicke_mm, blechart)

            For Each db In lAP

                fAbhebung_kN = Abhebelast_kN(g.Dachneigung_Grad, db, Dachart, j, m)

                ' The permissible anchor load comes in newtons and is divided by 1000 to match the
                ' uplift in kN.
                iAnzNP = AnzahlNiederhaltendePunkte(fAbhebung_kN, blech.getZulaessigeAnkerbelastung_N(g.Befestiger) / 1000)

                ' A count of -1 means no point count fits, so the whole proof fails and the
                ' remaining zones are skipped.
                If iAnzNP = -1 Then
                    bIsOK = False
                    Exit For
                End If

                fAbhebungProJ_kN = fAbhebung_kN / iAnzNP

                fBefest_kN = blech.getZulaessigeAnkerbelastung_N(g.Befestiger) / 1000

                ' A non-negative per-point load passes without a ratio check. A ratio above 5
                ' passes as ample safety and a ratio below 1 fails. A ratio from 1 to 5 hits no
                ' branch, so the zone also passes.
                If fAbhebungProJ_kN >= 0 Then
                    'OK

                ElseIf fBefest_kN / fAbhebungProJ_kN > 5 Then
                    'OK
                    'ausreichender Sicherheitsfaktor 5

                ElseIf fBefest_kN / fAbhebungProJ_kN < 1 Then
                    bIsOK = False
                    Exit For
                End If

            Next

            Return bIsOK

        End Function

        ''' <summary>
        ''' Uses the same zone loop as the fastener proof, but compares the permissible rail load
        ''' with the larger of snow and wind pressure per holding-down point. It applies only to
        ''' E-module mounting.
        ''' </summary>
        Public Shared Function Trapez_NachweisSchieneErfuellt(ByVal p_Projekt As Projekt, ByVal p_dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Boolean
            Dim Lastberechnung As Galnelio.Lastberechnung.LastberechnungAllgemein
            Dim g As Obrotor
            Dim blech As Blech
            Dim blechart As Blechart
            Dim cic As CultureInfo
            Dim Dachart As Galnelio.Typ.Dachart
            Dim d As Galnelio.Interface.Statik.IDach
            Dim bIsOK As Boolean
            Dim j As Integer
            Dim m As Galnelio.Artikel.PVModul
            Dim fLastfaktor As Double
            Dim s As Galnelio.Interface.Statik.IStandort
            Dim lAP As List(Of CalvetraBerechnung.DachbereichVerfeinert)
            Dim iAnzNP As Integer
            Dim fLastProPunkt_kN, fSchneelast_kN, fWinddruck_kN, fAbhebung_kN, fSchiene_kN As Double

            g = TryCast(p_dz.BaseGestellsystem, Obrotor)

            ' Layouts without E-module mounting need no rail proof and pass at once.
            If Not g.IsE_Modul_Montage Then
                Return True
            End If

            bIsOK = True
            lAP = New List(Of CalvetraBerechnung.DachbereichVerfeinert)
            lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Normal)

            If p_dz.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Eck)
            ElseIf p_dz.Dachart = Galnelio.Typ.Dachart.PULTDACH Then
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand0)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand180)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.EckTief)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.EckHoch)
            Else
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Rand)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.RandOrtgang)
                lAP.Add(CalvetraBerechnung.DachbereichVerfeinert.Eck)
            End If

            Dachart = p_dz.Dachart
            j = p_dz.AbstandDachkonstruktion_cm
            m = g.Modul

            cic = Nothing
            ' An unknown language and region combination makes GetCultureInfo throw; the load
            ' calculation then gets Nothing as its culture instead of aborting.
            Try
                cic = CultureInfo.GetCultureInfo(p_Projekt.Land.Sprache, p_Projekt.Land.Region)
            Catch ex As Exception
                cic = Nothing
            End Try

            s = p_Projekt.Standort
            d = p_dz.Dach

            Lastberechnung = Nothing
            ' Wall-hook projects take manually entered wind and snow values, while all others
            ' derive their loads from the site and the roof.
            If p_Projekt.IsWandhaken Then
                Lastberechnung = New Galnelio.Lastberechnung.LastberechnungAllgemein(cic, holeWinddruckManuell(p_Projekt), holeSchneelastAmBodenManuell(p_Projekt)) ' the zones hold no kN value: the project's wind and snow values, as Mach1 reads them
            Else
                Lastberechnung = New Galnelio.Lastberechnung.LastberechnungAllgemein(cic, s, d, True, False)
            End If

            fLastfaktor = Lastberechnung.Gesamtlast_kN_pro_m2 ' 003's sum of snow and wind load on the roof

            blechart = Blechart.Stahl
            If p_dz.BasisMaterial = Galnelio.Typ.Materialart.Aluminium Then
                blechart = Blechart.Aluminium165
            End If

            blech = New Blech(p_dz.Blechdicke_mm, blechart)

            ' Threshold for the safety factor; ratios above it pass outright.
            Dim fSchutzfaktor_Boden_zu_Dach As Double = 5
            For Each db In lAP

                fSchneelast_kN = Schneelast_kN(g.Dachneigung_Grad, fLastfaktor, db, Dachart, j, m)
                fWinddruck_kN = Winddrucklast_kN(g.Dachneigung_Grad, fLastfaktor, db, Dachart, j, m)
                fAbhebung_kN = Abhebelast_kN(g.Dachneigung_Grad, db, Dachart, j, m)

                ' The point count still comes from the uplift, even though the load compared below
                ' is snow or wind.
                iAnzNP = AnzahlNiederhaltendePunkte(fAbhebung_kN, blech.getZulaessigeAnkerbelastung_N(g.Befestiger) / 1000)

                If iAnzNP = -1 Then
                    bIsOK = False
                    Exit For
                End If

                ' Only the governing load, the larger of snow and wind, is spread over the points.
                fLastProPunkt_kN = Math.Max(fSchneelast_kN, fWinddruck_kN) / iAnzNP

                ' The permissible rail load depends only on the distance to the roof structure in
                ' cm.
                fSchiene_kN = ZulaessigeSchienenlast_kN(j)

                ' Example: a rail load of 3.0 kN against 1.2 kN per point gives 2.5, which is
                ' neither above 5 nor below 1, so the zone passes. A rail load of 0.9 kN would
                ' give 0.75 and fail the proof.
                If fSchiene_kN / fLastProPunkt_kN > fSchutzfaktor_Boden_zu_Dach Then
                    'OK
                    'ausreichender Sicherheitsfaktor 5

                ElseIf fSchiene_kN / fLastProPunkt_kN < 1 Then
                    bIsOK = False
                    Exit For
                End If

            Next

            ' True only if no zone produced a count of -1 or a ratio below 1.
            Return bIsOK
        End Function

    End Class
End Namespace
