Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFboxOstWestAufstaenderung

        ''' <summary>
        ''' Suchrichtung der Nachbarschaftspruefung: horizontal sucht linke/rechte Nachbarn, vertikal obere/untere.
        ''' </summary>
        Private Enum enumRichtung
            horizontal
            vertikal
        End Enum

        ''' <summary>
        ''' Die beiden Einheiten ueberlappen quer zur Suchrichtung um mindestens p_Minimum_cm
        ''' (horizontal: in der Hoehe, vertikal: in der Breite).
        ''' </summary>
        Private Shared Function IntersectsMinimum(ByVal p_a As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_b As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_Minimum_cm As Single, ByVal p_Richtung As enumRichtung) As Boolean
            Dim spanneA As Single() = getSpanneQuer(p_a, p_Richtung)
            Dim spanneB As Single() = getSpanneQuer(p_b, p_Richtung)
            Return Math.Min(spanneA(1), spanneB(1)) - Math.Max(spanneA(0), spanneB(0)) >= p_Minimum_cm
        End Function

        ''' <summary>
        ''' Eine der beiden Einheiten liegt quer zur Suchrichtung ganz in der anderen, bis auf p_Minimum_cm.
        ''' </summary>
        Private Shared Function ContainsMinimum(ByVal p_a As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_b As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_Minimum_cm As Single, ByVal p_Richtung As enumRichtung) As Boolean
            Dim spanneA As Single() = getSpanneQuer(p_a, p_Richtung)
            Dim spanneB As Single() = getSpanneQuer(p_b, p_Richtung)
            Return (spanneA(0) <= spanneB(0) + p_Minimum_cm AndAlso spanneA(1) >= spanneB(1) - p_Minimum_cm) _
                OrElse (spanneB(0) <= spanneA(0) + p_Minimum_cm AndAlso spanneB(1) >= spanneA(1) - p_Minimum_cm)
        End Function

        Private Shared Function getSpanneQuer(ByVal p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_Richtung As enumRichtung) As Single()
            If p_Richtung = enumRichtung.horizontal Then
                Return New Single() {p_Einheit.Top_cm, p_Einheit.Bottom_cm}
            End If
            Return New Single() {p_Einheit.Left_cm, p_Einheit.Right_cm}
        End Function


        ''' <summary>
        ''' True, wenn p_Wert zwischen p_Von und p_Bis liegt (beide Grenzen eingeschlossen).
        ''' </summary>
        Private Shared Function istZwischen(ByVal p_Von As Integer, ByVal p_Bis As Integer, ByVal p_Wert As Integer) As Boolean
            Return p_Wert >= p_Von AndAlso p_Wert <= p_Bis
        End Function

    End Class

End Namespace
