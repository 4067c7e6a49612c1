' Works out how many kilograms of ballast a module field needs to resist wind uplift and sliding.
' Force coefficients are read for the two grid values around a comparison value and linearly
' interpolated, then scaled by this instance's module counts. Two ballast formulas turn the wind
' pressure times those coefficients into mass, minus the frame's own weight. The larger result,
' floored at zero, is the requirement. Read-only properties pick safety factors and gust pressure
' from per-country load assumptions, based on the project's site settings.
Namespace LANDANEX.Modulfeld
Partial Public Class FlexSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Ballast"

    ''' <summary>
    ''' The table is read at the grid points just below and above p_vergleichsWert, and each
    ''' coefficient is interpolated linearly between them. Example: bounds 10 and 20, cFx 0.4 and
    ''' 0.6, value 15 gives 0.4 + (0.2 / 10) * 5 = 0.5. VB's "/" is floating-point division, so
    ''' equal bounds would give NaN or infinity rather than an exception.
    ''' </summary>
    Private Function getKraftbeiwertInterpoliert(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte
        Dim GrenzKleiner As Integer = getGrenzeKleiner(p_vergleichsWert)
        Dim GrenzGroesser As Integer = getGrenzeGroesser(p_vergleichsWert)

        ' b1 only serves as the object to call the lookup on; b3 holds the lower-bound
        ' coefficients and b2 the upper-bound ones.
        Dim b1 As New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte
        Dim b2 As Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte
        Dim b3 As Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte

        b3 = b1.getKraftbeiwertSued(p_Modulanstellwinkel, GrenzKleiner, p_Zone, p_Reihe, p_Modul)
        b2 = b1.getKraftbeiwertSued(p_Modulanstellwinkel, GrenzGroesser, p_Zone, p_Reihe, p_Modul)

        ' Starting from a copy of b3 means any field not set below keeps its lower-bound value.
        Dim r As New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte(b3)
        r.Verschieben_cFx = b3.Verschieben_cFx + (b2.Verschieben_cFx - b3.Verschieben_cFx) / (GrenzGroesser - GrenzKleiner) * (p_vergleichsWert - GrenzKleiner)
        r.Verschieben_cFy = b3.Verschieben_cFy + (b2.Verschieben_cFy - b3.Verschieben_cFy) / (GrenzGroesser - GrenzKleiner) * (p_vergleichsWert - GrenzKleiner)
        ' Only the vertical sliding coefficient is multiplied by anzahlMod here; cFx and cFy stay
        ' per-module values.
        r.Verschieben_cFz = (b3.Verschieben_cFz + (b2.Verschieben_cFz - b3.Verschieben_cFz) / (GrenzGroesser - GrenzKleiner) * (p_vergleichsWert - GrenzKleiner)) * Me.anzahlMod
        ' Takes the horizontal magnitude of the unscaled cFx and cFy, rounds it to two decimals,
        ' then scales it by anzahlMod. Example: 0.3 and 0.4 give 0.5 * anzahlMod.
        r.Verschieben_cFxy = Math.Round(Math.Sqrt(Math.Pow(r.Verschieben_cFx, 2) + Math.Pow(r.Verschieben_cFy, 2)), 2) * Me.anzahlMod
        ' Uplift is scaled by anzahlModVertikal, not anzahlMod.
        r.Abheben_cFz = (b3.Abheben_cFz + (b2.Abheben_cFz - b3.Abheben_cFz) / (GrenzGroesser - GrenzKleiner) * (p_vergleichsWert - GrenzKleiner)) * Me.anzahlModVertikal

        ' The result carries the actual comparison value rather than either grid bound, together
        ' with the interpolated and scaled coefficients.
        Return New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte(p_Modulanstellwinkel, p_vergleichsWert, p_Zone, p_Reihe, p_Modul, r.Verschieben_cFx, r.Verschieben_cFy, r.Verschieben_cFz, r.Verschieben_cFxy, r.Abheben_cFz)
    End Function

    ''' <summary>
    ''' Wind pressure times row count, Steghohe, the interpolated uplift coefficient and one unit's
    ''' module area is divided by spannweite and by 9.81 to express the force as mass. Frame weight
    ''' times Steghohe is then subtracted, so the result is negative when the frame alone is heavy
    ''' enough.
    ''' </summary>
    Private Function getBallastGegenAbheben_kg(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double
        Dim b As New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte(getKraftbeiwertInterpoliert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul))

        ' Only the south-facing arrangement also multiplies by a_Konsole.
        If Me.istSuedAufstaenderung Then
            Return (Me.Staudruck_kp * Me.anzahlModReihe * 1000 * Me.Steghohe * b.Abheben_cFz * Me.a_Konsole * Me.ModulfaecheEinerEinheit / Me.spannweite / 9.81) - (Me.Gestellgewicht * Me.Steghohe)
        Else
            Return (Me.Staudruck_kp * Me.anzahlModReihe * 1000 * Me.Steghohe * b.Abheben_cFz * Me.ModulfaecheEinerEinheit / Me.spannweite / 9.81) - (Me.Gestellgewicht * Me.Steghohe)
        End If
    End Function

    ''' <summary>
    ''' Sliding ballast uses the same pressure, area and span base as uplift. It is multiplied by
    ''' the horizontal coefficient shared across KonsoleAnzahl consoles plus the vertical sliding
    ''' coefficient, and the frame weight is subtracted in the same way.
    ''' </summary>
    Private Function getBallastGegenVerschieben_kg(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double
        Dim b As New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte(getKraftbeiwertInterpoliert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul))

        ' In the south-facing case the horizontal share is weighted by i_aKonsole and the vertical
        ' term by i_aZugstab; the other branch adds both terms unweighted.
        If Me.istSuedAufstaenderung Then
            Return (Me.Staudruck_kp * Me.anzahlModReihe * 1000 * Me.Steghohe * Me.ModulfaecheEinerEinheit / Me.spannweite / 9.81 * (b.Verschieben_cFxy * Me.i_aKonsole / Me.Gestellsystem.KonsoleAnzahl + (b.Verschieben_cFz * Me.i_aZugstab))) - (Me.Gestellgewicht * Me.Steghohe)
        Else
            Return (Me.Staudruck_kp * Me.anzahlModReihe * 1000 * Me.Steghohe * Me.ModulfaecheEinerEinheit / Me.spannweite / 9.81 * ((b.Verschieben_cFxy / Me.Gestellsystem.KonsoleAnzahl) + (b.Verschieben_cFz))) - (Me.Gestellgewicht * Me.Steghohe)
        End If
    End Function

    ''' <summary>
    ''' Sliding and uplift each take their own comparison value, so the two can be interpolated at
    ''' different points of the table.
    ''' </summary>
    Private Function getBallastAnforderung_kg(ByVal p_vergleichsWertVerschieben As Integer, ByVal p_vergleichsWertAbheben As Integer, ByVal p_Modulanstellwinkel As Integer, _
                                              ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double
        Dim m_gegenAbheben, m_gegenVerschieben As Double


        m_gegenVerschieben = getBallastGegenVerschieben_kg(p_vergleichsWertVerschieben, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul)
        m_gegenAbheben = getBallastGegenAbheben_kg(p_vergleichsWertAbheben, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul)

        ' The larger of the two demands wins and a negative demand is returned as 0. Example:
        ' -12.5 and 30.2 give 30.2; -4 and -1 give 0.
        If Math.Max(m_gegenVerschieben, m_gegenAbheben) > 0 Then
            Return Math.Max(m_gegenVerschieben, m_gegenAbheben)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Any unit system other than the configured one always uses the standard load assumptions.
    ''' Otherwise the site's country selects a country-specific set, and the first country and
    ''' unknown countries fall back to the standard set.
    ''' </summary>
    Private ReadOnly Property SicherheitsbeiwertAbheben() As Double
        Get
            If ModPVscout.g_projekt.Standort.Einheitssystem <> "<Einheitssystem>" Then
                Return Me.LastannahmenStandard.SicherheitsbeiwertAbheben
            End If
            Select Case ModPVscout.g_projekt.Standort.Land
                Case "<Land1>"
                    Return Me.LastannahmenStandard.SicherheitsbeiwertAbheben
                Case "<Land2>"
                    Return Me.LastannahmenLand2.SicherheitsbeiwertAbheben
                Case "<Land3>"
                    Return Me.LastannahmenLand3.SicherheitsbeiwertAbheben
                Case "<Land4>"
                    Return Me.LastannahmenLand4.SicherheitsbeiwertAbheben
                Case "<Land5>"
                    Return Me.LastannahmenLand5.SicherheitsbeiwertAbheben
                Case "<Land6>"
                    Return Me.LastannahmenLand6.SicherheitsbeiwertAbheben
                Case Else
                    Return Me.LastannahmenStandard.SicherheitsbeiwertAbheben
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Chooses the sliding safety factor with the same unit-system and country rules as the uplift
    ''' factor.
    ''' </summary>
    Private ReadOnly Property SicherheitsbeiwertVerschieben() As Double
        Get
            If ModPVscout.g_projekt.Standort.Einheitssystem <> "<Einheitssystem>" Then
                Return Me.LastannahmenStandard.SicherheitsbeiwertVerschieben
            End If
            Select Case ModPVscout.g_projekt.Standort.Land
                Case "<Land1>"
                    Return Me.LastannahmenStandard.SicherheitsbeiwertVerschieben
                Case "<Land2>"
                    Return Me.LastannahmenLand2.SicherheitsbeiwertVerschieben
                Case "<Land3>"
                    Return Me.LastannahmenLand3.SicherheitsbeiwertVerschieben
                Case "<Land4>"
                    Return Me.LastannahmenLand4.SicherheitsbeiwertVerschieben
                Case "<Land5>"
                    Return Me.LastannahmenLand5.SicherheitsbeiwertVerschieben
                Case "<Land6>"
                    Return Me.LastannahmenLand6.SicherheitsbeiwertVerschieben
                Case Else
                    Return Me.LastannahmenStandard.SicherheitsbeiwertVerschieben
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Chooses the factor for permanent load with the same unit-system and country rules.
    ''' </summary>
    Private ReadOnly Property SicherheitsStaendigeLast() As Double
        Get
            If ModPVscout.g_projekt.Standort.Einheitssystem <> "<Einheitssystem>" Then
                Return Me.LastannahmenStandard.SicherheitsStaendigeLast
            End If
            Select Case ModPVscout.g_projekt.Standort.Land
                Case "<Land1>"
                    Return Me.LastannahmenStandard.SicherheitsStaendigeLast
                Case "<Land2>"
                    Return Me.LastannahmenLand2.SicherheitsStaendigeLast
                Case "<Land3>"
                    Return Me.LastannahmenLand3.SicherheitsStaendigeLast
                Case "<Land4>"
                    Return Me.LastannahmenLand4.SicherheitsStaendigeLast
                Case "<Land5>"
                    Return Me.LastannahmenLand5.SicherheitsStaendigeLast
                Case "<Land6>"
                    Return Me.LastannahmenLand6.SicherheitsStaendigeLast
                Case Else
                    Return Me.LastannahmenStandard.SicherheitsStaendigeLast
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Chooses the gust pressure with the same unit-system and country rules.
    ''' </summary>
    Private ReadOnly Property BoehenStaudruck() As Double
        Get
            If ModPVscout.g_projekt.Standort.Einheitssystem <> "<Einheitssystem>" Then
                Return Me.LastannahmenStandard.BoehenStaudruck
            End If
            Select Case ModPVscout.g_projekt.Standort.Land
                Case "<Land1>"
                    Return Me.LastannahmenStandard.BoehenStaudruck
                Case "<Land2>"
                    Return Me.LastannahmenLand2.BoehenStaudruck
                Case "<Land3>"
                    Return Me.LastannahmenLand3.BoehenStaudruck
                Case "<Land4>"
                    Return Me.LastannahmenLand4.BoehenStaudruck
                Case "<Land5>"
                    Return Me.LastannahmenLand5.BoehenStaudruck
                Case "<Land6>"
                    Return Me.LastannahmenLand6.BoehenStaudruck
                Case Else
                    Return Me.LastannahmenStandard.BoehenStaudruck
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Area of one unit's module as given by the frame system; both ballast formulas multiply by
    ''' it.
    ''' </summary>
    Private ReadOnly Property ModulfaecheEinerEinheit() As Double
        Get
            Return Me.Gestellsystem.Einheit.Modul.Flaeche_m2
        End Get
    End Property

#End Region

End Class
End Namespace
