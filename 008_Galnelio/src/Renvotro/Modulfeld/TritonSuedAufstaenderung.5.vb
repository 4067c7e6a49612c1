' Derives correction factors for a roof-mounted module field from state inherited through the base
' class: project and roof data, the module list, drawing data and the roof outline. The roof slope
' gives a cosine factor. The module count or the longest module row selects stepped edge-distance
' factors. The parapet height is interpolated into a factor that is then scaled by row length or
' module count. Every member recomputes from that state on each access, so no call order is needed
' and nothing is cached.
Namespace Renvotro.Modulfeld
Partial Public Class TritonSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Berechnungen"

#Region "Korrekturkoeffizient"
    ''' <summary>
    ''' On a non-flat roof the slope in degrees is converted to radians and inverted through cosine,
    ''' so 10° gives 1/cos(0.1745) ≈ 1.015. Slopes above 10° yield 0, and a flat roof yields 1
    ''' whatever its slope value.
    ''' </summary>
    Private ReadOnly Property Korrekturkoeffizient As Double
        Get
            If Projekt.IstFlachdach Then
                Return 1
            ElseIf DachObjekt.Dachneigung > 10 Then
                Return 0
            ElseIf Not Projekt.IstFlachdach Then
                Return 1 / Math.Cos(DachObjekt.Dachneigung / 180 * Math.PI)
            End If
            Return 0
        End Get
    End Property
#End Region

#Region "EigengewichtProModulflaeche"
    Private ReadOnly Property EigengewichtProModulflaeche As Double
        Get
            ' Surface weight of the roof covering multiplied by the fixed factor 6 and converted
            ' to Double.
            Return CDbl(Projekt.Dacheindeckung.Flaechengewicht * 6)
        End Get
    End Property
#End Region

#End Region

#Region "Randabstandskorrekturen"
#Region "RandabstandkorrekturVerschiebenXY"
    Private ReadOnly Property RandabstandkorrekturVerschiebenXY As Double
        Get
            ' Cases are tested top down, so the first upper bound the total module count fits
            ' decides: 10 modules give 1.1 and 100 give 1. Counts above 192 fall to Else and get
            ' 1.2 again, the same as one module or an empty field.
            Select Case PvModule.Count
                Case Is <= 1
                    Return 1.2
                Case Is <= 4
                    Return 1.15
                Case Is <= 9
                    Return 1.15
                Case Is <= 16
                    Return 1.1
                Case Is <= 24
                    Return 1.05
                Case Is <= 48
                    Return 1.05
                Case Is <= 96
                    Return 1.05
                Case Is <= 192
                    Return 1
                Case Else
                    Return 1.2
            End Select
        End Get
    End Property
#End Region

#Region "RandabstandkorrekturVerschiebenZ"
    Private ReadOnly Property RandabstandkorrekturVerschiebenZ As Double
        Get
            ' Reuses the slope factor unchanged, so this is 0 above 10° slope.
            Return Korrekturkoeffizient
        End Get
    End Property
#End Region

#Region "RandabstandkorrekturAbhebenZ"
    Private ReadOnly Property RandabstandkorrekturAbhebenZ As Double
        Get
            ' Modules are grouped into rows by identical PositionY. Keys are unique after
            ' grouping, so ToDictionary cannot fail on duplicates. Sorting by PositionX does not
            ' affect the counts taken below.
            Dim modulReihen = (From modul In PvModule
                               Order By modul.PositionX
                               Group By Reihe = modul.PositionY Into Group
                               Order By Reihe).ToDictionary(Function(eintrag) eintrag.Reihe, Function(eintrag) eintrag.Group.ToList)
            Dim maxModuleInReihe As Integer = 0
            ' Scans every row for the longest one. With no modules the loop does not run and the
            ' maximum stays 0.
            For i As Integer = 0 To modulReihen.Count - 1
                maxModuleInReihe = Math.Max(maxModuleInReihe, modulReihen.Values.ElementAtOrDefault(i).Count)
            Next

            ' Same stepped lookup as the XY factor, but keyed by the longest row. A row of 5 gives
            ' 1.5, an empty field (0) gives 1.8, and rows longer than 192 also fall back to 1.8.
            Select Case maxModuleInReihe
                Case Is <= 1
                    Return 1.8
                Case Is <= 4
                    Return 1.5
                Case Is <= 9
                    Return 1.5
                Case Is <= 16
                    Return 1.4
                Case Is <= 24
                    Return 1.4
                Case Is <= 48
                    Return 1.4
                Case Is <= 96
                    Return 1.3
                Case Is <= 192
                    Return 1.1
                Case Else
                    Return 1.8
            End Select
        End Get
    End Property
#End Region

#Region "VorgebenerAbstandVomRand_m"
    ''' <summary>
    ''' Frei zu erfassender Parameter – hier wird in [m] angegeben, wie groß der Randabstand des Ballastfeldes zum Modulfeld sein muss.
    ''' </summary>
    Private ReadOnly Property VorgebenerAbstandVomRand_m As Double
        Get
            Return 0.8
        End Get
    End Property
