' Turns wind force coefficients into ballast masses for an east-west module field. Coefficients
' are interpolated linearly between two tabulated comparison values. Separate masses are computed
' against lifting and against sliding, and the larger one, never below zero, is the ballast
' requirement. The safety factors and gust pressure are read from one of several parameter sets.
' Which set is used depends on whether the system combination's calculation basis is Profil and,
' if so, on the combination's name.
#Region "Imports"

#End Region

Namespace Renvotro.Modulfeld

    Partial Public Class TritonOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Private Methoden"

        ''' <summary>
        ''' Builds a coefficient set for a comparison value that may fall between table entries. It
        ''' fetches the entries at the neighbouring lower and upper comparison values and
        ''' interpolates linearly between them. The result carries the requested angle, comparison
        ''' value, zone, row and module.
        ''' </summary>
        Private Function getKraftbeiwertInterpoliert(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Gestellsystem.Ballastberechnung.Modul) As Gestellsystem.Ballastberechnung.Kraftbeiwerte
            Dim obererWert As Integer
            Dim untererWert As Integer
            Dim leererBeiwert As Gestellsystem.Ballastberechnung.Kraftbeiwerte
            Dim obererBeiwert As Gestellsystem.Ballastberechnung.Kraftbeiwerte
            Dim untererBeiwert As Gestellsystem.Ballastberechnung.Kraftbeiwerte
            Dim kraftbeiwert As Gestellsystem.Ballastberechnung.Kraftbeiwerte

            ' The interpolation divides by the gap between these two bounds, so they must differ
            ' for every value passed in.
            untererWert = Me.getUntererVergleichsWert(p_vergleichsWert)
            obererWert = Me.getObererVergleichsWert(p_vergleichsWert)

            ' The empty instance only serves as the receiver for the table lookup; its own
            ' contents are not used.
            leererBeiwert = New Gestellsystem.Ballastberechnung.Kraftbeiwerte
            untererBeiwert = leererBeiwert.getKraftbeiwertOstWest(p_Modulanstellwinkel, untererWert, p_Zone, p_Reihe, p_Modul)
            obererBeiwert = leererBeiwert.getKraftbeiwertOstWest(p_Modulanstellwinkel, obererWert, p_Zone, p_Reihe, p_Modul)

            ' The copy of the lower entry is a scratch holder, and only its interpolated fields
            ' reach the returned object.
            kraftbeiwert = New Gestellsystem.Ballastberechnung.Kraftbeiwerte(untererBeiwert)
            ' Worked example: bounds 20 and 30, value 24, lower cFx 0.5, upper cFx 0.7 gives 0.5 +
            ' 0.2 / 10 * 4 = 0.58. The Integer difference is divided with "/", which yields a
            ' floating result, so no truncation occurs.
            kraftbeiwert.Verschieben_cFx = untererBeiwert.Verschieben_cFx + (obererBeiwert.Verschieben_cFx - untererBeiwert.Verschieben_cFx) / (obererWert - untererWert) * (p_vergleichsWert - untererWert)
            kraftbeiwert.Verschieben_cFy = untererBeiwert.Verschieben_cFy + (obererBeiwert.Verschieben_cFy - untererBeiwert.Verschieben_cFy) / (obererWert - untererWert) * (p_vergleichsWert - untererWert)
            ' Only cFz is scaled by kombWV here. The cFx and cFy values stay unscaled because the
            ' next line builds the resultant from them.
            kraftbeiwert.Verschieben_cFz = (untererBeiwert.Verschieben_cFz + (obererBeiwert.Verschieben_cFz - untererBeiwert.Verschieben_cFz) / (obererWert - untererWert) * (p_vergleichsWert - untererWert)) * kombWV
            ' Resultant of the horizontal components, rounded to two decimals before scaling. For
            ' example, cFx 0.3 and cFy 0.4 give Sqrt(0.25) = 0.5, which is then multiplied by
            ' kombWV.
            kraftbeiwert.Verschieben_cFxy = Math.Round(Math.Sqrt(Math.Pow(kraftbeiwert.Verschieben_cFx, 2) + Math.Pow(kraftbeiwert.Verschieben_cFy, 2)), 2) * kombWV
            ' The lifting coefficient is interpolated the same way but scaled by kombWA instead of
            ' kombWV.
            kraftbeiwert.Abheben_cFz = (untererBeiwert.Abheben_cFz + (obererBeiwert.Abheben_cFz - untererBeiwert.Abheben_cFz) / (obererWert - untererWert) * (p_vergleichsWert - untererWert)) * kombWA

            Return New Gestellsystem.Ballastberechnung.Kraftbeiwerte(p_Modulanstellwinkel, p_vergleichsWert, p_Zone, p_Reihe, p_Modul, kraftbeiwert.Verschieben_cFx, kraftbeiwert.Verschieben_cFy, kraftbeiwert.Verschieben_cFz, kraftbeiwert.Verschieben_cFxy, kraftbeiwert.Abheben_cFz)
        End Function

        ''' <summary>
        ''' Ballast mass needed against lifting. The upward wind term (coefficient, area, length,
        ''' conversion factors) is reduced by the mounting structure's own weight over the same
        ''' length.
        ''' </summary>
        Private Function getBallastGegenAbheben_kg(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, p_Zone As Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Gestellsystem.Ballastberechnung.Modul) As Double

            ' This uses the adjusted coefficient from getAngepasstenKraftbeiwert, not
            ' getKraftbeiwertInterpoliert, and works on its own copy.
            Dim kraftbeiwert As New Gestellsystem.Ballastberechnung.Kraftbeiwerte(getAngepasstenKraftbeiwert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul))

            '   längs
            If Me.isLaengsZusatz Then
                ' Only this längs branch multiplies by BoenstaudruckLimitiert_kNproqm. The breit
                ' return below has the same formula without that pressure factor.
                Return getRausVektor_Laengs * AG_Fleche * 1000 * getLangesModulfeldMaxLaengeKuerzereReihe * kraftbeiwert.Abheben_cFz * BoenstaudruckLimitiert_kNproqm * getKraftUmrechnungsfaktor / gLaengszusatz / 9.81 - getEigengewichtAufstaenderungLaengs_kNproqm * getLangesModulfeldMaxLaengeKuerzereReihe
            End If
            '   breit
            Return getRausVektor_Laengs * AG_Fleche * 1000 * getLangesModulfeldMaxLaengeKuerzereReihe * kraftbeiwert.Abheben_cFz * getKraftUmrechnungsfaktor / gLaengszusatz / 9.81 - getEigengewichtAufstaenderungLaengs_kNproqm * getLangesModulfeldMaxLaengeKuerzereReihe

        End Function

        ''' <summary>
        ''' Ballast mass needed against sliding. The friction coefficient MuCoeff_EW scales a
        ''' horizontal resultant and a vertical coefficient term, and the mounting structure's own
        ''' weight is subtracted at the end.
        ''' </summary>
        Private Function getBallastGegenVerschieben_kg(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, p_Zone As Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Gestellsystem.Ballastberechnung.Modul) As Double

            ' As with lifting, the coefficient comes from getAngepasstenKraftbeiwert and is copied
            ' before use.
            Dim kraftbeiwert As New Gestellsystem.Ballastberechnung.Kraftbeiwerte(getAngepasstenKraftbeiwert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul))

            '   längs
            If Me.isLaengsZusatz Then
                ' The horizontal resultant is divided by the cosine of the roof deviation angle,
                ' and Math.Cos expects radians. In this branch both coefficients are also weighted
                ' by the row and cross-mounting self-weights, which the breit formula below leaves
                ' out.
                Return MuCoeff_EW * AG_Fleche * 1000 * getLangesModulfeldMaxLaengeKuerzereReihe * getKraftUmrechnungsfaktor / gLaengszusatz / 9.81 * (kraftbeiwert.Verschieben_cFxy * getEigengewichtVerbauteReiheLaengs() / Math.Cos(Me.getGeneigteDachflaecheAbweichung1) + kraftbeiwert.Verschieben_cFz * getEigengewichtAufstaenderungQuer()) - getEigengewichtAufstaenderungLaengs_kNproqm * getLangesModulfeldMaxLaengeKuerzereReihe
            End If
            '   breit
            Return MuCoeff_EW * AG_Fleche * 1000 * getLangesModulfeldMaxLaengeKuerzereReihe * getKraftUmrechnungsfaktor / gLaengszusatz / 9.81 * (kraftbeiwert.Verschieben_cFxy / Math.Cos(Me.getGeneigteDachflaecheAbweichung1) + kraftbeiwert.Verschieben_cFz) - getEigengewichtAufstaenderungLaengs_kNproqm * getLangesModulfeldMaxLaengeKuerzereReihe


        End Function

        ''' <summary>
        ''' Combines the sliding and lifting results into one required ballast mass.
        ''' </summary>
        Private Function getBallastAnforderung_kg(ByVal p_vergleichsWertVerschieben As Integer, ByVal p_vergleichsWertAbheben As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Gestellsystem.Ballastberechnung.Modul) As Double

            Dim ballastAbheben As Double
            Dim ballastVerschieben As Double

            ' Both sub-results are computed with a fixed module tilt of 10, whatever
            ' p_Modulanstellwinkel holds. Each uses its own comparison value.
            ballastVerschieben = Me.getBallastGegenVerschieben_kg(p_vergleichsWertVerschieben, 10, p_Zone, p_Reihe, p_Modul)
            ballastAbheben = Me.getBallastGegenAbheben_kg(p_vergleichsWertAbheben, 10, p_Zone, p_Reihe, p_Modul)

            ' The governing case wins, and a negative value means self-weight already suffices.
            ' For example, sliding 35.2 and lifting -12 give 35.2, while two negative results give
            ' 0.
            If Math.Max(ballastVerschieben, ballastAbheben) > 0 Then
                Return Math.Max(ballastVerschieben, ballastAbheben)
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Safety factor against lifting, chosen from the parameter set that matches the current
        ''' system combination.
        ''' </summary>
        Private ReadOnly Property SicherheitsbeiwertAbheben() As Double
            Get
                ' For any basis other than Profil, the east-west parameter set applies regardless
                ' of the combination name.
                If Me.Gestellsystem.Kombination.Sicherheitsberechnungsgrundlage <> Renvotro.Gestellsystem.Sicherheitsberechnungsgrundlage.Profil Then
                    Return Me.ParameterTritonOstWest.SicherheitsbeiwertAbheben
                End If
                ' With the Profil basis, the combination name selects which system's parameters
                ' apply.
                Select Case Me.Gestellsystem.Kombination.Name
                    Case Montagesysteme.TritonOstWestAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonOstWest.SicherheitsbeiwertAbheben
                    Case Montagesysteme.TritonGrossflaechenAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonGrossflaeche.SicherheitsbeiwertAbheben
                    Case Montagesysteme.TritonLight.SYSTEMNAME
                        Return Me.ParameterTritonLight.SicherheitsbeiwertAbheben
                    Case Montagesysteme.TritonSlim.SYSTEMNAME
                        Return Me.ParameterTritonSlim.SicherheitsbeiwertAbheben
                    Case Montagesysteme.Triton.SYSTEMNAME
                        Return Me.ParameterTriton.SicherheitsbeiwertAbheben
                    Case Montagesysteme.Twinto.SYSTEMNAME
                        Return Me.ParameterTwinto.SicherheitsbeiwertAbheben
                    ' Names not listed fall back to the east-west parameter set.
                    Case Else
                        Return Me.ParameterTritonOstWest.SicherheitsbeiwertAbheben
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Safety factor against sliding, selected with the same basis-and-name rule as the lifting
        ''' factor.
        ''' </summary>
        Private ReadOnly Property SicherheitsbeiwertVerschieben() As Double
            Get
                If Me.Gestellsystem.Kombination.Sicherheitsberechnungsgrundlage <> Renvotro.Gestellsystem.Sicherheitsberechnungsgrundlage.Profil Then
                    Return Me.ParameterTritonOstWest.SicherheitsbeiwertVerschieben
                End If
                Select Case Me.Gestellsystem.Kombination.Name
                    Case Montagesysteme.TritonOstWestAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonOstWest.SicherheitsbeiwertVerschieben
                    Case Montagesysteme.TritonGrossflaechenAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonGrossflaeche.SicherheitsbeiwertVerschieben
                    Case Montagesysteme.TritonLight.SYSTEMNAME
                        Return Me.ParameterTritonLight.SicherheitsbeiwertVerschieben
                    Case Montagesysteme.TritonSlim.SYSTEMNAME
                        Return Me.ParameterTritonSlim.SicherheitsbeiwertVerschieben
                    Case Montagesysteme.Triton.SYSTEMNAME
                        Return Me.ParameterTriton.SicherheitsbeiwertVerschieben
                    Case Montagesysteme.Twinto.SYSTEMNAME
                        Return Me.ParameterTwinto.SicherheitsbeiwertVerschieben
                    Case Else
                        Return Me.ParameterTritonOstWest.SicherheitsbeiwertVerschieben
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Safety factor for permanent load, selected with the same rule as the two factors above.
        ''' </summary>
        Private ReadOnly Property SicherheitsStaendigeLast() As Double
            Get
                If Me.Gestellsystem.Kombination.Sicherheitsberechnungsgrundlage <> Renvotro.Gestellsystem.Sicherheitsberechnungsgrundlage.Profil Then
                    Return Me.ParameterTritonOstWest.SicherheitsbeiwertStaendigeLast
                End If
                Select Case Me.Gestellsystem.Kombination.Name
                    Case Montagesysteme.TritonOstWestAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonOstWest.SicherheitsbeiwertStaendigeLast
                    Case Montagesysteme.TritonGrossflaechenAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonGrossflaeche.SicherheitsbeiwertStaendigeLast
                    Case Montagesysteme.TritonLight.SYSTEMNAME
                        Return Me.ParameterTritonLight.SicherheitsbeiwertStaendigeLast
                    Case Montagesysteme.TritonSlim.SYSTEMNAME
                        Return Me.ParameterTritonSlim.SicherheitsbeiwertStaendigeLast
                    Case Montagesysteme.Triton.SYSTEMNAME
                        Return Me.ParameterTriton.SicherheitsbeiwertStaendigeLast
                    Case Montagesysteme.Twinto.SYSTEMNAME
                        Return Me.ParameterTwinto.SicherheitsbeiwertStaendigeLast
                    Case Else
                        Return Me.ParameterTritonOstWest.SicherheitsbeiwertStaendigeLast
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Gust pressure in kN per square metre, selected by the same rule. The lifting formula
        ''' above reads BoenstaudruckLimitiert_kNproqm rather than this property.
        ''' </summary>
        Private ReadOnly Property Boenstaudruck_kNproqm() As Double
            Get
                If Me.Gestellsystem.Kombination.Sicherheitsberechnungsgrundlage <> Renvotro.Gestellsystem.Sicherheitsberechnungsgrundlage.Profil Then
                    Return Me.ParameterTritonOstWest.Boenstaudruck_kNproqm
                End If
                Select Case Me.Gestellsystem.Kombination.Name
                    Case Montagesysteme.TritonOstWestAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonOstWest.Boenstaudruck_kNproqm
                    Case Montagesysteme.TritonGrossflaechenAufstaenderung.SYSTEMNAME
                        Return Me.ParameterTritonGrossflaeche.Boenstaudruck_kNproqm
                    Case Montagesysteme.TritonLight.SYSTEMNAME
                        Return Me.ParameterTritonLight.Boenstaudruck_kNproqm
                    Case Montagesysteme.TritonSlim.SYSTEMNAME
                        Return Me.ParameterTritonSlim.Boenstaudruck_kNproqm
                    Case Montagesysteme.Triton.SYSTEMNAME
                        Return Me.ParameterTriton.Boenstaudruck_kNproqm
                    Case Montagesysteme.Twinto.SYSTEMNAME
                        Return Me.ParameterTwinto.Boenstaudruck_kNproqm
                    Case Else
                        Return Me.ParameterTritonOstWest.Boenstaudruck_kNproqm
                End Select
            End Get
        End Property

        ''' <summary>
        ''' One unit counts twice the area of the configured module type.
        ''' </summary>
        Private ReadOnly Property ModulfaecheEinerEinheit() As Double
            Get
                Return Me.Dachflaeche.Modultyp.Abmessungen.Flaeche * 2
            End Get
        End Property

#End Region

    End Class

End Namespace
