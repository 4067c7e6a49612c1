' Berechne computes an AluGrid roof layout and returns its results. InputData loads the
' configuration into the shared AuflastData state, and the module layout is then built on either
' the standard path or the AluGrid100 path. Colour presets are transferred onto that layout. Zone
' coefficients and equivalent loads are read from an AuflastStatik, and a per-module colour grid
' is filled from AuflastData.ArrayModule. Every step reads AuflastData, so InputData must run
' before anything else.
Imports Calnovia.Montagesysteme

Namespace Montagesysteme
    ' Friend: a public type Calnovia here would hide the namespace Calnovia from code in
    ' Calnovia.Montagesysteme of other assemblies; they call Auflastberechnung.Berechne.
    Friend Class Calnovia
        Implements IBerechnung

        ''' <summary>
        ''' One instance is kept for the life of the object: each Berechne call overwrites Zonen,
        ''' Ersatzlasten and Farbnummern and returns this same object.
        ''' </summary>
        Dim _Ausgangswerte As New classAusgangsewerte

        ''' <summary>
        ''' Row i of Statik.Ruscheweyh holds one zone. Columns 0 to 3 fill the uplift values and
        ''' columns 4 to 7 fill the horizontal thrust values, in the order Cpi, Cps, F, Req_g.
        ''' </summary>
        Private Function Zones(Statik As AuflastStatik) As List(Of classZonen)
            Dim Zone() As String = {"a", "b", "c", "d"}
            Dim ListZones As New List(Of classZonen)

            For i = 0 To 3
                Dim objZone As New classZonen
                objZone.ZonenName = Zone(i)
                With objZone.AbhebendeLasten
                    .Cpi = Statik.Ruscheweyh(i, 0)
                    .Cps = Statik.Ruscheweyh(i, 1)
                    .F = Statik.Ruscheweyh(i, 2)
                    .Req_g = Statik.Ruscheweyh(i, 3)
                End With
                With objZone.Horizontalschub
                    .Cpi = Statik.Ruscheweyh(i, 4)
                    .Cps = Statik.Ruscheweyh(i, 5)
                    .F = Statik.Ruscheweyh(i, 6)
                    .Req_g = Statik.Ruscheweyh(i, 7)
                End With

                ListZones.Add(objZone)
            Next

            Return ListZones
        End Function

        Private Function EquivalentLoad(Statik As AuflastStatik) As List(Of classErsatzlast)
            Dim Zone() As String = {"a", "b", "c", "d"}

            'Ersatzlasten werden gelistet
            Dim Farbe() As Integer = {AuflastZone.ZoneA_Randbereich, AuflastZone.ZoneB_2teReihe, AuflastZone.ZoneC_Innenbereich, AuflastZone.ZoneD}
            Dim ListLasten As New List(Of classErsatzlast)
            ' The enum value i indexes both Zone and Farbe, so the AuflastZone range must stay
            ' within their four entries.
            For i = AuflastZone.ZoneA_Randbereich To AuflastZone.ZoneD
                ' AuflastData.Bereich is changed as a side effect and is left on ZoneD after the
                ' loop.
                AuflastData.Bereich = i
                Dim objErsatzlasten As New classErsatzlast
                With objErsatzlasten
                    .Ausrichtung = ""
                    .Zonenname = Zone(i)
                    .qk = Statik.Ersatzlastqk(i)
                    .qd = Statik.Ersatzlastqd(i)
                    .FarbNummer = Farbe(i)
                End With
                ListLasten.Add(objErsatzlasten)
            Next

            Return ListLasten
        End Function

        Public Function Berechne(p_Konfiguration As Eingangswerte.IKonfigurationAluGrid) As Ausgangswerte.IErgebnisAluGrid Implements IBerechnung.Berechne
            ' This must come first, because AnzahlReihen and the module builders below read what
            ' it stores in AuflastData.
            InputData(p_Konfiguration)

            Dim AnzahlRe As Integer = AuflastData.AnzahlReihen
            Dim AnzahlSpa As Integer = 0

            ' Both AluGrid100 and AluGrid100Plus take the AluGrid100 path.
            Dim AluGrid100 As Boolean = (p_Konfiguration.AluGridArt = Eingangswerte.AluGridArt.AluGrid100 Or p_Konfiguration.AluGridArt = Eingangswerte.AluGridArt.AluGrid100Plus)

            Dim Zeichnung As New AuflastZeichnung
            Dim Statik As New AuflastStatik

            If Not AluGrid100 Then
                ErstelleModule(1)
                AnzahlSpa = AuflastData.ModuleProReihe
            Else
                ErstelleModule_AluGrid100(1)
                ' On this path one unit fills two grid columns (see the loop below).
                AnzahlSpa = AuflastData.AluGrid100EinheitenProReihe
            End If

            Dim liFarbVoreinst As List(Of Solarmodul_FarbVoreinstellung) = GetFarbVoreinstellungen_nurNordwinde(AuflastData.SchluesselFarbgebung)

            If Not AluGrid100 Then
                UebertrageFarbVoreinstellungen_nurNordwinde(liFarbVoreinst)
            Else
                UebertrageFarbVoreinstellungen_AluGrid100(liFarbVoreinst)
            End If

            ' This runs on both paths, after the path-specific presets.
            UebertrageFarbVoreinstellungen_Wiederholungen_nurNordwinde()

            _Ausgangswerte.Zonen = Zones(Statik)
            _Ausgangswerte.Ersatzlasten = EquivalentLoad(Statik)

            ' The grid is sized from the configuration, not from AuflastData. On the AluGrid100
            ' path, columns 2*Spa and 2*Spa+1 are written, so ModuleProReihe must be at least
            ' twice the units per row. For example, 3 units write columns 0 to 5.
            ReDim _Ausgangswerte.Farbnummern(0 To p_Konfiguration.Modulfeld.AnzahlReihen - 1, 0 To p_Konfiguration.Modulfeld.ModuleProReihe - 1)

            Dim idx As Integer = 0

            For Reihen = 0 To AnzahlRe - 1
                For Spa = 0 To AnzahlSpa - 1
                    If Not AluGrid100 Then
                        ' The stored colour is mirrored around 3: Farbe 0 gives 3 and Farbe 2
                        ' gives 1.
                        _Ausgangswerte.Farbnummern(Reihen, Spa) = 3 - AuflastData.ArrayModule(Reihen, Spa).Farbe
                    Else
                        _Ausgangswerte.Farbnummern(Reihen, Spa * 2) = 3 - AuflastData.ArrayModule(Reihen, Spa).Farbe
                        _Ausgangswerte.Farbnummern(Reihen, Spa * 2 + 1) = 3 - AuflastData.ArrayModule(Reihen, Spa).Farbe
                    End If

                Next
            Next

            ' The returned object keeps only the lists already built from Statik.
            Statik = Nothing
            Return _Ausgangswerte
        End Function

    End Class
End Namespace
