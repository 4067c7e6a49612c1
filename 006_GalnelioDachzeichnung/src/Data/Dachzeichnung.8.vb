' Turns a roof type and its edge lengths in millimetres into the ordered corner points of the roof
' outline and stores them on the drawing object. The method builds a PointF list for the chosen
' shape, can reverse its winding while keeping the start point, and then wraps each point in a
' RoofPoint in ListeDachEckpunkte. For a non-parallel FLACHDACH it also keeps the unrotated
' rectangle in a second list. The rotation angle comes from the orientation fields, so set those
' before calling.
Imports System.Drawing

Namespace Data
Partial Public Class Dachzeichnung
    Implements System.Xml.Serialization.IXmlSerializable

    ''' <summary>
    ''' Roof types that no branch handles add no points, so ListeDachEckpunkte ends up empty. c, d
    ''' and e default to 0, which collapses or repeats points for WALMDACH, SCHLEPPDACH and
    ''' KRUEPPELWALMDACH if they are not passed.
    ''' </summary>
    Public Sub erzeugeDachEckpunkte(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_EckPunkteImUhrzeigerSinnSortieren As Boolean, ByVal p_DachAbmessungen_a_mm As Decimal, ByVal p_DachAbmessungen_b_mm As Decimal, Optional ByVal p_DachAbmessungen_c_mm As Decimal = 0, Optional ByVal p_DachAbmessungen_d_mm As Decimal = 0, Optional ByVal p_DachAbmessungen_e_mm As Decimal = 0)

        Dim ListeDachEckpunkteReferenz As List(Of System.Drawing.PointF)
        Dim ListeDachEckpunkteOhneAusrichtung As List(Of System.Drawing.PointF)
        Dim Ausrichtungsfaktor As Single

        ListeDachEckpunkteReferenz = New List(Of System.Drawing.PointF)
        ListeDachEckpunkteOhneAusrichtung = New List(Of System.Drawing.PointF)

        If p_Dachart = Galnelio.Typ.Dachart.SATTELDACH OrElse p_Dachart = Galnelio.Typ.Dachart.PULTDACH OrElse p_Dachart = Galnelio.Typ.Dachart.FASSADE OrElse p_Dachart = Galnelio.Typ.Dachart.FLACHDACH Then

            ' Only a FLACHDACH that does not ignore the orientation is rotated; every other type
            ' in this group gets the plain a by b rectangle.
            If p_Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso Not AusrichtungIgnorieren Then

                If m_Dachparallel Then
                    Ausrichtungsfaktor = 1
                Else
                    ' The factor times PI is the rotation in radians, that is 180 minus
                    ' m_Ausrichtung_grad degrees. For example, 90 degrees gives 0.5, a quarter
                    ' turn, 180 gives 0 and no turn, and 0 gives 1, the same half turn as
                    ' m_Dachparallel.
                    Ausrichtungsfaktor = (180 - m_Ausrichtung_grad) / 180
                End If

                'Rechteck um die Ausrichtung drehen:
                ListeDachEckpunkteReferenz.Add(New PointF(0, 0))
                ' These are the corners (0,0), (a,0), (a,b) and (0,b), each turned about the
                ' origin by the matrix [cos -sin; sin cos]. With factor 0.5 they become (0,0),
                ' (0,a), (-b,a) and (-b,0).
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm * Math.Cos(Ausrichtungsfaktor * Math.PI), p_DachAbmessungen_a_mm * Math.Sin(Ausrichtungsfaktor * Math.PI)))
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm * Math.Cos(Ausrichtungsfaktor * Math.PI) - p_DachAbmessungen_b_mm * Math.Sin(Ausrichtungsfaktor * Math.PI), p_DachAbmessungen_a_mm * Math.Sin(Ausrichtungsfaktor * Math.PI) + p_DachAbmessungen_b_mm * Math.Cos(Ausrichtungsfaktor * Math.PI)))
                ListeDachEckpunkteReferenz.Add(New PointF(-p_DachAbmessungen_b_mm * Math.Sin(Ausrichtungsfaktor * Math.PI), p_DachAbmessungen_b_mm * Math.Cos(Ausrichtungsfaktor * Math.PI)))

                Dim minX_mm As Decimal, maxX_mm As Decimal, minY_mm As Decimal, maxY_mm As Decimal

                ' This finds the bounding box of the turned corners, and only the minima are used
                ' afterwards. The ElseIf works because, once the first point is taken, a value
                ' below the minimum cannot also be above the maximum.
                For iPunkt As Integer = 0 To ListeDachEckpunkteReferenz.Count - 1
                    If iPunkt = 0 Then
                        minX_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).X)
                        maxX_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).X)
                        minY_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).Y)
                        maxY_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).Y)
                    Else
                        If ListeDachEckpunkteReferenz(iPunkt).X < minX_mm Then
                            minX_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).X)
                        ElseIf ListeDachEckpunkteReferenz(iPunkt).X > maxX_mm Then
                            maxX_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).X)
                        End If
                        If ListeDachEckpunkteReferenz(iPunkt).Y < minY_mm Then
                            minY_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).Y)
                        ElseIf ListeDachEckpunkteReferenz(iPunkt).Y > maxY_mm Then
                            maxY_mm = CDec(ListeDachEckpunkteReferenz(iPunkt).Y)
                        End If
                    End If
                Next

                'Null-Punkt des Daches = Punkte verschieben:
                For iPunkt As Integer = 0 To ListeDachEckpunkteReferenz.Count - 1
                    ' Subtracting the minima moves the shape so it touches both axes in the
                    ' positive quadrant. In the factor 0.5 example, min X is -b and min Y is 0,
                    ' which gives (b,0), (b,a), (0,a) and (0,0), so a and b have swapped axes.
                    ListeDachEckpunkteReferenz(iPunkt) = New PointF(ListeDachEckpunkteReferenz(iPunkt).X - minX_mm, ListeDachEckpunkteReferenz(iPunkt).Y - minY_mm)
                Next

                ListeDachEckpunkteOhneAusrichtung.Add(New PointF(0, 0))
                ListeDachEckpunkteOhneAusrichtung.Add(New PointF(p_DachAbmessungen_a_mm, 0))
                ListeDachEckpunkteOhneAusrichtung.Add(New PointF(p_DachAbmessungen_a_mm, p_DachAbmessungen_b_mm))
                ListeDachEckpunkteOhneAusrichtung.Add(New PointF(0, p_DachAbmessungen_b_mm))

            Else
                'Rechteck
                ListeDachEckpunkteReferenz.Add(New PointF(0, 0))
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm, 0))
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm, p_DachAbmessungen_b_mm))
                ListeDachEckpunkteReferenz.Add(New PointF(0, p_DachAbmessungen_b_mm))
            End If

        ElseIf p_Dachart = Galnelio.Typ.Dachart.WALMDACH Then

            ' h is the trapezoid height, found from slant edge b and half the difference of the
            ' parallel edges a and c. For example, a=4000, b=5000 and c=10000 give h =
            ' sqrt(25,000,000 - 9,000,000) = 4000.
            Dim h_mm As Decimal = 0
            ' If b is shorter than half the difference, the root is NaN and CDec throws, so the
            ' height falls back to 0.
            Try
                h_mm = CDec(Math.Sqrt(p_DachAbmessungen_b_mm * p_DachAbmessungen_b_mm - (p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm) / 2 * (p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm) / 2))
            Catch ex As Exception
                h_mm = 0
            End Try

            If p_DachAbmessungen_c_mm > p_DachAbmessungen_a_mm Then
                ' When c is longer, it lies on y=0 and a is centred at height h. The example above
                ' gives (0,0), (10000,0), (7000,4000) and (3000,4000).
                ListeDachEckpunkteReferenz.Add(New PointF(0, 0))
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_c_mm, 0))
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_c_mm - (p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm) / 2, h_mm))
                ListeDachEckpunkteReferenz.Add(New PointF((p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm) / 2, h_mm))
            Else
                ' When a is longer or equal, a lies at height h and c is centred on y=0. versatz
                ' cancels the non-positive differenz so the first x is 0. For example, a=10000,
                ' c=4000 and h=4000 give (0,4000), (10000,4000), (7000,0) and (3000,0).
                Dim differenz_mm As Decimal = p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm
                Dim versatz_mm As Decimal = 0
                If differenz_mm / 2 < 0 Then
                    versatz_mm = differenz_mm / 2 * -1
                End If
                ListeDachEckpunkteReferenz.Add(New PointF(differenz_mm / 2 + versatz_mm, h_mm))
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_c_mm - differenz_mm / 2 + versatz_mm, h_mm))
                ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_c_mm + versatz_mm, 0))
                ListeDachEckpunkteReferenz.Add(New PointF(0 + versatz_mm, 0))
            End If

        ElseIf p_Dachart = Galnelio.Typ.Dachart.SCHLEPPDACH Then

            ' These eight points trace an a by b rectangle raised to y=c, with a tab of height c
            ' below it between x=e and x=a-d. For example, a=6000 and d=e=1000 put the tab from
            ' x=1000 to x=5000.
            ListeDachEckpunkteReferenz.Add(New PointF(0, p_DachAbmessungen_c_mm))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_e_mm, p_DachAbmessungen_c_mm))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_e_mm, 0))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm - p_DachAbmessungen_d_mm, 0))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm - p_DachAbmessungen_d_mm, p_DachAbmessungen_c_mm))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm, p_DachAbmessungen_c_mm))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_a_mm, p_DachAbmessungen_c_mm + p_DachAbmessungen_b_mm))
            ListeDachEckpunkteReferenz.Add(New PointF(0, p_DachAbmessungen_c_mm + p_DachAbmessungen_b_mm))

        ElseIf p_Dachart = Galnelio.Typ.Dachart.KRUEPPELWALMDACH Then

            ' This is a c by b rectangle topped by a trapezoid that narrows to width a, with its
            ' height found from slant edge d. As with WALMDACH, a d too short for the root falls
            ' back to height 0.
            Dim walmHoehe_mm As Decimal = 0
            Try
                walmHoehe_mm = CDec(Math.Sqrt(p_DachAbmessungen_d_mm ^ 2 - ((p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm) / 2) ^ 2))
            Catch ex As Exception
                walmHoehe_mm = 0
            End Try

            ListeDachEckpunkteReferenz.Add(New PointF(0, 0))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_c_mm, 0))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_c_mm, p_DachAbmessungen_b_mm))
            ' For example, a=4000, b=2000, c=10000 and d=5000 give a height of 4000 and top
            ' corners at (7000,6000) and (3000,6000).
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_c_mm - (p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm) / 2, p_DachAbmessungen_b_mm + walmHoehe_mm))
            ListeDachEckpunkteReferenz.Add(New PointF((p_DachAbmessungen_c_mm - p_DachAbmessungen_a_mm) / 2, p_DachAbmessungen_b_mm + walmHoehe_mm))
            ListeDachEckpunkteReferenz.Add(New PointF(0, p_DachAbmessungen_b_mm))

        ElseIf p_Dachart = Galnelio.Typ.Dachart.DREIECKDACH Then

            ' This is an isosceles triangle with base b on y=0 and both sides a. For example,
            ' a=5000 and b=6000 put the apex at (3000,4000); a side shorter than b/2 gives height
            ' 0.
            Dim halbeBreite_mm As Decimal = p_DachAbmessungen_b_mm / 2
            Dim dreieckHoehe_mm As Decimal = 0
            Try
                dreieckHoehe_mm = CDec(Math.Sqrt(p_DachAbmessungen_a_mm ^ 2 - halbeBreite_mm ^ 2))
            Catch ex As Exception
                dreieckHoehe_mm = 0
            End Try

            ListeDachEckpunkteReferenz.Add(New PointF(0, 0))
            ListeDachEckpunkteReferenz.Add(New PointF(halbeBreite_mm, dreieckHoehe_mm))
            ListeDachEckpunkteReferenz.Add(New PointF(p_DachAbmessungen_b_mm, 0))

        End If

        ' The second list is rebuilt only here, from points that only the rotation branch adds. It
        ' is never reversed, and other calls leave it as it was.
        If p_Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso m_Dachparallel = False Then
            ListeDachEckpunkteOhneAusrichtungFuerFlachdach = New List(Of Data.RoofPoint)
            For iPunkt As Integer = 0 To ListeDachEckpunkteOhneAusrichtung.Count - 1
                Dim Punkt As PointF = ListeDachEckpunkteOhneAusrichtung(iPunkt)
                Dim eckpunktReferenz As New Data.RoofPoint(iPunkt, "", Punkt)
                ListeDachEckpunkteOhneAusrichtungFuerFlachdach.Add(eckpunktReferenz)
            Next
        End If

        'Reihenfolge der Eckpunkte umkehren, erster Punkt bleibt:
        If p_EckPunkteImUhrzeigerSinnSortieren = False AndAlso ListeDachEckpunkteReferenz IsNot Nothing AndAlso ListeDachEckpunkteReferenz.Count > 0 Then
            ' For example, P0, P1, P2, P3 becomes P0, P3, P2, P1, so the winding flips but the
            ' start corner stays the same.
            Dim ListeDachEckpunkteUmgekehrt As New List(Of System.Drawing.PointF)
            ListeDachEckpunkteUmgekehrt.Add(ListeDachEckpunkteReferenz(0))
            For iPunkt As Integer = ListeDachEckpunkteReferenz.Count - 1 To 1 Step -1
                ListeDachEckpunkteUmgekehrt.Add(ListeDachEckpunkteReferenz(iPunkt))
            Next
            ListeDachEckpunkteReferenz.Clear()
            ListeDachEckpunkteReferenz.AddRange(ListeDachEckpunkteUmgekehrt)
        End If

        ' The list is replaced rather than appended to, so earlier corners are discarded. Each
        ' RoofPoint carries its position after any reversal.
        ListeDachEckpunkte = New List(Of Data.RoofPoint)
        For iPunkt As Integer = 0 To ListeDachEckpunkteReferenz.Count - 1
            Dim Punkt As PointF = ListeDachEckpunkteReferenz(iPunkt)
            Dim eckpunkt As New Data.RoofPoint(iPunkt, "", Punkt)
            ListeDachEckpunkte.Add(eckpunkt)
        Next

    End Sub

End Class
End Namespace
