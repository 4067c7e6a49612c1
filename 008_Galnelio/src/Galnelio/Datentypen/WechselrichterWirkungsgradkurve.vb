Imports System.Drawing

Namespace Galnelio.Datentypen

    ''' <summary>
    ''' Wirkungsgradkurve eines Wechselrichters bei einer Eingangsspannung: Punkte (Last in % der
    ''' Nennleistung, Wirkungsgrad in %), wie die Ertragsberechnung sie liest.
    ''' </summary>
    Public Class WechselrichterWirkungsgradkurve

        Public Property Eingangsspannung_V As Decimal
        Public Property arrPunkte As PointF()

        Public Sub New()
            arrPunkte = New PointF() {}
        End Sub

        Public Sub New(ByVal p_Eingangsspannung_V As Decimal, ByVal p_arrPunkte As PointF())
            Eingangsspannung_V = p_Eingangsspannung_V
            arrPunkte = If(p_arrPunkte, New PointF() {})
        End Sub

        ''' <summary>
        ''' Kurve aus den Wirkungsgraden bei 5, 10, 20, 30, 50 und 100 % Last, in der Reihenfolge
        ''' der Datenbankspalten.
        ''' </summary>
        Public Sub New(ByVal p_Eingangsspannung_V As Decimal, ByVal p_Eta5 As Single, ByVal p_Eta10 As Single, ByVal p_Eta20 As Single, _
                       ByVal p_Eta30 As Single, ByVal p_Eta50 As Single, ByVal p_Eta100 As Single)
            Me.New(p_Eingangsspannung_V, New PointF() {New PointF(5, p_Eta5), New PointF(10, p_Eta10), New PointF(20, p_Eta20), _
                                                      New PointF(30, p_Eta30), New PointF(50, p_Eta50), New PointF(100, p_Eta100)})
        End Sub

    End Class

End Namespace