#End Region

#Region "RandabstandModulFeldKleinerAlsXMeter"
    ''' <summary>
    ''' Prüft, ob eine Kante des Modulfeldes näher als der vorgegebene Abstand an der Dachkante liegt.
    ''' </summary>
    Private ReadOnly Property RandabstandModulFeldKleinerAlsXMeter As Boolean
        Get
            ' Each edge is converted to millimetres, compared with the matching outline edge, and
            ' the absolute gap is turned back into metres. For example, Links_m 1.2 against
            ' Links_mm 500 gives 0.7 m, which is below 0.8, so the result is True. The first edge
            ' under the limit returns immediately.
            If Math.Abs(Me.Links_m * 1000 - Me.Grundriss.Links_mm) / 1000 < Me.VorgebenerAbstandVomRand_m Then Return True
            If Math.Abs(Me.Rechts_m * 1000 - Me.Grundriss.Rechts_mm) / 1000 < Me.VorgebenerAbstandVomRand_m Then Return True
            If Math.Abs(Me.Oben_m * 1000 - Me.Grundriss.Oben_mm) / 1000 < Me.VorgebenerAbstandVomRand_m Then Return True
            If Math.Abs(Me.Unten_m * 1000 - Me.Grundriss.Unten_mm) / 1000 < Me.VorgebenerAbstandVomRand_m Then Return True
            Return False
        End Get
    End Property
#End Region
#End Region

#Region "Höhenkorrektur"

#Region "Ein Modul"
    Private Function getKoeffizientOhneAttikaEinModul() As Double
        Return 1.0
    End Function

    Private Function getKoeffizientMitAttikaEinModul() As Double
        Return 1 / 0.85
    End Function

    Private Function KorrekturkoeffizientEinModul() As Double
        ' Linear interpolation between 1.0 and 1/0.85 ≈ 1.176 over a parapet height of 0 to 0.1 m,
        ' so 0.05 m gives about 1.088. Heights above 0.1 m are not clamped and extrapolate past
        ' 1.176.
        Return getKoeffizientOhneAttikaEinModul() + (getKoeffizientMitAttikaEinModul() - getKoeffizientOhneAttikaEinModul()) * Me.DatenZeichnung.AttikaHoehe_m / 0.1
    End Function
#End Region

#Region "Mehr als 16 Module"

    Private Function getKoeffizientOhneAttikaGroesser16Module() As Double
        Return 1.0
    End Function

    Private Function getKoeffizientMitAttikaGroesser16Module() As Double
        Return 1.0
    End Function

    Private Function KorrekturkoeffizientGroesser16Module() As Double
        ' Both endpoints are 1.0, so the result is 1.0 for any parapet height. It is never zero
        ' when used as a divisor below.
        Return getKoeffizientOhneAttikaGroesser16Module() + (getKoeffizientMitAttikaGroesser16Module() - getKoeffizientOhneAttikaGroesser16Module()) * Me.DatenZeichnung.AttikaHoehe_m / 0.1
    End Function
#End Region

#End Region

    Private ReadOnly Property hph As Double
        Get
            ' Ratio of average thickness to specific weight divided by 1000, raised to the power
            ' 0.1.
            Return Math.Pow(Me.DachObjekt.Durchschnittsdicke / (Me.DachObjekt.Gewichtspezifisch / 1000), 0.1)
        End Get
    End Property

    Private Function getAttikakorrekturAbheben() As Double
        ' Same row grouping as in RandabstandkorrekturAbhebenZ. The longest row length n drives
        ' the interpolation.
        Dim modulReihen = (From modul In PvModule
                           Order By modul.PositionX
                           Group By Reihe = modul.PositionY Into Group
                           Order By Reihe).ToDictionary(Function(eintrag) eintrag.Reihe, Function(eintrag) eintrag.Group.ToList)
        Dim maxModuleInReihe As Integer = 0
        For i As Integer = 0 To modulReihen.Count - 1
            maxModuleInReihe = Math.Max(maxModuleInReihe, modulReihen.Values.ElementAtOrDefault(i).Count)
        Next

        ' From 16 modules in a row on, the factor is the full step K1 - (K1/K16 - 1). With K16 = 1
        ' this always equals 1.0.
        If maxModuleInReihe >= 16 Then
            Return KorrekturkoeffizientEinModul() - (KorrekturkoeffizientEinModul() / KorrekturkoeffizientGroesser16Module() - 1) * 15 / 15
        End If
        ' For shorter rows the reduction scales with (n - 1)/15. With a 0.1 m parapet and n = 8,
        ' this gives 1.176 - 0.176·7/15 ≈ 1.094, while n = 1 keeps K1. With no modules n is 0, so
        ' the factor ends slightly above K1.
        Return KorrekturkoeffizientEinModul() - (KorrekturkoeffizientEinModul() / KorrekturkoeffizientGroesser16Module() - 1) * (maxModuleInReihe - 1) / 15
    End Function

    Private Function getAttikakorrekturVerschieben() As Double
        ' Same interpolation as for uplift, but keyed by the total module count instead of the
        ' longest row. Any layout with 16 modules therefore reaches the full reduction.
        If PvModule.Count >= 16 Then
            Return KorrekturkoeffizientEinModul() - (KorrekturkoeffizientEinModul() / KorrekturkoeffizientGroesser16Module() - 1) * 15 / 15
        End If
        Return KorrekturkoeffizientEinModul() - (KorrekturkoeffizientEinModul() / KorrekturkoeffizientGroesser16Module() - 1) * (PvModule.Count - 1) / 15
    End Function

#Region "Berechnungsstatik"

    ''' <summary>
    ''' Builds one wind-load calculator per country-specific standard class with fixed arguments and
    ''' writes each gust pressure to the console. It reads no state of the module field.
    ''' </summary>
    Private Sub testBoenstaudruck_kNproqm()
        Dim windlastDE As New Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_3, Nothing), New Galnelio.Standort.Typ.Windlastzonen(Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2), 541, 5, 50, 1, 0)
        Console.WriteLine("" & windlastDE.Boenstaudruck_kNproqm)
        Dim windlastAT As New Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_3, Nothing), 1, 196, 5, 50, 0, "", 0)
        Console.WriteLine("" & windlastAT.Boenstaudruck_kNproqm)
        Dim windlastCH As New Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_3, Nothing), 1, 0, 5, 50, 0.9)
        Console.WriteLine("" & windlastCH.Boenstaudruck_kNproqm)
        Dim windlastPL As New Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_2, Nothing), 0, 525, 5, 50, 1, 25)
        Console.WriteLine("" & windlastPL.Boenstaudruck_kNproqm)
        Dim windlastDK As New Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_1, Nothing), 1, 0, 5, 50, 1, 16.7, 0)
        Console.WriteLine("" & windlastDK.Boenstaudruck_kNproqm)
        Dim windlastGB As New Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_2, Nothing), 1, 0, 5, 50, 1, 25, False, 2.4, 1, 1, 1, 1, 1, 0)
        Console.WriteLine("" & windlastGB.Boenstaudruck_kNproqm)
    End Sub

#End Region

End Class
End Namespace
