' Builds rail controls for a module field from its module columns and rows. Module positions in
' millimetres are gathered into sorted dictionaries keyed by a rail line coordinate, and each key
' holds the spans of the modules on that line. Strecke.bildeStrecken then turns each line's spans
' into rail runs. setzeBodenschienen makes column-wise rails at the module edges, and
' setzeModulSicherung makes row-wise rails along the lower edge of each row group; both add
' selected rails to the caller's list.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Renvotro.Modulfeld
Partial Public Class TritonSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Eigenschaften"

#End Region

#Region "Konstruktoren"

#End Region

#Region "Methoden"

#Region "Öffentlich"

    Public Sub setzeBodenschienen(ByRef Schienen As List(Of Rail), ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)
        Dim SchienenObersteKanten As New SortedDictionary(Of Double, List(Of Strecke))
        ' Half the sum of rail width and spacing, converted from metres to millimetres (x1000/2):
        ' 0.04 m + 0.02 m gives 30 mm, so each rail line sits 30 mm left of a module edge.
        Dim p_toleranz_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500

        For Each Spalte In ModulSpaltenVonLinks.Values
            Dim p_Kante1_linkerRand As Double = Spalte.First().X_Links_mm - p_toleranz_mm
            Dim p_Kante1_rechterRand As Double = Spalte.First().X_Rechts_mm - p_toleranz_mm

            ' Left edges snap to an existing line within 2 mm, so nearly equal edges share one
            ' rail; right edges are used as computed.
            For Each modulSpalte In Spalte

                ' Gleiche linke Linien finden
                p_Kante1_linkerRand = findeKeyLinks(SchienenObersteKanten.Keys.ToList(), modulSpalte.X_Links_mm - p_toleranz_mm, 2)
                p_Kante1_rechterRand = modulSpalte.X_Rechts_mm - p_toleranz_mm

                If Not SchienenObersteKanten.ContainsKey(p_Kante1_linkerRand) Then SchienenObersteKanten.Add(p_Kante1_linkerRand, New List(Of Strecke))
                If Not SchienenObersteKanten.ContainsKey(p_Kante1_rechterRand) Then SchienenObersteKanten.Add(p_Kante1_rechterRand, New List(Of Strecke))

                SchienenObersteKanten(p_Kante1_linkerRand).Add(New Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))
                SchienenObersteKanten(p_Kante1_rechterRand).Add(New Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))
            Next
        Next

        ' Keys are sorted, so rails are added left to right: mm become cm (/10) and the width goes
        ' from metres to cm (x100).
        For Each linieDarstellung In SchienenObersteKanten
            ' Schienenenden finden
            For Each p_strecke In Strecke.bildeStrecken(linieDarstellung.Value)
                Dim p_Punkt_cm As New PointF(linieDarstellung.Key / 10, p_strecke.Start / 10)
                Dim schienenGroesse As New SizeF(SchienenbreiteEindimensional_m * 100, p_strecke.Laenge / 10)

                Dim neueSchiene As New Controls.Rail(p_Punkt_cm, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), enumArtDerSchiene.ModuleSpaltenweise)
                neueSchiene.Selected = True

                Schienen.Add(neueSchiene)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the first key within p_tol of p_ref, otherwise p_ref itself: with keys {100.0,
    ''' 250.5}, ref 251.8 and tol 2 give 250.5, while ref 260 gives 260.
    ''' </summary>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim result As Double = Double.MinValue

        For Each p_key In p_Keys
            If System.Math.Abs(p_key - p_ref) <= p_tol Then
                result = p_key
                Exit For
            End If
        Next

        If result = Double.MinValue Then
            result = p_ref
        End If

        Return result
    End Function

#Region "Ballastierung"

    Private Sub setzeModulSicherung()
        ' Runs the public overload on this field's own rails and rows, taking the horizontal
        ' spacing for the current portrait orientation.
        setzeModulSicherung(Schienen, ModulReihenVonOben, Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.HorizontalAbstand_m(ModulausrichtungHochkant), RoofElemente, SkalierungsFaktor)
    End Sub ' setzeModulSicherung


    Public Sub setzeModulSicherung(ByRef Schienen As List(Of Rail), ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)
        Dim SchienenObersteKanten As New SortedDictionary(Of Double, List(Of Strecke))
        Dim p_toleranz_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500

        For Each reihe In ModulReihenVonOben.Values
            ' Each row group maps to one line at the lower edge of its first row, and every row in
            ' the group adds its span to that line.
            Dim Kante1 As Double = reihe.First().Y_Unten_mm

            For Each modulReihe In reihe
                If Not SchienenObersteKanten.ContainsKey(Kante1) Then SchienenObersteKanten.Add(Kante1, New List(Of Strecke))
                ' Each span is widened by 35 mm on both sides, so a row from 0 to 1700 mm
                ' contributes -35 to 1735 mm.
                SchienenObersteKanten(Kante1).Add(New Strecke(modulReihe.X_Links_mm - 35.0, modulReihe.X_Rechts_mm + 35.0))
            Next
        Next

        For Each linieDarstellung In SchienenObersteKanten
            ' Schienenenden finden
            For Each p_strecke In Strecke.bildeStrecken(linieDarstellung.Value)
                ' Compared with the column rails, the axes are swapped: the span gives X and
                ' length, the line key gives Y, and the rail width becomes the height.
                Dim p_Punkt_cm As New PointF(p_strecke.Start / 10, linieDarstellung.Key / 10)
                Dim schienenGroesse As New SizeF(p_strecke.Laenge / 10, SchienenbreiteEindimensional_m * 100)

                Dim neueSchiene As New Controls.Rail(p_Punkt_cm, skalierungsFaktor, RoofElemente, schienenGroesse, New List(Of Integer), enumArtDerSchiene.ModuleReihenweise)
                neueSchiene.Selected = True

                Schienen.Add(neueSchiene)
            Next
        Next
    End Sub

#End Region

#End Region

#Region "Funktionen"

#Region "Öffentlich"

#End Region

#Region "Ballastierung"

#End Region

#End Region

#End Region

End Class
End Namespace
