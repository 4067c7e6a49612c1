' Builds mounting rails for module rows and computes per-module ballast for this rack type.
' setzeModulTraeger gives each group of module rows one rail line below and one above it, collects
' horizontal segments per rail height, and hands each height to SchieneNachDehungsfugeBauen, whose
' pieces are appended to the caller's list. setzeBallastwerte counts modules and supports sharing
' a Dimension1_Lage, asks Gestellsystem for the ballast, and writes a colored ballast record onto
' each TRICF module plus running maxima per roof zone back into Gestellsystem.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld

Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    Public Sub setzeModulTraeger(ByRef Schienen As List(Of Rail), _
                                     ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe)), _
                                     ByVal SchienenbreiteEindimensional_m As Single, _
                                     ByVal HorizontalAbstand_m As Single, _
                                     ByVal RoofElemente As RoofElemente, _
                                     ByVal skalierungsFaktor As Single)
        ' Keyed by rail height in mm. Because the dictionary is sorted, rails are built from the
        ' lowest height up, and rows from different groups that land on the same height share one
        ' list.
        Dim orientierungVariableZuSchienenStücken As New SortedDictionary(Of Double, List(Of Strecke))
        Dim SchienenbreiteEindimensional_mm = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500
        ' The rail offset from the row edge is one fifth of the module height, so a 1.0 m module
        ' gives 200 mm.
        Dim höheABC = CDbl(Gestellsystem.getModulHoehe_m(True) * 1000 / 5)
        Dim y_Unten As Double, y_Oben As Double
        For Each MR As List(Of ModulReihe) In ModulReihenVonOben.Values
            ' Every row in the group uses the first row's edges. Example: Y_Unten 1000 and Y_Oben
            ' 2000 with a 200 mm offset put the rails at 800 and 2200.
            y_Unten = MR.Item(0).Y_Unten_mm - höheABC
            y_Oben = MR.Item(0).Y_Oben_mm + höheABC
            For Each reihe As ModulReihe In MR
                If Not orientierungVariableZuSchienenStücken.ContainsKey(y_Unten) Then orientierungVariableZuSchienenStücken.Add(y_Unten, New List(Of Strecke))
                If Not orientierungVariableZuSchienenStücken.ContainsKey(y_Oben) Then orientierungVariableZuSchienenStücken.Add(y_Oben, New List(Of Strecke))
                ' Each segment overhangs the row by 35 mm on both sides, so a row spanning 0..1700
                ' becomes -35..1735.
                orientierungVariableZuSchienenStücken.Item(y_Unten).Add(New Strecke(reihe.X_Links_mm - 35, reihe.X_Rechts_mm + 35))
                orientierungVariableZuSchienenStücken.Item(y_Oben).Add(New Strecke(reihe.X_Links_mm - 35, reihe.X_Rechts_mm + 35))
            Next
        Next
        For Each stueckeU_Z_S_Strecke In orientierungVariableZuSchienenStücken
            ' All segments at one height are passed together, so expansion-joint splitting sees
            ' the whole line. The results are appended to the existing rails rather than replacing
            ' them.
            Schienen.AddRange(SchieneNachDehungsfugeBauen(stueckeU_Z_S_Strecke.Key, stueckeU_Z_S_Strecke.Value, Gestellsystem.Dehnungsfuge, CDec(SchienenbreiteEindimensional_m), skalierungsFaktor, RoofElemente, True, enumArtDerSchiene.Montageschiene))
        Next
    End Sub

    Private Sub setzeBallastwerte()
        ' Maps each Dimension1_Lage to its modules and is used only for the per-row module count
        ' below.
        Dim moduleDict = (From modul In PvModule Order By modul.Dimension1_Lage Ascending Group By modul.Dimension1_Lage Into group = Group Select Dimension1_Lage, group).OrderBy(Function(q) q.Dimension1_Lage).ToDictionary(Function(q) q.Dimension1_Lage, Function(q) q.group.ToList)

        Dim modulhoeheHalbe = CDbl(Gestellsystem.getModulHoehe_m(True) * 100) * 0.5

        Dim stuetzeDict = (From stuetze In Stuetzen Order By stuetze.Strecke.Dimension1_Lage Ascending Group By stuetze.Strecke.Dimension1_Lage Into group = Group Select Dimension1_Lage, group).OrderBy(Function(q) q.Dimension1_Lage).ToDictionary(Function(q) q.Dimension1_Lage, Function(q) q.group.ToList)

        For Each PV As Zenlalio.Dachzeichnung.Controls.PVModulTRICF In PvModule.OfType(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)()
            Dim powerzehrBallast As New Ballastierung()
            Dim farbe As Color = Color.Green

            Dim anzahlModule As Integer = moduleDict(PV.Dimension1_Lage).Count
            ' Counted by filtering Stuetzen on every iteration, so the cost grows with modules
            ' times supports.
            Dim anzahlStützen As Integer = (From stuetze In Stuetzen Where stuetze.Strecke.Dimension1_Lage = PV.Dimension1_Lage).Count

            Dim ballastOhne_kg As Double = 0
            Dim ballastMit_kg As Double = 0

            ' ballast_kg follows the current mitRueckwand setting and is the value stored on the
            ' module. The branch below fills only the matching variant and leaves the other at 0.
            Dim ballast_kg As Double = Gestellsystem.getBallast_kg(PV.Bereich, mitRueckwand, RoofElemente.parentRoof.Gebaeudehoehe / 1000, Gestellsystem.Windlastzone, Gestellsystem.Schneelastzone, Gestellsystem.Gelaendekategorie, anzahlStützen, anzahlModule)
            If mitRueckwand Then
                ballastMit_kg = Gestellsystem.getBallast_kg(PV.Bereich, True, RoofElemente.parentRoof.Gebaeudehoehe / 1000, Gestellsystem.Windlastzone, Gestellsystem.Schneelastzone, Gestellsystem.Gelaendekategorie, anzahlStützen, anzahlModule)
            Else
                ballastOhne_kg = Gestellsystem.getBallast_kg(PV.Bereich, False, RoofElemente.parentRoof.Gebaeudehoehe / 1000, Gestellsystem.Windlastzone, Gestellsystem.Schneelastzone, Gestellsystem.Gelaendekategorie, anzahlStützen, anzahlModule)
            End If

            ' Because the unused variant is 0, Math.Max leaves that maximum unchanged. Maxima are
            ' only raised here, never reset. Normal keeps green, and any other Bereich keeps green
            ' without updating a maximum.
            Select Case PV.Bereich
                Case BasisGestellZenlalio.Bereich.Rand
                    farbe = Color.Orange
                    Gestellsystem.MaxBallastRandOhne_kg = Math.Max(Gestellsystem.MaxBallastRandOhne_kg, ballastOhne_kg)
                    Gestellsystem.MaxBallastRandMit_kg = Math.Max(Gestellsystem.MaxBallastRandMit_kg, ballastMit_kg)
                Case BasisGestellZenlalio.Bereich.Normal
                    Gestellsystem.MaxBallastNormalOhne_kg = Math.Max(Gestellsystem.MaxBallastNormalOhne_kg, ballastOhne_kg)
                    Gestellsystem.MaxBallastNormalMit_kg = Math.Max(Gestellsystem.MaxBallastNormalMit_kg, ballastMit_kg)
                Case BasisGestellZenlalio.Bereich.Stoer
                    farbe = Color.Yellow
                    Gestellsystem.MaxBallastStoerOhne_kg = Math.Max(Gestellsystem.MaxBallastStoerOhne_kg, ballastOhne_kg)
                    Gestellsystem.MaxBallastStoerMit_kg = Math.Max(Gestellsystem.MaxBallastStoerMit_kg, ballastMit_kg)
                Case BasisGestellZenlalio.Bereich.Eck
                    farbe = Color.Red
                    Gestellsystem.MaxBallastEckOhne_kg = Math.Max(Gestellsystem.MaxBallastEckOhne_kg, ballastOhne_kg)
                    Gestellsystem.MaxBallastEckMit_kg = Math.Max(Gestellsystem.MaxBallastEckMit_kg, ballastMit_kg)
            End Select

            ' Without Statikdaten the record carries only the color, and Ballast_kg keeps its
            ' default.
            If PV.Statikdaten IsNot Nothing Then
                powerzehrBallast.Ballast_kg = Math.Round(ballast_kg, 2)
                powerzehrBallast.Zusatz = Uebersetzung.getText("")
            End If
            powerzehrBallast.KennzeichnungsFarbe = farbe

            ' A new record replaces the module's previous one on each run.
            PV.pwZehrBallast = powerzehrBallast
        Next
    End Sub

End Class

End Namespace
