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

        ''' <summary>Die Eingangsspannung der Kurve in V.</summary>
        Public ReadOnly Property Spannung As Decimal
            Get
                Return Eingangsspannung_V
            End Get
        End Property

        ''' <summary>
        ''' Wirkungsgrad in % bei p_Last (% der Nennleistung): der Punkt dieser Last, zwischen zwei
        ''' Punkten linear gemittelt, unter dem ersten bzw. über dem letzten Punkt dessen Wert; 0 ohne Punkte.
        ''' </summary>
        Public Function getWirkungsgrad(ByVal p_Last As Decimal) As Decimal
            If arrPunkte Is Nothing OrElse arrPunkte.Length = 0 Then Return 0D
            Dim punkte As PointF() = arrPunkte.OrderBy(Function(p) p.X).ToArray()
            If p_Last <= CDec(punkte(0).X) Then Return CDec(punkte(0).Y)
            For i As Integer = 1 To punkte.Length - 1
                If p_Last <= CDec(punkte(i).X) Then
                    Dim x0 As Decimal = CDec(punkte(i - 1).X), x1 As Decimal = CDec(punkte(i).X)
                    Dim y0 As Decimal = CDec(punkte(i - 1).Y), y1 As Decimal = CDec(punkte(i).Y)
                    If x1 = x0 Then Return y1
                    Return y0 + (y1 - y0) * (p_Last - x0) / (x1 - x0)
                End If
            Next
            Return CDec(punkte(punkte.Length - 1).Y)
        End Function

    End Class

End Namespace
