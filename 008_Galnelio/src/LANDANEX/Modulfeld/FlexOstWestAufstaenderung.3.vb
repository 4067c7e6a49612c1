' Works out the ballast mass for a module field and the colour used for each zone, row and module
' area. getBallastAnforderung_kg calls getBallastGegenVerschieben_kg and
' getBallastGegenAbheben_kg, each of which gets force coefficients from
' getKraftbeiwertInterpoliert. That method finds the next lower tabulated module count with
' getModulanzahlNiedrigerAlsVergleichswert and looks up both points through getKraftbeiwert. The
' ballast formulas read shared instance state such as SelectedGestellsystem, Ballastform,
' Modulmasse_kg and the scaling factors, and SicherheitsbeiwertAbheben reads the global project in
' ModPVscout.g_projekt.
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Auslegung.VDIPraxis
Imports Renvotro.Gestellsystem.Ballastberechnung
Imports Galnelio.Lizenz
Imports Galnelio.Berechnung
Imports System.Collections.Generic
Imports System.Linq

Namespace LANDANEX.Modulfeld
    Partial Public Class FlexOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Eigenschaften, Member und Konstruktor"

#End Region 'Eigenschaften, Member und Konstruktor

#Region "Ballast"

        ''' <summary>
        ''' Maps a zone, row and module key to a display colour; gruppenStruktur chooses between a
        ''' blue/pink palette and a green/yellow one.
        ''' </summary>
        Private Function getFarbeBereich(p_Key As KeyMatrix) As Color
            ' White stays as the result for any combination not listed below, for example
            ' ErstesBisFuenftesDoppelmodul together with InnereReihen.
            Dim farbe As Color = Color.White
            If Me.gruppenStruktur Then
                If p_Key.Zone = Zone.Randzone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.ErstesBisFuenftesDoppelmodul Then
                    farbe = Color.LightBlue
                ElseIf p_Key.Zone = Zone.Randzone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.LightPink
                ElseIf p_Key.Zone = Zone.Randzone AndAlso p_Key.Reihe = Reihe.InnereReihen AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.LightPink
                ElseIf p_Key.Zone = Zone.Innerezone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.ErstesBisFuenftesDoppelmodul Then
                    farbe = Color.CornflowerBlue
                ElseIf p_Key.Zone = Zone.Innerezone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.Pink
                ElseIf p_Key.Zone = Zone.Innerezone AndAlso p_Key.Reihe = Reihe.InnereReihen AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.Pink
                End If
            Else
                ' Same six combinations as the grouped branch, in the same order, but with the
                ' ungrouped colours.
                If p_Key.Zone = Zone.Randzone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.ErstesBisFuenftesDoppelmodul Then
                    farbe = Color.LightGreen
                ElseIf p_Key.Zone = Zone.Randzone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.LightYellow
                ElseIf p_Key.Zone = Zone.Randzone AndAlso p_Key.Reihe = Reihe.InnereReihen AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.LightYellow
                ElseIf p_Key.Zone = Zone.Innerezone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.ErstesBisFuenftesDoppelmodul Then
                    farbe = Color.Green
                ElseIf p_Key.Zone = Zone.Innerezone AndAlso p_Key.Reihe = Reihe.ErsteUndZweiteRandreihe AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.Gold
                ElseIf p_Key.Zone = Zone.Innerezone AndAlso p_Key.Reihe = Reihe.InnereReihen AndAlso p_Key.Modul = Modul.InnereDoppelmodule Then
                    farbe = Color.Gold
                End If
            End If
            Return farbe
        End Function

        Private Function getModulanzahlNiedrigerAlsVergleichswert(ByVal p_vergleichsWert As Integer) As Integer
            ' Returns the largest entry of SchluesselSpalteL strictly below the value; with
            ' entries 5, 10 and 20 and value 20 the result is 10. If no entry is lower, First
            ' throws InvalidOperationException.
            Return SchluesselSpalteL.Where(Function(x) x < p_vergleichsWert).OrderByDescending(Function(x) x).Take(1).First
        End Function

        ''' <summary>
        ''' Builds coefficients for a module count from the table entry at that count and the next
        ''' lower tabulated count.
        ''' </summary>
        Private Function getKraftbeiwertInterpoliert(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Zone, ByVal p_Reihe As Reihe, ByVal p_Modul As Modul) As Kraftbeiwerte

            ' This empty instance is passed as the first argument of both table lookups.
            Dim nonExistingKraftbeiwerte As Kraftbeiwerte = New Kraftbeiwerte()
            Dim kraftbeiwert_UG As Integer = getModulanzahlNiedrigerAlsVergleichswert(p_vergleichsWert)
            ' The upper point is the requested count itself, so that count must exist in the table
            ' for the lookup.
            Dim kraftbeiwert_OG As Integer = p_vergleichsWert
            Dim kraftbeiwerte_UG As Kraftbeiwerte = CType(getKraftbeiwert(nonExistingKraftbeiwerte, p_Modulanstellwinkel, kraftbeiwert_UG, p_Zone, p_Reihe, p_Modul), Kraftbeiwerte)
            Dim kraftbeiwerte_OG As Kraftbeiwerte = CType(getKraftbeiwert(nonExistingKraftbeiwerte, p_Modulanstellwinkel, kraftbeiwert_OG, p_Zone, p_Reihe, p_Modul), Kraftbeiwerte)
            ' The new instance carries the requested angle; only the five coefficients below are
            ' set on it.
            Dim kraftbeiwerte_Neu As Kraftbeiwerte = New Kraftbeiwerte(p_Modulanstellwinkel)
            ' Fkx is not interpolated: it is the mean of the squares of the two entries, scaled by
            ' Eigenlastmassefaktor; 0.2 and 0.4 give (0.04 + 0.16) / 2 = 0.1 before scaling.
            kraftbeiwerte_Neu.Fkx_kW = (Math.Pow(kraftbeiwerte_UG.Fkx_kW, 2) + Math.Pow(kraftbeiwerte_OG.Fkx_kW, 2)) / 2 * Me.Eigenlastmassefaktor
            ' Linear interpolation between the lower and upper counts; VB "/" yields a floating
            ' result even though the counts are Integer, and the denominator cannot be zero
            ' because the lower count is strictly smaller. With lower 10, upper 20 and value 20
            ' the fraction is 10 / 10 = 1.
            kraftbeiwerte_Neu.Fky_kW = kraftbeiwerte_UG.Fky_kW + ((kraftbeiwerte_OG.Fky_kW - kraftbeiwerte_UG.Fky_kW) / (kraftbeiwert_OG - kraftbeiwert_UG) * (p_vergleichsWert - kraftbeiwert_UG))
            kraftbeiwerte_Neu.Fimy_kW = kraftbeiwerte_UG.Fimy_kW + ((kraftbeiwerte_OG.Fimy_kW - kraftbeiwerte_UG.Fimy_kW) / (kraftbeiwert_OG - kraftbeiwert_UG) * (p_vergleichsWert - kraftbeiwert_UG))
            ' alpha is scaled by Eigenlastmassefaktor after interpolation, while beta on the next
            ' line is scaled by WindkraftbeiwertSkalierungsFaktor.
            kraftbeiwerte_Neu.alpha_kW = (kraftbeiwerte_UG.alpha_kW + ((kraftbeiwerte_OG.alpha_kW - kraftbeiwerte_UG.alpha_kW) / (kraftbeiwert_OG - kraftbeiwert_UG) * (p_vergleichsWert - kraftbeiwert_UG))) * Me.Eigenlastmassefaktor
            kraftbeiwerte_Neu.beta_kW = (kraftbeiwerte_UG.beta_kW + ((kraftbeiwerte_OG.beta_kW - kraftbeiwerte_UG.beta_kW) / (kraftbeiwert_OG - kraftbeiwert_UG) * (p_vergleichsWert - kraftbeiwert_UG))) * Me.WindkraftbeiwertSkalierungsFaktor
            Return kraftbeiwerte_Neu
        End Function

        ''' <summary>
        ''' Ballast in kg against lifting, driven by the interpolated beta coefficient.
        ''' </summary>
        Private Function getBallastGegenAbheben_kg(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Zone, ByVal p_Reihe As Reihe, ByVal p_Modul As Modul) As Double
            ' Works on a new Kraftbeiwerte built from the interpolated result.
            Dim kraftbeiwerte_Neu As Kraftbeiwerte = New Kraftbeiwerte(CType(Me.getKraftbeiwertInterpoliert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul), Kraftbeiwerte))
            ' Without a Ballastform the uplift term also includes BetaFlaechengewicht_kgproQm, and
            ' the mass on the rail profile's load area and the module-area mass are both
            ' subtracted.
            If (Me.Ballastform Is Nothing) Then
                Return ((Me.SelectedGestellsystem.Rahmen_m * Me.SelectedGestellsystem.RahmenzonenHoehe * (1000 * Me.Modulmasse_kg) * Me.g * kraftbeiwerte_Neu.beta_kW * Me.BetaFlaechengewicht_kgproQm(False) * Me.BallastmasseDeltaFactor) / Me.Gravitationskonstante) / Me.g - ((Me.PVModuleMasse_kg / Me.PVModulFlaeche_qm) * Me.ZusatzmasseMassenPVModuleAufPVModulflaecheinQm(False) * Me.LadeflaecheSchienenprofil_qm * Me.gBallast_kg_pro_qm(False)) - Me.PVModulFlaeche_qm * Me.ZusatzmasseMassenPVModuleAufPVModulflaecheinQm(False)
            End If
            ' With a Ballastform set, only the module-area mass is subtracted from the uplift
            ' term.
            Return ((Me.SelectedGestellsystem.Rahmen_m * Me.SelectedGestellsystem.RahmenzonenHoehe * (1000 * Me.Modulmasse_kg) * Me.g * kraftbeiwerte_Neu.beta_kW * Me.BallastmasseDeltaFactor) / Me.Gravitationskonstante) / Me.g - (Me.PVModulFlaeche_qm * Me.ZusatzmasseMassenPVModuleAufPVModulflaecheinQm(False))
        End Function
        ''' <summary>
        ''' Ballast in kg against sliding, combining alpha divided by Reibungsbeiwert with beta.
        ''' </summary>
        Private Function getBallastGegenVerschieben_kg(ByVal p_vergleichsWert As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Zone, ByVal p_Reihe As Reihe, ByVal p_Modul As Modul) As Double
            Dim kraftbeiwerte_Neu As Kraftbeiwerte = New Kraftbeiwerte(CType(Me.getKraftbeiwertInterpoliert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul), Kraftbeiwerte))
            If (Me.Ballastform Is Nothing) Then
                ' Without a Ballastform, alpha is weighted by VerschiebewiderstandGestell and beta
                ' by UntergrundHaftreibbeiwert, and the rail-profile load share is subtracted.
                Return (((Me.SelectedGestellsystem.Rahmen_m * Me.SelectedGestellsystem.RahmenzonenHoehe * (1000 * Me.Modulmasse_kg) * Me.g * Me.BallastmasseDeltaFactor) / Me.Gravitationskonstante) / Me.g * (((kraftbeiwerte_Neu.alpha_kW * Me.VerschiebewiderstandGestell) / Me.Reibungsbeiwert) + (kraftbeiwerte_Neu.beta_kW * Me.UntergrundHaftreibbeiwert))) - ((Me.PVModuleMasse_kg / Me.PVModulFlaeche_qm) * Me.ZusatzmasseMassenPVModuleAufPVModulflaecheinQm(False) * Me.LadeflaecheSchienenprofil_qm * Me.gBallast_kg_pro_qm(False))
            End If
            ' With a Ballastform set, alpha and beta enter unweighted and only the module-area
            ' mass is subtracted.
            Return (((Me.SelectedGestellsystem.Rahmen_m * Me.SelectedGestellsystem.RahmenzonenHoehe * (1000 * Me.Modulmasse_kg) * Me.g * Me.BallastmasseDeltaFactor) / Me.Gravitationskonstante) / Me.g * (((kraftbeiwerte_Neu.alpha_kW) / Me.Reibungsbeiwert) + (kraftbeiwerte_Neu.beta_kW))) - (Me.PVModulFlaeche_qm * Me.ZusatzmasseMassenPVModuleAufPVModulflaecheinQm(False))
        End Function
        ''' <summary>
        ''' Required ballast is the larger of the sliding and lifting results, never below zero.
        ''' </summary>
        Private Function getBallastAnforderung_kg(ByVal p_vergleichsWertVerschieben As Integer, ByVal p_vergleichsWertAbheben As Integer, ByVal p_Modulanstellwinkel As Integer, ByVal p_Zone As Zone, ByVal p_Reihe As Reihe, ByVal p_Modul As Modul) As Double
            ' Both lookups use a module angle of 10.
            Dim ballastVerschieben As Double = Me.getBallastGegenVerschieben_kg(p_vergleichsWertVerschieben, 10, p_Zone, p_Reihe, p_Modul)
            Dim ballastAbheben As Double = Me.getBallastGegenAbheben_kg(p_vergleichsWertAbheben, 10, p_Zone, p_Reihe, p_Modul)
            ' A negative maximum means neither case needs ballast; sliding 35.2 and lifting -4
            ' give 35.2, while -3 and -4 give 0.
            If Math.Max(ballastVerschieben, ballastAbheben) > 0 Then
                Return Math.Max(ballastVerschieben, ballastAbheben)
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Safety factor against lifting, taken from NormStandard or from one of NormLand1 to
        ''' NormLand5 according to the project location.
        ''' </summary>
        Private ReadOnly Property SicherheitsbeiwertAbheben() As Double
            Get
                ' Only when the location's Norm matches this value is the country checked.
                If ModPVscout.g_projekt.Standort.Norm = "" Then
                    If ModPVscout.g_projekt.Standort.Land = "" Then
                        Return Me.NormStandard.SicherheitsbeiwertAbheben
                    ElseIf ModPVscout.g_projekt.Standort.Land = "" Then
                        Return Me.NormLand1.SicherheitsbeiwertAbheben
                    ElseIf ModPVscout.g_projekt.Standort.Land = "" Then
                        Return Me.NormLand2.SicherheitsbeiwertAbheben
                    ElseIf ModPVscout.g_projekt.Standort.Land = "" Then
                        Return Me.NormLand3.SicherheitsbeiwertAbheben
                    ElseIf ModPVscout.g_projekt.Standort.Land = "" Then
                        Return Me.NormLand4.SicherheitsbeiwertAbheben
                    ElseIf ModPVscout.g_projekt.Standort.Land = "" Then
                        Return Me.NormLand5.SicherheitsbeiwertAbheben
                    Else
                        Return Me.NormStandard.SicherheitsbeiwertAbheben
                    End If
                Else
                    ' With any other Norm the standard factor is used.
                    Return Me.NormStandard.SicherheitsbeiwertAbheben
                End If
            End Get
        End Property

#End Region 'Ballast

    End Class
End Namespace
