' Supplies the private correction factors that this part of a south-facing flexible mounting uses
' for its wind-load calculation, and writes its parts into the roof and requirements lists. Each
' factor comes from the drawing data (tilt, parapet height, module height), the module type, or
' the placed PvModule collection. Edge factors are picked from tables by total module count or by
' the widest row, where a row is all modules with the same PositionY. Parapet corrections
' interpolate linearly between values with and without a parapet. setzeGestellsystemInRoofelemente
' is the public entry point that adds rails and hardware counts to the caller's lists.
Namespace LANDANEX.Modulfeld

    Partial Public Class FlexSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Unterkonstruktion"

        Private ReadOnly Property Korrekturkoeffizient As Double
            Get
                ' A tilt above 10 degrees switches the factor off entirely. A tilt of exactly 10
                ' still reaches the cosine branch below.
                If Me.DatenZeichnung.Neigung > 10 Then
                    Return 0
                End If

                ' Portrait modules keep factor 1 whatever the tilt. Only landscape modules are
                ' scaled.
                If Me.Modultyp.IstHochkant Then
                    Return 1
                End If

                ' Scales by 1/cos of the tilt, converted to radians. For example, 10 degrees gives
                ' 1/cos(0.1745) ≈ 1.0154, and 0 degrees gives exactly 1.
                Return 1 / Math.Cos(Me.DatenZeichnung.Neigung / 180 * Math.PI)
            End Get
        End Property


        ''' <summary>
        ''' Ermittlung des Eigengewichts inkl. Modulgewicht eines Gestellsystems
        ''' </summary>
        Private ReadOnly Property EigengewichtProModulflaeche() As Double
            Get
                ' Passes the module's datasheet weight in kg to the base class, which turns it
                ' into a dead load per module area.
                Return getEigenlast_proModulflaecheinkg(Me.Modultyp.Datenblatt.Gewicht_kg)
            End Get
        End Property

#End Region

        Private ReadOnly Property RandabstandkorrekturVerschiebenXY() As Double
            Get

                ' Cases are tested top-down and the first match wins. For example, 20 modules skip
                ' the first four cases and hit <= 24, giving 1.05. An empty field falls into the
                ' first case (1.2), and more than 192 modules also get 1.2.
                Select Case (Me.PvModule.Count)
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


        Private ReadOnly Property RandabstandkorrekturVerschiebenZ As Double
            Get
                ' Shifting in Z reuses the inherited RandabstandkorrekturZ unchanged.
                Return Me.RandabstandkorrekturZ
            End Get
        End Property

        Private ReadOnly Property RandabstandkorrekturAbhebenZ() As Double
            Get
                ' Groups the modules into rows keyed by PositionY, in ascending order. Modules
                ' only share a row when their Single Y values are exactly equal.
                Dim reihen As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.PVModul)) = (From m In Me.PvModule Order By m.PositionY Group By y = m.PositionY Into Group Order By y).ToDictionary(Function(r) r.y, Function(r) r.Group.ToList())

                Dim maxModuleInReihe As Integer = 0
                For i As Integer = 0 To reihen.Count - 1
                    ' Keeps the largest row size. For rows of 5, 12 and 3 modules the result is
                    ' 12.
                    maxModuleInReihe = Math.Max(maxModuleInReihe, reihen.Values.ElementAtOrDefault(i).Count)
                Next

                ' The widest row picks the factor, so 12 gives 1.4. With no modules the maximum
                ' stays 0 and falls into the first case (1.8), and rows wider than 192 also get
                ' 1.8.
                Select Case (maxModuleInReihe)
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


        Private ReadOnly Property VorgebenerAbstandVomRand_m() As Double
            Get
                ' A fixed edge distance of 0.8 m.
                Return 0.8
            End Get
        End Property

#Region "Randabstand im Modulfeld"

        Private ReadOnly Property RandabstandModulFeldKleinerAlsXMeter() As Boolean
            Get
                ' Each side converts its distance from metres to millimetres, subtracts that
                ' side's parapet setback and compares the absolute difference with the threshold.
                ' For example, 0.5 m and 100 mm give 400, which counts as too close against an 800
                ' mm threshold.
                If (Math.Abs(Me.AbstandLinks_m * 1000 - Me.Attikasicherung.Links_mm) < Me.RandabstandModuleVomRand_MM) Then
                    Return True
                End If

                If (Math.Abs(Me.AbstandRechts_m * 1000 - Me.Attikasicherung.Rechts_mm) < Me.RandabstandModuleVomRand_MM) Then
                    Return True
                End If

                If (Math.Abs(Me.AbstandOben_m * 1000 - Me.Attikasicherung.Oben_mm) < Me.RandabstandModuleVomRand_MM) Then
                    Return True
                End If

                If (Math.Abs(Me.AbstandUnten_m * 1000 - Me.Attikasicherung.Unten_mm) < Me.RandabstandModuleVomRand_MM) Then
                    Return True
                End If

                ' Reached only when all four sides are at or beyond the threshold.
                Return False
            End Get
        End Property

#End Region

#Region "HPH"
        Private Function getKoeffizientOhneAttikaEinModul() As Double

            Return 1
        End Function

        Private Function getKoeffizientMitAttikaEinModul() As Double

            Return 1.1764705882352942

        End Function

        Private Function KorrekturkoeffizientEinModul() As Double
            ' Linear interpolation over parapet height, where 0 m gives the no-parapet value and
            ' 0.1 m gives the with-parapet value. At 0.05 m the result is about 1.088. The height
            ' is not clamped, so values above 0.1 m extrapolate further.
            Return Me.getKoeffizientOhneAttikaEinModul + (Me.getKoeffizientMitAttikaEinModul - Me.getKoeffizientOhneAttikaEinModul) * Me.HPHAttikahöheLandscape_m / 0.1

        End Function

        Private Function getKoeffizientOhneAttikaGroesser16Module() As Double

            Return 1
        End Function

        Private Function getKoeffizientMitAttikaGroesser16Module() As Double

            Return 1
        End Function


        Private Function KorrekturkoeffizientGroesser16Module() As Double
            ' Both endpoints are 1, so for any finite parapet height this evaluates to 1.
            Return Me.getKoeffizientOhneAttikaGroesser16Module + (Me.getKoeffizientMitAttikaGroesser16Module - Me.getKoeffizientOhneAttikaGroesser16Module) * Me.HPHAttikahöheLandscape_m / 0.1

        End Function


        Private Function get_hph() As Double
            ' The parapet height is expressed relative to the module height, which is converted
            ' from mm to m. For example, 0.2 m over a 1000 mm module passes 0.2 to the base
            ' calculation, together with 0.1.
            Return getKorrHPH_alsKippgeraede_lt_neigung(Me.DatenZeichnung.Attikahoehe_m / (Me.DatenZeichnung.Modulhoehe_mm / 1000), 0.1)
        End Function


#End Region


#Region "Testen des Kofaktors6 Bo durchläufe 8,2"
        Private Function getAttikakorrekturAbheben() As Double
            ' Builds the same row grouping as RandabstandkorrekturAbhebenZ, keyed by PositionY.
            Dim reihen As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.PVModul)) = (From m In Me.PvModule Order By m.PositionY Group By y = m.PositionY Into Group Order By y).ToDictionary(Function(r) r.y, Function(r) r.Group.ToList())

            Dim maxModuleInReihe As Integer = 0
            For i As Integer = 0 To reihen.Count - 1
                maxModuleInReihe = Math.Max(maxModuleInReihe, reihen.Values.ElementAtOrDefault(i).Count)
            Next

            If (maxModuleInReihe < 16) Then
                ' For rows narrower than 16, the correction moves linearly from
                ' attikaabstandLandscape_m at one module toward attikaabstandLandscape_m /
                ' moduleImFeld at 16. With values of 2 and 4, one module gives 2, and a row of 16
                ' would give 2.5.
                Return Me.attikaabstandLandscape_m - (Me.attikaabstandLandscape_m / Me.moduleImFeld - 1) * (maxModuleInReihe - 1) / 15
            End If

            ' From 16 modules per row upward the factor 15/15 fixes the result at the 16-module
            ' end value.
            Return Me.attikaabstandLandscape_m - (Me.attikaabstandLandscape_m / Me.moduleImFeld - 1) * 15 / 15

        End Function


        Private Function getAttikakorrekturVerschieben() As Double

            ' Same interpolation as the lifting case, but driven by the total module count instead
            ' of the widest row, and capped from 16 modules upward.
            If (Me.PvModule.Count >= 16) Then
                Return Me.attikaabstandLandscape_m - (Me.attikaabstandLandscape_m / Me.moduleImFeld - 1) * 15 / 15
            End If
            Return Me.attikaabstandLandscape_m - (Me.attikaabstandLandscape_m / Me.moduleImFeld - 1) * (Me.PvModule.Count - 1) / 15

        End Function


        ''' <summary>
        ''' Builds one wind-load calculator each for the German, Austrian, Swiss, Polish, Danish and
        ''' British national annexes, using fixed terrain categories and parameters. Each prints its
        ''' gust velocity pressure in kN/m² through Debug.Print, which emits output only in builds
        ''' with DEBUG defined.
        ''' </summary>
        Private Sub testBoenstaudruck_kNproqm()

            Dim Beanspruchungsnormenmapper_DIN_EN1991_1_4_DE As Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE = New Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_3, Nothing), New Galnelio.Standort.Typ.Windlastzonen(Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2), 541, 5, 50, 1, 0)
            System.Diagnostics.Debug.Print("" & Beanspruchungsnormenmapper_DIN_EN1991_1_4_DE.Boenstaudruck_kNproqm)

            Dim Beanspruchungsnormenmapper_OENORM_EN_1991_1_4_A As Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A = New Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_3, Nothing), 1, 196, 5, 50, 0, "", 0)
            System.Diagnostics.Debug.Print("" & Beanspruchungsnormenmapper_OENORM_EN_1991_1_4_A.Boenstaudruck_kNproqm)

            Dim Beanspruchungsnormenmapper_SIA_261_CH As Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH = New Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_3, Nothing), 1, 0, 5, 50, 0.9)
            System.Diagnostics.Debug.Print("" & Beanspruchungsnormenmapper_SIA_261_CH.Boenstaudruck_kNproqm)

            Dim Beanspruchungsnormenmapper_PN_EN_1991_1_4_PL As Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL = New Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_2, Nothing), 0, 525, 5, 50, 1, 25)
            System.Diagnostics.Debug.Print("" & Beanspruchungsnormenmapper_PN_EN_1991_1_4_PL.Boenstaudruck_kNproqm)

            Dim Beanspruchungsnormenmapper_DS_EN_1991_1_4_DK As Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK = New Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_1, Nothing), 1, 0, 5, 50, 1, 16.7, 0)
            System.Diagnostics.Debug.Print("" & Beanspruchungsnormenmapper_DS_EN_1991_1_4_DK.Boenstaudruck_kNproqm)

            Dim Beanspruchungsnormenmapper_BS_EN_1991_1_4_GB As Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB = New Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB(New Galnelio.Standort.Typ.Gelaendekategorien(Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_2, Nothing), 1, 0, 5, 50, 1, 25, False, 2.4, 1, 1, 1, 1, 1, 0)
            System.Diagnostics.Debug.Print("" & Beanspruchungsnormenmapper_BS_EN_1991_1_4_GB.Boenstaudruck_kNproqm)

        End Sub


#End Region


#Region "Ziehen der Gestellsystemdaten für die Unterkonstruktionberechnung"
        ''' <summary>
        ''' Liefert die Bedarfsliste für diesen Aufstaenderungstyp
        ''' </summary>
        ''' <param name="r_roofElemente"></param>
        ''' <param name="r_bedarfsListe"></param>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

            ' Rails are appended to the caller's list, so repeated calls add them again.
            r_roofElemente.ListeSchienen.AddRange(Schienen)

            ' Counts are added to existing totals rather than assigned, so several module fields
            ' can accumulate into one requirements list.
            r_bedarfsListe.Stockholmer += Me.getstockholmer()
            r_bedarfsListe.Standardbeschlaege += Me.getstandardbolzen()
            r_bedarfsListe.Distanzbuchsen += Me.getdistanzbuchsen()

        End Sub


#End Region

    End Class

End Namespace
