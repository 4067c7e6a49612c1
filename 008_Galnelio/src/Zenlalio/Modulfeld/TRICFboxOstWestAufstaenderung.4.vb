' Computes a ballast value per square metre for every PV module of this east-west field and stores
' it on the module, together with a colour marking the module's load area. Each module's load
' area, the building height, the rack system's tilt and dimensions, the support count for that
' area and the number of distinct foot counts go into Gestellsystem.berechneBallastProM2. In the
' same pass it raises running per-area maxima on Gestellsystem, kept separately for tilt-optimised
' and non-optimised ballast. This method only raises those maxima and never lowers them.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.zeichenobjekte.extensions
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Gestellsysteme
Imports Galnelio.Dachzeichnung.zeichenobjekte
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region " _Private Methods "

#Region " Ballast "

    ''' <summary>
    ''' Walks all modules once. Modules read in a later pass can only raise the area maxima already
    ''' stored.
    ''' </summary>
    Private Sub setzeBallastwerte()

        ' Groups modules by FussCount, keyed by that count. Only the number of groups is used
        ' below: foot counts 4, 4 and 6 give two groups.
        Dim dchLastbereiche As Dictionary(Of Single, List(Of PVModul)) = (From mdl In PvModule
                                                                         Order By mdl.FussCount
                                                                         Group By fcnt = mdl.FussCount Into Group
                                                                         Order By fcnt).ToDictionary(Function(x) x.fcnt, Function(x) x.Group.ToList())

        For Each STColl In PvModule
            Dim stc = CType(STColl, Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            Dim ballast As New Ballastierung
            Dim c As Color = Color.Green
            ' The group count is the same for every module, so it could be taken once before the
            ' loop without changing the result.
            Dim anzahlLastbereiche As Integer = dchLastbereiche.Count
            ' Counts only supports whose Lastbereich equals this module's, so modules in the same
            ' area share one count.
            Dim anzahlStuetzen As Integer = Stuetzen.Where(Function(stz) stz.Lastbereich = stc.Lastbereich).Count()
            Dim ballastNeigungsoptimiert As Double = 0.0
            Dim ballastNichtNeigungsoptimiert As Double = 0.0

            ' Gebaeudehoehe is divided by 1000 before use, so 12000 becomes 12.0.
            Dim ballastwert As Double = Gestellsystem.berechneBallastProM2(stc.Lastbereich, nichtNeigungsoptimiert, _
                CType(Me.Roofelemente, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Gebaeudehoehe / 1000.0, _
                Gestellsystem.Rooftilt, Gestellsystem.HeightROFW, Gestellsystem.WidthROFL, anzahlStuetzen, anzahlLastbereiche)

            ' Only the variant matching nichtNeigungsoptimiert is computed. The other stays 0.0,
            ' so its maximum below is compared only against zero.
            If nichtNeigungsoptimiert Then
                ballastNichtNeigungsoptimiert = Gestellsystem.berechneBallastProM2(stc.Lastbereich, True, _
                    CType(Me.Roofelemente, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Gebaeudehoehe / 1000.0, _
                    Gestellsystem.Rooftilt, Gestellsystem.HeightROFW, Gestellsystem.WidthROFL, anzahlStuetzen, anzahlLastbereiche)
            Else
                ballastNeigungsoptimiert = Gestellsystem.berechneBallastProM2(stc.Lastbereich, False, _
                    CType(Me.Roofelemente, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Gebaeudehoehe / 1000.0, _
                    Gestellsystem.Rooftilt, Gestellsystem.HeightROFW, Gestellsystem.WidthROFL, anzahlStuetzen, anzahlLastbereiche)
            End If

            ' Eck, Rand and Stoer get their own colours. Normal keeps the green default but still
            ' updates its maxima.
            Select Case stc.Lastbereich
                Case BasisGestellZenlalio.Bereich.Eck
                    c = Color.Red
                    Gestellsystem.MaxBallastEckNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastEckNeigungsoptimiert, ballastNeigungsoptimiert)
                    Gestellsystem.MaxBallastEckNichtNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastEckNichtNeigungsoptimiert, ballastNichtNeigungsoptimiert)
                Case BasisGestellZenlalio.Bereich.Rand
                    c = Color.Orange
                    Gestellsystem.MaxBallastRandNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastRandNeigungsoptimiert, ballastNeigungsoptimiert)
                    Gestellsystem.MaxBallastRandNichtNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastRandNichtNeigungsoptimiert, ballastNichtNeigungsoptimiert)
                Case BasisGestellZenlalio.Bereich.Stoer
                    c = Color.Gray
                    Gestellsystem.MaxBallastStoerNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastStoerNeigungsoptimiert, ballastNeigungsoptimiert)
                    Gestellsystem.MaxBallastStoerNichtNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastStoerNichtNeigungsoptimiert, ballastNichtNeigungsoptimiert)
                Case BasisGestellZenlalio.Bereich.Normal
                    Gestellsystem.MaxBallastNormalNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastNormalNeigungsoptimiert, ballastNeigungsoptimiert)
                    Gestellsystem.MaxBallastNormalNichtNeigungsoptimiert = Math.Max(Gestellsystem.MaxBallastNormalNichtNeigungsoptimiert, ballastNichtNeigungsoptimiert)
                ' Any other area leaves the colour green and changes no maxima.
                Case Else

            End Select

            ' The per-square-metre value, rounded to two decimals, is set only when a module type
            ' is assigned. Otherwise the new Ballastierung keeps its defaults.
            If stc.ModulTyp IsNot Nothing Then
                ballast.NichtKoppelbarProM2 = Math.Round(ballastwert, 2)
                ballast.Beschreibung = Uebersetzer.getText("")
            End If

            ballast.KennzeichnungsFarbe = c
            ' A fresh Ballastierung replaces the module's previous one on every run, so no stale
            ' value carries over.
            stc.Ballastierung = ballast

        Next

    End Sub

#End Region

#End Region

End Class
End Namespace
