' Assigns each PV module of this module field to a wind load zone (Nordecke, Randzone,
' Zwischenzone or Innerezone), and picks a display colour for a zone and module-group key. Zone
' assignment takes two inputs. The building's Laenge, Breite and Hoehe (in millimetres) decide
' which zones exist at all. The module's X/Y position, measured against the edges of Dachflaeche,
' decides which of those zones it falls in. All millimetre values are divided by 1000 so they can
' be compared with the metre-based strip widths Randbreite_m, Zwischenbreite_m and
' RandtiefeNord_m. Helper functions pass the building dimensions in metres to the Gestellsystem L1
' to L6 calculations.
Imports Galnelio.Dachzeichnung.Controls

Namespace LANDANEX.Modulfeld

    Partial Public Class FlexSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Classifies one module in three cases, chosen by how many strip widths fit into the
        ''' building length. Inside each case, a building no deeper than RandtiefeNord_m puts every
        ''' row in the north strip. Otherwise the module's Y decides between north strip and side
        ''' strip.
        ''' </summary>
        Private Function getZoneVonModul(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Renvotro.Gestellsystem.Ballastberechnung.Zone
            ' Every branch below reassigns ergebnis, so this initial value is never returned
            ' unchanged.
            Dim ergebnis As Renvotro.Gestellsystem.Ballastberechnung.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke

            ' First case: the building is at most two Randbreite long, so the two side strips
            ' cover it and no Zwischenzone or Innerezone exists. Example: length 5 m with
            ' Randbreite 3 m gives 5 <= 6.
            If CDbl(Me.Gebaeude.Laenge_mm / 1000) <= Me.Randbreite_m * 2 Then
                ' The whole building depth lies within the north strip, so every module is
                ' Nordecke regardless of position.
                If CDbl(Me.Gebaeude.Breite_mm / 1000) <= Me.RandtiefeNord_m Then
                    ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                ElseIf HelperMathe.liegtZwischen(Me.Dachflaeche.Oben_mm / 1000, Me.Dachflaeche.Oben_mm / 1000 + Me.RandtiefeNord_m, p_Modul.Y / 1000) Then
                    ' Y is checked against a band RandtiefeNord_m deep, starting at the top edge
                    ' of the roof surface Oben_mm.
                    ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                Else
                    ' Modules below the north strip in this narrow building belong to the side
                    ' edge zone.
                    ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone
                End If

            ElseIf CDbl(Me.Gebaeude.Laenge_mm / 1000) > Me.Randbreite_m * 2 AndAlso CDbl(Me.Gebaeude.Laenge_mm / 1000) - Me.Randbreite_m * 2 <= Me.Zwischenbreite_m * 2 Then
                ' Second case: the building length exceeds two Randbreite by at most two
                ' Zwischenbreite. Example: length 12 m, Randbreite 3 m, Zwischenbreite 4 m gives
                ' 12 - 6 = 6 <= 8. Everything between the side strips is then Zwischenzone, with
                ' no Innerezone.
                If CDbl(Me.Gebaeude.Breite_mm / 1000) <= Me.RandtiefeNord_m Then
                    ' Each side strip is Randbreite_m wide, measured inward from the roof
                    ' surface's left edge and from its right edge.
                    If HelperMathe.liegtZwischen(Me.Dachflaeche.Links_mm / 1000, Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m, p_Modul.X / 1000) OrElse HelperMathe.liegtZwischen(Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m, Me.Dachflaeche.Rechts_mm / 1000, p_Modul.X / 1000) Then
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                    Else
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                    End If
                Else
                    ' On a deeper building, modules in a side strip are split by Y: those in the
                    ' north band are Nordecke, the rest are Randzone.
                    If HelperMathe.liegtZwischen(Me.Dachflaeche.Links_mm / 1000, Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m, p_Modul.X / 1000) OrElse HelperMathe.liegtZwischen(Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m, Me.Dachflaeche.Rechts_mm / 1000, p_Modul.X / 1000) Then
                        If HelperMathe.liegtZwischen(Me.Dachflaeche.Oben_mm / 1000, Me.Dachflaeche.Oben_mm / 1000 + Me.RandtiefeNord_m, p_Modul.Y / 1000) Then
                            ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                        Else
                            ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone
                        End If
                    Else
                        ' Modules between the two side strips belong to the intermediate zone in
                        ' this length range.
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                    End If
                End If

            Else
                ' Third case: the length leaves more than two Zwischenbreite beyond the side
                ' strips. Example: 20 m with Randbreite 3 m and Zwischenbreite 4 m gives 14 > 8,
                ' so an Innerezone remains in the middle.
                If CDbl(Me.Gebaeude.Breite_mm / 1000) <= Me.RandtiefeNord_m Then
                    If HelperMathe.liegtZwischen(Me.Dachflaeche.Links_mm / 1000, Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m, p_Modul.X / 1000) OrElse HelperMathe.liegtZwischen(Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m, Me.Dachflaeche.Rechts_mm / 1000, p_Modul.X / 1000) Then
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                    ElseIf HelperMathe.liegtZwischen(Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m, Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m + Me.Zwischenbreite_m, p_Modul.X / 1000) OrElse HelperMathe.liegtZwischen(Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m - Me.Zwischenbreite_m, Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m, p_Modul.X / 1000) Then
                        ' The intermediate strips lie directly inside each side strip, from
                        ' Randbreite to Randbreite + Zwischenbreite away from the left or right
                        ' edge.
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                    Else
                        ' Any X not in a side or intermediate strip lands here. This includes an X
                        ' outside every tested range.
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone
                    End If
                Else
                    ' Side strip modules are again split by the north band. The intermediate and
                    ' inner strips are not split by Y, so they run the full depth.
                    If HelperMathe.liegtZwischen(Me.Dachflaeche.Links_mm / 1000, Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m, p_Modul.X / 1000) OrElse HelperMathe.liegtZwischen(Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m, Me.Dachflaeche.Rechts_mm / 1000, p_Modul.X / 1000) Then
                        If HelperMathe.liegtZwischen(Me.Dachflaeche.Oben_mm / 1000, Me.Dachflaeche.Oben_mm / 1000 + Me.RandtiefeNord_m, p_Modul.Y / 1000) Then
                            ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                        Else
                            ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone
                        End If
                    ElseIf HelperMathe.liegtZwischen(Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m, Me.Dachflaeche.Links_mm / 1000 + Me.Randbreite_m + Me.Zwischenbreite_m, p_Modul.X / 1000) OrElse HelperMathe.liegtZwischen(Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m - Me.Zwischenbreite_m, Me.Dachflaeche.Rechts_mm / 1000 - Me.Randbreite_m, p_Modul.X / 1000) Then
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                    Else
                        ergebnis = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone
                    End If
                End If
            End If

            Return ergebnis
        End Function

        ''' <summary>
        ''' Maps a key's zone and module group to a colour. The mit_Windfang flag chooses between
        ''' two palettes that have the same zone by module-group layout.
        ''' </summary>
        Private Function getFarbeBereich(ByVal p_Key As KeyMatrix) As System.Drawing.Color
            ' Kept as the result when the key's zone or module group matches none of the listed
            ' pairs.
            Dim farbe As System.Drawing.Color = HelperFarbe.cKonsole

            ' Each palette covers four zones times two module groups (ErstesBisViertesModul,
            ' InnereModule), giving eight branches per palette.
            If Me.mit_Windfang Then
                If p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cWindfangNordeckeErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cWindfangNordeckeInnereModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cWindfangRandzoneErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cWindfangRandzoneInnereModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cWindfangZwischenzoneErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cWindfangZwischenzoneInnereModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cWindfangInnerezoneErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cWindfangInnerezoneInnereModule
                End If
            Else
                If p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cNordeckeErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cNordeckeInnereModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cRandzoneErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cRandzoneInnereModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cZwischenzoneErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cZwischenzoneInnereModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                    farbe = HelperFarbe.cInnerezoneErsteModule
                ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                    farbe = HelperFarbe.cInnerezoneInnereModule
                End If
            End If

            Return farbe
        End Function

        ''' <summary>
        ''' L1 to L3 are calculated from building height and length, both converted from millimetres
        ''' to metres.
        ''' </summary>
        Private Function getL1_m() As Double
            Return Me.Gestellsystem.cal_L1_m(Me.Gebaeude.Hoehe_mm / 1000, CDbl(Me.Gebaeude.Laenge_mm / 1000))
        End Function

        Private Function getL2_m() As Double
            Return Me.Gestellsystem.cal_L2_m(Me.Gebaeude.Hoehe_mm / 1000, CDbl(Me.Gebaeude.Laenge_mm / 1000))
        End Function

        Private Function getL3_m() As Double
            Return Me.Gestellsystem.cal_L3_m(Me.Gebaeude.Hoehe_mm / 1000, CDbl(Me.Gebaeude.Laenge_mm / 1000))
        End Function

        ''' <summary>
        ''' L4 and L5 use building height and width instead of length.
        ''' </summary>
        Private Function getL4_m() As Double
            Return Me.Gestellsystem.cal_L4_m(Me.Gebaeude.Hoehe_mm / 1000, CDbl(Me.Gebaeude.Breite_mm / 1000))
        End Function

        Private Function getL5_m() As Double
            Return Me.Gestellsystem.cal_L5_m(Me.Gebaeude.Hoehe_mm / 1000, CDbl(Me.Gebaeude.Breite_mm / 1000))
        End Function

        ''' <summary>
        ''' L6 depends only on the building width in metres.
        ''' </summary>
        Private Function getL6_m() As Double
            Return Me.Gestellsystem.cal_L6_m(CDbl(Me.Gebaeude.Breite_mm / 1000))
        End Function

        ''' <summary>
        ''' Returns the largest value in SchluesselSpalteL that is strictly below the comparison
        ''' value. Example: values {1, 4, 8, 12} with comparison 10 give 8, and comparison 8 gives
        ''' 4, because equality is excluded.
        ''' </summary>
        Private Function getModulanzahlNiedrigerAlsVergleichswert(p_vergleichsWert As Integer) As Integer
            ' If no value is below p_vergleichsWert, the filtered sequence is empty and First
            ' throws InvalidOperationException.
            Return (From Wert In SchluesselSpalteL Where Wert < p_vergleichsWert Order By Wert Descending).First
        End Function

    End Class

End Namespace
