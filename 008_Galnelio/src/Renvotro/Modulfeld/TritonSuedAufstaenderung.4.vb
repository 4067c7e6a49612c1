' Works out the ballast a module field of this south-facing system needs against wind.
' getBallastAnforderung_kg asks getBallastGegenVerschieben_kg and getBallastGegenAbheben_kg for
' the sliding and lifting demands. Each of those first gets force coefficients from
' getKraftbeiwertInterpoliert, which linearly interpolates between two table rows picked from a
' comparison value. The load formulas take their safety factor and gust pressure from properties
' that choose a Normwerte set by the project's country and region, and the unit area from the
' module type of the substructure position. The larger demand is returned, never less than zero.
Namespace Renvotro.Modulfeld
Partial Public Class TritonSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Ballastberechnung"

    ''' <summary>
    ''' Returns coefficients for p_vergleichsWert by linear interpolation between the coefficient
    ''' rows for a lower and an upper table value, both read with the same angle, zone, row and
    ''' module.
    ''' </summary>
    Private Function getKraftbeiwertInterpoliert(ByVal p_vergleichsWert As Integer _
               , ByVal p_Modulanstellwinkel As Integer _
               , ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone _
               , ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe _
               , ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte

        Dim wert As Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte
        Dim r_ergebnis As Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte
        Dim wert_unten, wert_oben As Integer
        Dim kraftbeiwertUnten, kraftbeiwertoben As Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte


        ' Lower support point of the interpolation; it must differ from the upper one, since their
        ' difference is the divisor in every formula below.
        wert_unten = Me.getModulanzahlNiedrigerAlsVergleichswert(p_vergleichsWert)

        ' Upper support point; p_vergleichsWert is expected to lie between it and the lower one,
        ' otherwise the formulas extrapolate.
        wert_oben = Me.getTabellenGroesseOben(p_vergleichsWert)

        wert = New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte

        kraftbeiwertUnten = CType(wert.getKraftbeiwertSued(p_Modulanstellwinkel, wert_unten, p_Zone, p_Reihe, p_Modul), Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte)

        kraftbeiwertoben = CType(wert.getKraftbeiwertSued(p_Modulanstellwinkel, wert_oben, p_Zone, p_Reihe, p_Modul), Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte)

        ' Starts as a copy of the lower row so that any fields not overwritten below keep the
        ' lower row's values.
        r_ergebnis = New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte(kraftbeiwertUnten)

        With r_ergebnis
            ' Example: lower 10 with cFx 0.5 and upper 20 with cFx 0.7, comparison value 14, gives
            ' 0.5 + 0.2 / 10 * 4 = 0.58; cFy follows the same rule.
            .Verschieben_cFx = kraftbeiwertUnten.Verschieben_cFx + (kraftbeiwertoben.Verschieben_cFx - kraftbeiwertUnten.Verschieben_cFx) / (wert_oben - wert_unten) * (p_vergleichsWert - wert_unten)
            .Verschieben_cFy = kraftbeiwertUnten.Verschieben_cFy + (kraftbeiwertoben.Verschieben_cFy - kraftbeiwertUnten.Verschieben_cFy) / (wert_oben - wert_unten) * (p_vergleichsWert - wert_unten)
            ' The vertical sliding coefficient is interpolated and then scaled by Erntefaktor,
            ' whereas cFx and cFy stay unscaled.
            .Verschieben_cFz = (kraftbeiwertUnten.Verschieben_cFz + (kraftbeiwertoben.Verschieben_cFz - kraftbeiwertUnten.Verschieben_cFz) / (wert_oben - wert_unten) * (p_vergleichsWert - wert_unten)) * Me.Erntefaktor
            ' The resultant horizontal coefficient is built from the already interpolated cFx and
            ' cFy, rounded to two decimals and only then scaled; for example cFx 0.3 and cFy 0.4
            ' give 0.5 times Erntefaktor.
            .Verschieben_cFxy = Math.Round(Math.Sqrt(.Verschieben_cFx ^ 2 + .Verschieben_cFy ^ 2), 2) * Me.Erntefaktor
            ' The lifting coefficient is scaled by ErntefaktorVertikal, not by Erntefaktor.
            .Abheben_cFz = (kraftbeiwertUnten.Abheben_cFz + (kraftbeiwertoben.Abheben_cFz - kraftbeiwertUnten.Abheben_cFz) / (wert_oben - wert_unten) * (p_vergleichsWert - wert_unten)) * Me.ErntefaktorVertikal
        End With

        ' The result carries the requested angle and comparison value rather than the lower row's
        ' key, together with the five interpolated coefficients.
        Return New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte( _
              p_Modulanstellwinkel, p_vergleichsWert, p_Zone, p_Reihe, p_Modul, _
              r_ergebnis.Verschieben_cFx, r_ergebnis.Verschieben_cFy, r_ergebnis.Verschieben_cFz, r_ergebnis.Verschieben_cFxy, r_ergebnis.Abheben_cFz _
              )

    End Function

    ' die Abhebelast in kg, welche der eingestellte Modulanstellwinkel bei der gegebenen Windgeschwindigkeit hat
    Private Function getBallastGegenAbheben_kg(ByVal p_vergleichsWert As Integer _
        , ByVal p_Modulanstellwinkel As Integer _
        , ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone _
        , ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe _
        , ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double


        ' Only Abheben_cFz of the interpolated coefficients is used here.
        Dim _Kraftbeiwert As New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte(Me.getKraftbeiwertInterpoliert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul))

        If Me.istSemiflexiblesModulfeld Then
            ' Safety factor times gust pressure times 1000 times unit area times lift coefficient
            ' times the building projection factor times H / B, divided by 9.81 to turn force into
            ' mass, minus MAVW per unit area. Example without sigma and with H / B = 1: 1.5 * 0.5
            ' * 1000 * 2 * 0.6 / 9.81 = 91.7, minus 10 * 2 gives 71.7.
            Return Me.SicherheitsbeiwertAbheben * Me.BoehenStaudruck * 1000 * Me.ModulfaecheEinerEinheit * _Kraftbeiwert.Abheben_cFz * Me.getGebaeudeProjektionsfaktor_sigma * Me.H / Me.B / 9.81 - MAVW * Me.ModulfaecheEinerEinheit
        Else

            ' Same formula as the semi-flexible case but without the projection factor sigma.
            Return Me.SicherheitsbeiwertAbheben * Me.BoehenStaudruck * 1000 * Me.ModulfaecheEinerEinheit * _Kraftbeiwert.Abheben_cFz * Me.H / Me.B / 9.81 - MAVW * Me.ModulfaecheEinerEinheit
        End If


    End Function


    ' die Last gegen Verschieben in kg, welche der eingestellte Modulanstellwinkel bei der gegebenen Windgeschwindigkeit hat
    Private Function getBallastGegenVerschieben_kg(ByVal p_vergleichsWert As Integer _
                        , ByVal p_Modulanstellwinkel As Integer _
                        , ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone _
                        , ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe _
                        , ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double


        ' The coefficients are interpolated with the sliding comparison value, independently of
        ' the one used for lifting.
        Dim _Kraftbeiwert As New Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte(Me.getKraftbeiwertInterpoliert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul))

        If Me.istSemiflexiblesModulfeld Then
            ' The horizontal coefficient is weighted by RahmenHoeheC and divided by c_ref, and the
            ' vertical coefficient is corrected by LCTKorrekturfaktor. Both are added before the
            ' common pressure and area factor applies, and MAVW per unit area is subtracted.
            Return Me.SicherheitsbeiwertVerschieben * Me.BoehenStaudruck * 1000 * Me.ModulfaecheEinerEinheit * Me.H / Me.B / 9.81 * (_Kraftbeiwert.Verschieben_cFxy * Me.RahmenHoeheC / Me.UnterkonstruktionsLage.c_ref + _Kraftbeiwert.Verschieben_cFz * LCTKorrekturfaktor) - MAVW * Me.ModulfaecheEinerEinheit
        Else

            ' Without the semi-flexible field, the horizontal coefficient is only divided by c_ref
            ' and the vertical one is taken unchanged.
            Return Me.SicherheitsbeiwertVerschieben * Me.BoehenStaudruck * 1000 * Me.ModulfaecheEinerEinheit * Me.H / Me.B / 9.81 * (_Kraftbeiwert.Verschieben_cFxy / Me.UnterkonstruktionsLage.c_ref + _Kraftbeiwert.Verschieben_cFz) - MAVW * Me.ModulfaecheEinerEinheit
        End If


    End Function

    ''' <summary>
    ''' die Ballastierung in kg, welche den eingestellten Modulanstellwinkel bei der gegebenen Windgeschwindigkeit hat
    ''' </summary>
    ''' <returns>Ballastgewicht in kg</returns>
    Private Function getBallastAnforderung_kg(ByVal p_vergleichsWertVerschieben As Integer _
                , ByVal p_vergleichsWertAbheben As Integer _
                , ByVal p_Modulanstellwinkel As Integer _
                , ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone _
                , ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe _
                , ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double

        ' ###################################################
        ' Modulfeld wird wie ein ganzer Block verschoben
        '####################################################
        Dim _BallastGegenVerschieben As Double = Me.getBallastGegenVerschieben_kg(p_vergleichsWertVerschieben, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul)

        ' ###################################################
        ' Modulfeld wird an der Vorderkante abgehoben
        ' ###################################################
        Dim _BallastGegenAbheben As Double = Me.getBallastGegenAbheben_kg(p_vergleichsWertAbheben, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul)

        ' Either demand can be negative when the subtracted MAVW share outweighs the wind load, so
        ' the larger of the two decides.
        If Math.Max(_BallastGegenVerschieben, _BallastGegenAbheben) > 0 Then
            Return Math.Max(_BallastGegenVerschieben, _BallastGegenAbheben)

        Else
            ' If neither load case needs ballast, the field gets zero rather than a negative
            ' weight.
            Return 0
        End If


    End Function

#End Region

    ''' <summary>
    ''' The safety factor for lifting. The project's country selects the Normwerte set through the
    ''' region; any other country uses the standard set.
    ''' </summary>
    Private ReadOnly Property SicherheitsbeiwertAbheben() As Double
        Get
            If Me.Projekt.Standort.Land = "" Then

                ' Each region case returns the lifting factor of its variant set, and an unmatched
                ' region falls back to the standard set.
                Select Case Me.Projekt.Standort.Region

                    Case ""
                        Return Me.NormwerteStandard.SicherheitsbeiwertAbheben

                    Case ""
                        Return Me.NormwerteVariante1.SicherheitsbeiwertAbheben

                    Case ""
                        Return Me.NormwerteVariante2.SicherheitsbeiwertAbheben

                    Case ""
                        Return Me.NormwerteVariante3.SicherheitsbeiwertAbheben

                    Case ""
                        Return Me.NormwerteVariante4.SicherheitsbeiwertAbheben

                    Case ""
                        Return Me.NormwerteVariante5.SicherheitsbeiwertAbheben

                    Case Else
                        Return Me.NormwerteStandard.SicherheitsbeiwertAbheben

                End Select

            Else
                Return Me.NormwerteStandard.SicherheitsbeiwertAbheben
            End If
        End Get
    End Property

    ''' <summary>
    ''' Safety factor for sliding, chosen by country and region in the same way as the lifting
    ''' factor.
    ''' </summary>
    Private ReadOnly Property SicherheitsbeiwertVerschieben() As Double
        Get
            If Me.Projekt.Standort.Land = "" Then

                Select Case Me.Projekt.Standort.Region

                    Case ""
                        Return Me.NormwerteStandard.SicherheitsbeiwertVerschieben

                    Case ""
                        Return Me.NormwerteVariante1.SicherheitsbeiwertVerschieben

                    Case ""
                        Return Me.NormwerteVariante2.SicherheitsbeiwertVerschieben

                    Case ""
                        Return Me.NormwerteVariante3.SicherheitsbeiwertVerschieben

                    Case ""
                        Return Me.NormwerteVariante4.SicherheitsbeiwertVerschieben

                    Case ""
                        Return Me.NormwerteVariante5.SicherheitsbeiwertVerschieben

                    Case Else
                        Return Me.NormwerteStandard.SicherheitsbeiwertVerschieben

                End Select

            Else
                Return Me.NormwerteStandard.SicherheitsbeiwertVerschieben
            End If
        End Get
    End Property

    ''' <summary>
    ''' Factor for permanent load, selected from the Normwerte sets by the same country and region
    ''' rule.
    ''' </summary>
    Private ReadOnly Property SicherheitsStaendigeLast() As Double
        Get
            If Me.Projekt.Standort.Land = "" Then

                Select Case Me.Projekt.Standort.Region

                    Case ""
                        Return Me.NormwerteStandard.SicherheitsStaendigeLast

                    Case ""
                        Return Me.NormwerteVariante1.SicherheitsStaendigeLast

                    Case ""
                        Return Me.NormwerteVariante2.SicherheitsStaendigeLast

                    Case ""
                        Return Me.NormwerteVariante3.SicherheitsStaendigeLast

                    Case ""
                        Return Me.NormwerteVariante4.SicherheitsStaendigeLast

                    Case ""
                        Return Me.NormwerteVariante5.SicherheitsStaendigeLast

                    Case Else
                        Return Me.NormwerteStandard.SicherheitsStaendigeLast

                End Select

            Else
                Return Me.NormwerteStandard.SicherheitsStaendigeLast
            End If

        End Get
    End Property

    ''' <summary>
    ''' Gust pressure used in both load formulas, taken from the set chosen by country and region;
    ''' both formulas multiply it by 1000.
    ''' </summary>
    Private ReadOnly Property BoehenStaudruck() As Double
        Get
            If Me.Projekt.Standort.Land = "" Then

                Select Case Me.Projekt.Standort.Region

                    Case ""
                        Return Me.NormwerteStandard.BoehenStaudruck

                    Case ""
                        Return Me.NormwerteVariante1.BoehenStaudruck

                    Case ""
                        Return Me.NormwerteVariante2.BoehenStaudruck

                    Case ""
                        Return Me.NormwerteVariante3.BoehenStaudruck

                    Case ""
                        Return Me.NormwerteVariante4.BoehenStaudruck

                    Case ""
                        Return Me.NormwerteVariante5.BoehenStaudruck

                    Case Else
                        Return Me.NormwerteStandard.BoehenStaudruck

                End Select

            Else
                Return Me.NormwerteStandard.BoehenStaudruck
            End If

        End Get
    End Property


    ''' <summary>
    ''' Die Modulfläche einer Einheit. Wird für die Ballast-
    ''' Berechnung benötigt.
    ''' </summary>
    Private ReadOnly Property ModulfaecheEinerEinheit() As Double
        Get
            ' The area comes from the module type in the statics of the current substructure
            ' position, so it changes when UnterkonstruktionsLage changes.
            Return Me.UnterkonstruktionsLage.Modulstatik.Modultyp.Modulflaeche
        End Get
    End Property
End Class
End Namespace
