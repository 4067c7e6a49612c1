' Prints the PV generator section of the roof drawing printout as stacked label/value rows. Each
' print call takes the current printing area and returns the area below the row it drew, so the
' next row starts there. The function prints a header, then module and rack figures and the
' generator power, and stops there for short printouts. Otherwise it adds load rows: Velterex
' values, or snow, combined and wind loads. For Obrotor racks it ends with either per-side rail
' totals and piece counts, or the uplift protection rail total. Load and Velterex figures come
' from the shared project object g_projekt.
Imports Galnelio.Interface

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

    ''' <summary>
    ''' Prints the PV generator block and returns the area below the last printed row. When the rack
    ''' is a Obrotor rack, p_isAbheben chooses what follows the load rows. False prints the rail
    ''' lengths and rail piece counts. True prints only the total uplift protection rail length.
    ''' </summary>
    Private Function druckePVGeneratorInformation(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_isAbheben As Boolean) As RectangleF
        ' Column width handed to every key/value row, so all values start at the same column.
        Dim my_spaltenbreite As Single
        Dim my_kopfHoehe As Single
        Dim my_leistung_kWp As Double
        Dim my_ci As Globalization.CultureInfo = Nothing
        Dim my_dach As Statik.IDach = Nothing
        Dim my_auflast As Tuple(Of Decimal, Decimal) = Nothing
        Dim my_standort As Statik.IStandort = Nothing
        Dim my_lastberechnung As Galnelio.Lastberechnung.LastberechnungAllgemein = Nothing

        ' Rail piece counters per module side (front, back, left, right). "anzahl" is reset for
        ' each module, while "summe" adds up over all modules. "Gross" counts the longer piece and
        ' "Klein" the shorter one, and "rest" is the whole-metre remainder still unfilled.
        Dim my_anzahlVorneGross As Integer
        Dim my_anzahlVorneKlein As Integer
        Dim my_restVorne As Integer
        Dim my_summeVorneGross As Integer
        Dim my_summeVorneKlein As Integer
        Dim my_anzahlHintenGross As Integer
        Dim my_anzahlHintenKlein As Integer
        Dim my_restHinten As Integer
        Dim my_summeHintenGross As Integer
        Dim my_summeHintenKlein As Integer
        Dim my_anzahlLinksGross As Integer
        Dim my_anzahlLinksKlein As Integer
        Dim my_restLinks As Integer
        Dim my_summeLinksGross As Integer
        Dim my_summeLinksKlein As Integer
        Dim my_anzahlRechtsGross As Integer
        Dim my_anzahlRechtsKlein As Integer
        Dim my_restRechts As Integer
        Dim my_summeRechtsGross As Integer
        Dim my_summeRechtsKlein As Integer
        Dim my_anzahlLaenge1 As Integer
        Dim my_anzahlLaenge2 As Integer
        Dim my_durchlauf As Integer

        ' Lengths in metres. laenge1 and laenge2 are the system's two rail piece lengths, and
        ' Gross/Klein hold the same two values sorted by size.
        Dim my_laengeGross As Double
        Dim my_laengeKlein As Double
        Dim my_laenge1 As Double
        Dim my_laenge2 As Double
        Dim my_laengeVorne As Double
        Dim my_laengeHinten As Double
        Dim my_laengeLinks As Double
        Dim my_laengeRechts As Double
        Dim my_summeLaenge As Double
        Dim my_summeQuer As Double
        Dim my_summeAbheben As Double

        'PV-Generator
        my_spaltenbreite = 27
        ' The header is drawn in an area one unit narrower. The width is restored once the area
        ' has moved below the header.
        p_printingArea.Width -= 1
        ' doPrintText returns the height it used, and moveArea shifts the area down by that
        ' height.
        my_kopfHoehe = Me.PrintEngine.doPrintText(True, p_printingArea, Me.PrintEngine.getText("PVGenerator"), FontFatHead)
        p_printingArea = Me.PrintEngine.moveArea(p_printingArea, 0, my_kopfHoehe)
        ' Pulls the first row up by 3 units to tighten the gap under the header.
        p_printingArea.Y -= 3
        p_printingArea.Width += 1

        'Generatorleistung
        my_leistung_kWp = 0
        ' Without a nominal power the value stays 0 and the row reads 0 kWp. Example: 20 modules
        ' at 300 W give 20 * 300 / 1000 = 6 kWp, computed in Decimal and then converted to Double.
        If p_DDZ.Modul.Kenndaten.Nennleistung_W IsNot Nothing Then
            my_leistung_kWp = CDbl(CDec(p_DDZ.Modulanzahl) * CDec(p_DDZ.Modul.Kenndaten.Nennleistung_W) / 1000D)
        End If

        'Module
        p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Modulanzahl") & ":", FontStandard, CStr(p_DDZ.Modulanzahl), my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
        p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Modultyp") & ":", FontStandard, p_DDZ.Modul.Hersteller & " " & p_DDZ.Modul.Typ, my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
        p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("ZahlStandreihen") & ":", FontStandard, CStr(p_DDZ.getAnzahlReihen(True)) & " Stk.", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)

        'Gestelle
        If p_DDZ.Gestell IsNot Nothing AndAlso p_DDZ.Gestell.Menge > 0D Then
            p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("AnzahlGestelle") & ":", FontStandard, CStr(p_DDZ.AnzahlGestelle) & " Stk.", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
            p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("MengeGestell") & ":", FontStandard, CStr(p_DDZ.Gestell.Menge) & " Stk.", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
        End If
        p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Modultischplatten") & ":", FontStandard, CStr(p_DDZ.AnzahlModultische) & " Stk.", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
        ' CStr formats the Double with the current culture, so the decimal separator follows the
        ' machine's settings.
        p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Generatorleistung") & ":", FontStandard, CStr(my_leistung_kWp) & ModPrintingHelper.getTranslation(" kWp"), my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)

        ' A short printout ends after the generator power, and every load and rail row is skipped.
        If ModPVscout.istKurzausdruck() Then
            Return p_printingArea
        End If

        ' Velterex values replace the snow and wind rows only when the project's Velterex ballast
        ' has been computed. Otherwise the general load rows follow. p_DDZ must be a
        ' DatenDachzeichnung, or CType throws.
        If TypeOf CType(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition Is Global.PVscout.BaseGestellsystem.Velterex AndAlso Global.ModPVscout.g_projekt.VelterexBallastBerechnet Then
            'Velterex
            p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("VelterexFlaeche") & ":", FontStandard, CStr(Global.ModPVscout.g_projekt.VelterexFlaechenlast), my_spaltenbreite, FontFat, "", 0, Nothing, False, False)
            p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("VelterexBallast") & ":", FontStandard, CStr(Global.ModPVscout.g_projekt.VelterexBallast), my_spaltenbreite, FontFat, "", 0, Nothing, False, False)
        Else
            ' Item1 feeds the snow zone row and Item2 the wind zone row, both in kN/m² and rounded
            ' to two decimals where printed.
            my_auflast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(Global.ModPVscout.g_projekt, CType(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung))

            ' The culture is built from the project's own country and region values. If this
            ' throws, my_ci is Nothing and the combined load row below is skipped.
            Try
                my_ci = Globalization.CultureInfo.GetCultureInfo(Global.ModPVscout.g_projekt.eigeneDaten.eigeneDaten_Land, Global.ModPVscout.g_projekt.eigeneDaten.eigeneDaten_Region)
                my_standort = Global.ModPVscout.g_projekt.Standort
            Catch ex As Exception
                my_ci = Nothing
            End Try

            'Schneelast
            If Global.ModPVscout.g_projekt.Schneelastzone IsNot Nothing Then
                p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("SchneeLastzone") & ":", FontStandard, Global.ModPVscout.g_projekt.Schneelastzone.Bezeichnung & " / " & CStr(Math.Round(my_auflast.Item1, 2)) & " kN/m²", my_spaltenbreite, FontFat, "", 0, Nothing, False, False)
            Else
                p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("SchneeLast") & ":", FontStandard, String.Empty, my_spaltenbreite, FontFat, "", 0, Nothing, False, False)
            End If

            'Dachlast
            If my_ci IsNot Nothing Then
                If p_DDZ IsNot Nothing Then
                    my_dach = CType(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).Dach
                    If my_dach IsNot Nothing Then
                        ' The load calculation gets the culture, the site and the roof. Its
                        ' Gesamtlast_kN_pro_m2 is printed rounded to two decimals.
                        my_lastberechnung = New Galnelio.Lastberechnung.LastberechnungAllgemein(my_ci, my_standort, my_dach, True, False)
                        If my_lastberechnung IsNot Nothing Then
                            p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("SchneeWindLast") & ":", FontStandard, CStr(Math.Round(my_lastberechnung.Gesamtlast_kN_pro_m2, 2)) & " kN/m²", my_spaltenbreite, FontFat, "", 0, Nothing, False, False)
                        End If
                    End If
                End If
            End If

            'Windlast
            If Global.ModPVscout.g_projekt.Windlastzone IsNot Nothing Then
                p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Windlast") & ":", FontStandard, Global.ModPVscout.g_projekt.Windlastzone.Bezeichnung & " / " & CStr(Math.Round(my_auflast.Item2, 2)) & " kN/m²", my_spaltenbreite, FontFat, "", 0, Nothing, False, False)
            End If
        End If

        ' Rail figures are printed only for Obrotor racks, and this branch runs only when uplift
        ' output is not requested.
        If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
            If Not p_isAbheben Then
                'Schienen
                my_anzahlLaenge2 = 0
                my_anzahlLaenge1 = 0
                my_anzahlVorneGross = 0
                my_anzahlVorneKlein = 0
                my_anzahlHintenGross = 0
                my_anzahlHintenKlein = 0
                my_anzahlRechtsGross = 0
                my_anzahlRechtsKlein = 0
                my_anzahlLinksGross = 0
                my_anzahlLinksKlein = 0
                my_summeVorneGross = 0
                my_summeVorneKlein = 0
                my_summeHintenGross = 0
                my_summeHintenKlein = 0
                my_summeRechtsGross = 0
                my_summeRechtsKlein = 0
                my_summeLinksGross = 0
                my_summeLinksKlein = 0
                my_summeQuer = 0
                my_summeLaenge = 0
                my_laenge1 = 0
                my_laenge2 = 0

                ' Assumes that a BasisGestellObrotor rack always comes with a Obrotor system
                ' definition. With any other definition TryCast yields Nothing and reading the
                ' property throws. p_DDZ must also be a DatenDachzeichnung.
                If TryCast(TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition, Global.PVscout.BaseGestellsystem.Obrotor).Schienenlaenge1_m > 0 Then
                    my_laenge1 = TryCast(TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition, Global.PVscout.BaseGestellsystem.Obrotor).Schienenlaenge1_m
                End If
                If TryCast(TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition, Global.PVscout.BaseGestellsystem.Obrotor).Schienenlaenge2_m > 0 Then
                    my_laenge2 = TryCast(TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition, Global.PVscout.BaseGestellsystem.Obrotor).Schienenlaenge2_m
                End If
                ' Sorts the two piece lengths so that Gross >= Klein. Example: length1 = 2.0 and
                ' length2 = 4.0 give Gross 4.0 and Klein 2.0. A length that is missing or not
                ' positive stays 0.
                my_laengeGross = my_laenge1
                my_laengeKlein = my_laenge2
                If my_laenge1 < my_laenge2 Then
                    my_laengeGross = my_laenge2
                    my_laengeKlein = my_laenge1
                End If

                my_durchlauf = 0
                ' Each module's four side lengths are split into long and short pieces. The
                ' per-module counts are reset first, so a module without rails adds nothing to the
                ' totals.
                For Each loopModul As Galnelio.Dachzeichnung.Data.PVModul In p_DDZ.ListePVModule
                    my_anzahlVorneGross = 0
                    my_anzahlVorneKlein = 0
                    my_anzahlHintenGross = 0
                    my_anzahlHintenKlein = 0
                    my_anzahlRechtsGross = 0
                    my_anzahlRechtsKlein = 0
                    my_anzahlLinksGross = 0
                    my_anzahlLinksKlein = 0
                    If loopModul.Schienen IsNot Nothing Then
                        ' Each module's cross rail length is added unrounded. The total is
                        ' rounded to whole metres after the loop.
                        my_summeQuer += loopModul.Schienen.Laenge_Quer_m

                        'vorne
                        my_laengeVorne = 0
                        If loopModul.Schienen.Laenge_Vorne_m > 0 Then
                            ' The side length is kept to two decimals for the length total, but
                            ' the loop compares CInt of it. CInt rounds to the nearest whole
                            ' number, with halves going to even, so 2.5 m counts as 2 m.
                            my_laengeVorne = Math.Round(loopModul.Schienen.Laenge_Vorne_m, 2)
                            ' With no long piece length, the side gets no pieces, though its
                            ' length still counts toward the total rail length.
                            If my_laengeGross > 0 Then
                                my_anzahlVorneGross = 1 + CInt(my_laengeVorne / my_laengeGross)
                                my_restVorne = 1
                                my_durchlauf = 0
                                ' Each pass drops one long piece and fills the whole-metre
                                ' remainder with short pieces. It stops when the remainder is 0,
                                ' or after 1001 passes if no mix of pieces gives a zero remainder;
                                ' the side then takes long pieces only, rounded up.
                                ' Example: 7 m with 3 m and 1 m pieces. The count starts at 1 +
                                ' CInt(2.33) = 3. The first pass gives 2 long pieces, a remainder
                                ' of 7 - 6 = 1, and 1 short piece, so the remainder is 0.
                                Do While my_restVorne <> 0 AndAlso my_durchlauf <= 1000
                                    my_anzahlVorneGross -= 1
                                    my_restVorne = CInt(my_laengeVorne) - CInt(my_anzahlVorneGross * my_laengeGross)
                                    ' With no short piece length, the short count stays at its
                                    ' reset value 0, and only long pieces can close the remainder.
                                    ' Example: 7 m with 3 m pieces only gives remainders of 1, 4,
                                    ' 7, 10 and so on. None reaches 0, so after 1001 passes the
                                    ' fallback takes Ceiling(7 / 3) = 3 long pieces.
                                    If my_laengeKlein > 0 Then
                                        my_anzahlVorneKlein = CInt(my_restVorne / my_laengeKlein)
                                    End If
                                    ' Once the long pieces overshoot, the remainder and the short
                                    ' count are negative. The subtraction is then skipped, the
                                    ' remainder stays non-zero, and the next pass drops one more
                                    ' long piece.
                                    If my_anzahlVorneKlein >= 0 Then
                                        my_restVorne -= CInt(my_anzahlVorneKlein * my_laengeKlein)
                                    End If
                                    my_durchlauf += 1
                                Loop
                                ' Fallback when no mix of pieces gave an exact whole-metre fit:
                                ' long pieces only, rounded up, and no short pieces.
                                If my_restVorne <> 0 Then
                                    my_anzahlVorneGross = CInt(Math.Ceiling(my_laengeVorne / my_laengeGross))
                                    my_anzahlVorneKlein = 0
                                End If
                                ' Adds this module's front pieces to the drawing-wide totals.
                                my_summeVorneGross += my_anzahlVorneGross
                                my_summeVorneKlein += my_anzahlVorneKlein
                            End If
                        End If

                        'hinten
                        my_laengeHinten = 0
                        ' The back side uses the same piece search as the front side.
                        If loopModul.Schienen.Laenge_Hinten_m > 0 Then
                            my_laengeHinten = Math.Round(loopModul.Schienen.Laenge_Hinten_m, 2)
                            If my_laengeGross > 0 Then
                                my_anzahlHintenGross = 1 + CInt(my_laengeHinten / my_laengeGross)
                                my_restHinten = 1
                                my_durchlauf = 0
                                Do While my_restHinten <> 0 AndAlso my_durchlauf <= 1000
                                    my_anzahlHintenGross -= 1
                                    my_restHinten = CInt(my_laengeHinten) - CInt(my_anzahlHintenGross * my_laengeGross)
                                    If my_laengeKlein > 0 Then
                                        my_anzahlHintenKlein = CInt(my_restHinten / my_laengeKlein)
                                    End If
                                    If my_anzahlHintenKlein >= 0 Then
                                        my_restHinten -= CInt(my_anzahlHintenKlein * my_laengeKlein)
                                    End If
                                    my_durchlauf += 1
                                Loop
                                If my_restHinten <> 0 Then
                                    my_anzahlHintenGross = CInt(Math.Ceiling(my_laengeHinten / my_laengeGross))
                                    my_anzahlHintenKlein = 0
                                End If
                                my_summeHintenGross += my_anzahlHintenGross
                                my_summeHintenKlein += my_anzahlHintenKlein
                            End If
                        End If

                        'links
                        my_laengeLinks = 0
                        ' The left side uses the same piece search as the front side.
                        If loopModul.Schienen.Laenge_Links_m > 0 Then
                            my_laengeLinks = Math.Round(loopModul.Schienen.Laenge_Links_m, 2)
                            If my_laengeGross > 0 Then
                                my_anzahlLinksGross = 1 + CInt(my_laengeLinks / my_laengeGross)
                                my_restLinks = 1
                                my_durchlauf = 0
                                Do While my_restLinks <> 0 AndAlso my_durchlauf <= 1000
                                    my_anzahlLinksGross -= 1
                                    my_restLinks = CInt(my_laengeLinks) - CInt(my_anzahlLinksGross * my_laengeGross)
                                    If my_laengeKlein > 0 Then
                                        my_anzahlLinksKlein = CInt(my_restLinks / my_laengeKlein)
                                    End If
                                    If my_anzahlLinksKlein >= 0 Then
                                        my_restLinks -= CInt(my_anzahlLinksKlein * my_laengeKlein)
                                    End If
                                    my_durchlauf += 1
                                Loop
                                If my_restLinks <> 0 Then
                                    my_anzahlLinksGross = CInt(Math.Ceiling(my_laengeLinks / my_laengeGross))
                                    my_anzahlLinksKlein = 0
                                End If
                                my_summeLinksGross += my_anzahlLinksGross
                                my_summeLinksKlein += my_anzahlLinksKlein
                            End If
                        End If

                        'rechts
                        my_laengeRechts = 0
                        ' The right side uses the same piece search as the front side.
                        If loopModul.Schienen.Laenge_Rechts_m > 0 Then
                            my_laengeRechts = Math.Round(loopModul.Schienen.Laenge_Rechts_m, 2)
                            If my_laengeGross > 0 Then
                                my_anzahlRechtsGross = 1 + CInt(my_laengeRechts / my_laengeGross)
                                my_restRechts = 1
                                my_durchlauf = 0
                                Do While my_restRechts <> 0 AndAlso my_durchlauf <= 1000
                                    my_anzahlRechtsGross -= 1
                                    my_restRechts = CInt(my_laengeRechts) - CInt(my_anzahlRechtsGross * my_laengeGross)
                                    If my_laengeKlein > 0 Then
                                        my_anzahlRechtsKlein = CInt(my_restRechts / my_laengeKlein)
                                    End If
                                    If my_anzahlRechtsKlein >= 0 Then
                                        my_restRechts -= CInt(my_anzahlRechtsKlein * my_laengeKlein)
                                    End If
                                    my_durchlauf += 1
                                Loop
                                If my_restRechts <> 0 Then
                                    my_anzahlRechtsGross = CInt(Math.Ceiling(my_laengeRechts / my_laengeGross))
                                    my_anzahlRechtsKlein = 0
                                End If
                                my_summeRechtsGross += my_anzahlRechtsGross
                                my_summeRechtsKlein += my_anzahlRechtsKlein
                            End If
                        End If

                        ' Adds the four side lengths, each already rounded to two decimals, to the
                        ' total side rail length. Sides without a positive length were set to 0
                        ' for this module and add nothing.
                        my_summeLaenge += CDbl(IIf(my_laengeVorne > 0, my_laengeVorne, 0.0))
                        my_summeLaenge += CDbl(IIf(my_laengeHinten > 0, my_laengeHinten, 0.0))
                        my_summeLaenge += CDbl(IIf(my_laengeLinks > 0, my_laengeLinks, 0.0))
                        my_summeLaenge += CDbl(IIf(my_laengeRechts > 0, my_laengeRechts, 0.0))
                    End If
                Next

                ' Maps the long/short totals back to the two system lengths. Example: length1 = 2
                ' and length2 = 4 give length2 the long-piece totals and length1 the short-piece
                ' totals.
                If my_laenge1 < my_laenge2 Then
                    my_anzahlLaenge1 = my_summeRechtsKlein + my_summeLinksKlein + my_summeHintenKlein + my_summeVorneKlein
                    my_anzahlLaenge2 = my_summeRechtsGross + my_summeLinksGross + my_summeHintenGross + my_summeVorneGross
                Else
                    my_anzahlLaenge2 = my_summeRechtsKlein + my_summeLinksKlein + my_summeHintenKlein + my_summeVorneKlein
                    my_anzahlLaenge1 = my_summeRechtsGross + my_summeLinksGross + my_summeHintenGross + my_summeVorneGross
                End If
                ' Both totals are rounded to whole metres with Math.Round's default
                ' round-half-to-even, so 12.5 m prints as 12 m.
                my_summeQuer = Math.Round(my_summeQuer)
                my_summeLaenge = Math.Round(my_summeLaenge)

                ' When length1 is set, the side rail total and the cross rail total print as
                ' separate rows. Otherwise only the cross rail total prints, under the rail length
                ' label.
                If TryCast(TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition, Global.PVscout.BaseGestellsystem.Obrotor).Schienenlaenge1_m > 0 Then
                    p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Schienenlaenge") & ":", FontStandard, CStr(my_summeLaenge) & " m", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
                    p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Querschienenlaenge") & ":", FontStandard, CStr(my_summeQuer) & " m", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
                Else
                    p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("Schienenlaenge") & ":", FontStandard, CStr(my_summeQuer) & " m", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
                End If

                ' Piece count rows appear only for a positive count. The label text is a format
                ' string that receives the piece length with two decimals.
                If my_anzahlLaenge1 > 0 Then
                    p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, String.Format(Me.PrintEngine.getText("SchienenAnzahl1"), my_laenge1.ToString("0.00")), FontStandard, my_anzahlLaenge1.ToString(), my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
                End If
                If my_anzahlLaenge2 > 0 Then
                    p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, String.Format(Me.PrintEngine.getText("SchienenAnzahl2"), my_laenge2.ToString("0.00")), FontStandard, my_anzahlLaenge2.ToString(), my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
                End If
            End If
        End If

        ' The uplift branch sits under the same rack check. Because p_isAbheben selects exactly
        ' one branch, a single call prints either the rail rows or the uplift row, never both.
        If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
            If p_isAbheben Then
                'Schienen der Abhebesicherung
                my_summeAbheben = 0
                For Each loopModul As Galnelio.Dachzeichnung.Data.PVModul In p_DDZ.ListePVModule
                    If loopModul.SchienenAbhebesicherung IsNot Nothing Then
                        If loopModul.SchienenAbhebesicherung.Laenge_Vorne_m > 0 Then
                            my_summeAbheben += loopModul.SchienenAbhebesicherung.Laenge_Vorne_m
                        End If
                        If loopModul.SchienenAbhebesicherung.Laenge_Rechts_m > 0 Then
                            my_summeAbheben += loopModul.SchienenAbhebesicherung.Laenge_Rechts_m
                        End If
                        If loopModul.SchienenAbhebesicherung.Laenge_Hinten_m > 0 Then
                            my_summeAbheben += loopModul.SchienenAbhebesicherung.Laenge_Hinten_m
                        End If
                        If loopModul.SchienenAbhebesicherung.Laenge_Links_m > 0 Then
                            my_summeAbheben += loopModul.SchienenAbhebesicherung.Laenge_Links_m
                        End If
                        If loopModul.SchienenAbhebesicherung.Laenge_Quer_m > 0 Then
                            my_summeAbheben += loopModul.SchienenAbhebesicherung.Laenge_Quer_m
                        End If
                    End If
                Next
                ' The uplift row is printed only when the total is positive, with two decimals.
                If my_summeAbheben > 0 Then
                    p_printingArea = CType(Me.Engine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("SchienenlaengeAbhebesicherung") & ":", FontStandard, my_summeAbheben.ToString("0.00") & " m", my_spaltenbreite, FontStandard, "", 0, Nothing, False, False)
                End If
            End If
        End If

        ' Returns the area below the last printed row, so the caller can continue with the next
        ' section.
        Return p_printingArea
    End Function

End Class
End Namespace
