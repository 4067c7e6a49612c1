Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

    'Speichert die Dachabmessung in der Klasse aber auch auf dem angepassen Dach
    Public Sub UpdateRoofAbmessung()

        '/// Neu ermitteln:
        If Not m_RoofpointsControls Is Nothing Then
            ' An empty or Nothing list leaves all four bounds at their previous values.
            For iRoofpoint As Integer = 0 To m_RoofpointsControls.Count() - 1
                If iRoofpoint = 0 Then
                    ' Left and top are rounded down with CInt(Math.Floor(x)), but right and bottom keep their
                    ' exact values. Later points are compared against the rounded left and top.
                    m_RoofLeft_mm = CInt(Math.Floor(m_RoofpointsControls(iRoofpoint).positionInMM.X))
                    m_RoofRight_mm = m_RoofpointsControls(iRoofpoint).positionInMM.X
                    m_RoofTop_mm = CInt(Math.Floor(m_RoofpointsControls(iRoofpoint).positionInMM.Y))
                    m_RoofBottom_mm = m_RoofpointsControls(iRoofpoint).positionInMM.Y
                Else
                    If m_RoofpointsControls(iRoofpoint).positionInMM.X < m_RoofLeft_mm Then
                        'Wenn X kleiner als die Roof.RoofLeft ist (Muss der Punkt sein der am weitesten links ist)
                        m_RoofLeft_mm = CInt(Math.Floor(m_RoofpointsControls(iRoofpoint).positionInMM.X))
                    End If
                    If m_RoofpointsControls(iRoofpoint).positionInMM.X > m_RoofRight_mm Then
                        'Wenn X größer als die Roof.RoofRight ist (Muss der Punkt sein der am weitesten rechts ist)
                        m_RoofRight_mm = m_RoofpointsControls(iRoofpoint).positionInMM.X
                    End If
                    If m_RoofpointsControls(iRoofpoint).positionInMM.Y < m_RoofTop_mm Then
                        'Wenn Y kleiner als die Roof.RoofTop ist  (Muss der Punkt sein der am weitesten oben ist)
                        m_RoofTop_mm = CInt(Math.Floor(m_RoofpointsControls(iRoofpoint).positionInMM.Y))
                    End If
                    If m_RoofpointsControls(iRoofpoint).positionInMM.Y > m_RoofBottom_mm Then
                        'Wenn Y größer als die Roof.RoofBottom ist (Muss der Punkt sein der am weitesten unten ist)
                        m_RoofBottom_mm = m_RoofpointsControls(iRoofpoint).positionInMM.Y
                    End If
                End If
            Next
        End If

    End Sub

#Region "Die drei vergleichsmethoden (Rechtecke)"

    ''' <summary>
    ''' Mirroring every Y value the same way does not change whether the lines cross. It only
    ''' reverses the Y order, so the swaps below must come after it.
    ''' </summary>
    Public Function KreuzenSichDieLinien(ByVal L1_X1 As Double, ByVal L1_Y1 As Double, ByVal L1_X2 As Double, ByVal L1_Y2 As Double, ByVal L2_X1 As Double, ByVal L2_Y1 As Double, ByVal L2_X2 As Double, ByVal L2_Y2 As Double) As Boolean

        Dim B As Boolean
        Dim MitBeruehrung As Boolean
        Dim A1, A2 As Double
        Dim t As Double
        Dim X, Y As Double
        Dim G1, G2 As Double
        Dim sng1, sng2 As Double
        Dim toleranz As Double

        Try

            'Alle _Y_ müssen beim Vergleich auf die gleiche Seite gebracht werden:
            L1_Y1 = 1000000 - L1_Y1
            L1_Y2 = 1000000 - L1_Y2
            L2_Y1 = 1000000 - L2_Y1
            L2_Y2 = 1000000 - L2_Y2

            ' An intersection must lie more than 0.1 inside both ends to count. Lines meeting at a
            ' shared corner, or within 0.1 of one, are not reported as crossing.
            toleranz = 0.1
            ' With MitBeruehrung set to False here, toleranz stays 0.1 and only the strict Else
            ' comparisons below are evaluated.
            MitBeruehrung = False

            If MitBeruehrung Then
                toleranz = 0.00001
            End If

            ' The range tests below assume X1 <= X2 for each line.
            If L1_X2 < L1_X1 Then
                'Linie 1: Punkte tauschen
                sng1 = L1_X1
                sng2 = L1_X2
                SwapDoubleValues(sng1, sng2)
                L1_X2 = sng2
                L1_X1 = sng1

                sng1 = L1_Y1
                sng2 = L1_Y2
                SwapDoubleValues(sng1, sng2)
                L1_Y2 = sng2
                L1_Y1 = sng1
            End If

            If L2_X2 < L2_X1 Then
                'Linie 2: Punkte tauschen
                sng1 = L2_X1
                sng2 = L2_X2
                SwapDoubleValues(sng1, sng2)
                L2_X2 = sng2
                L2_X1 = sng1

                sng1 = L2_Y1
                sng2 = L2_Y2
                SwapDoubleValues(sng1, sng2)
                L2_Y2 = sng2
                L2_Y1 = sng1
            End If

            ' For vertical lines, the range tests assume Y1 <= Y2 after mirroring. This check must
            ' come after the X ordering.
            If L1_X1 = L1_X2 And L1_Y2 < L1_Y1 Then
                'Linie 1 ist senkrecht: Punkte tauschen
                sng1 = L1_X1
                sng2 = L1_X2
                SwapDoubleValues(sng1, sng2)
                L1_X2 = sng2
                L1_X1 = sng1

                sng1 = L1_Y1
                sng2 = L1_Y2
                SwapDoubleValues(sng1, sng2)
                L1_Y2 = sng2
                L1_Y1 = sng1
            End If

            If L2_X1 = L2_X2 And L2_Y2 < L2_Y1 Then
                'Linie 2 ist senkrecht: Punkte tauschen
                'Äusserst wichtig ist der Umstand, dass L2_Y2 größer als L2_Y1 sein muss, ansonsten
                'wird das Programm nie zutreffen und kann die Liefern Kollision so nicht feststellen
                sng1 = L2_X1
                sng2 = L2_X2
                SwapDoubleValues(sng1, sng2)
                L2_X2 = sng2
                L2_X1 = sng1

                sng1 = L2_Y1
                sng2 = L2_Y2
                SwapDoubleValues(sng1, sng2)
                L2_Y2 = sng2
                L2_Y1 = sng1
            End If

            If L1_X1 = L1_X2 And L2_X1 = L2_X2 Then
                'Beide Linien sind senkrecht
                If MitBeruehrung Then
                    B = (L1_X1 = L2_X1) And ((L1_Y1 >= L2_Y1 And L1_Y1 <= L2_Y2) Or (L2_Y1 >= L1_Y1 And L2_Y1 <= L1_Y2))
                Else
                    B = (L1_X1 = L2_X1) And ((L1_Y1 > L2_Y1 And L1_Y1 < L2_Y2) Or (L2_Y1 > L1_Y1 And L2_Y1 < L1_Y2))
                End If

            ElseIf L1_Y1 = L1_Y2 And L2_Y1 = L2_Y2 Then
                'Beide Linien sind waagerecht
                If MitBeruehrung Then
                    B = (L1_Y1 = L2_Y1) And ((L1_X1 >= L2_X1 And L1_X1 <= L2_X2) Or (L2_X1 >= L1_X1 And L2_X1 <= L1_X2))
                Else
                    B = (L1_Y1 = L2_Y1) And ((L1_X1 > L2_X1 And L1_X1 < L2_X2) Or (L2_X1 > L1_X1 And L2_X1 < L1_X2))
                End If

            ElseIf L1_X1 = L1_X2 And L2_Y1 = L2_Y2 Then
                'Linie 1 ist senkrecht, Linie 2 ist waagerecht
                If MitBeruehrung Then
                    B = L1_X1 >= L2_X1 And L1_X1 <= L2_X2 And L2_Y1 >= L1_Y1 And L2_Y1 <= L1_Y2
                Else
                    B = L1_X1 > L2_X1 And L1_X1 < L2_X2 And L2_Y1 > L1_Y1 And L2_Y1 < L1_Y2
                End If

            ElseIf L1_Y1 = L1_Y2 And L2_X1 = L2_X2 Then
                'Linie 1 ist waagerecht, Linie 2 ist senkrecht
                If MitBeruehrung Then
                    B = L1_Y1 >= L2_Y1 And L1_Y1 <= L2_Y2 And L2_X1 >= L1_X1 And L2_X1 <= L1_X2
                Else
                    B = L1_Y1 > L2_Y1 And L1_Y1 < L2_Y2 And L2_X1 > L1_X1 And L2_X1 < L1_X2
                End If

            ElseIf L1_X1 = L1_X2 Then
                'Linie 1 ist senkrecht
                G2 = (L2_Y2 - L2_Y1) / (L2_X2 - L2_X1)
                A2 = L2_Y2 - G2 * L2_X2
                Y = G2 * L1_X1 + A2 'Kreuzungspunkt an der Stelle von X1

                If MitBeruehrung Then
                    B = L1_X1 >= L2_X1 And L1_X1 <= L2_X2 And Y >= (L1_Y1 + toleranz) And Y <= (L1_Y2 - toleranz)
                Else
                    B = L1_X1 > L2_X1 And L1_X1 < L2_X2 And Y > (L1_Y1 + toleranz) And Y < (L1_Y2 - toleranz)
                End If

            ElseIf L2_X1 = L2_X2 Then
                'Linie 2 ist senkrecht
                G1 = (L1_Y2 - L1_Y1) / (L1_X2 - L1_X1)
                A1 = L1_Y2 - G1 * L1_X2
                Y = G1 * L2_X1 + A1 'Kreuzungspunkt an der Stelle von X2

                If MitBeruehrung Then
                    B = L2_X1 >= L1_X1 And L2_X1 <= L1_X2 And Y >= (L2_Y1 + toleranz) And Y <= (L2_Y2 - toleranz)
                Else
                    B = L2_X1 > L1_X1 And L2_X1 < L1_X2 And Y > (L2_Y1 + toleranz) And Y < (L2_Y2 - toleranz)
                End If

            ElseIf L1_Y1 = L1_Y2 Then
                'Linie 1 ist waagerecht
                G2 = (L2_Y2 - L2_Y1) / (L2_X2 - L2_X1)
                A2 = L2_Y2 - G2 * L2_X2
                X = (L1_Y1 - A2) / G2 'Kreuzungspunkt an der Stelle von Y1

                If MitBeruehrung Then
                    B = X >= (L1_X1 + toleranz) And X <= (L1_X2 - toleranz) And X >= (L2_X1 + toleranz) And X <= (L2_X2 - toleranz)
                Else
                    B = X > (L1_X1 + toleranz) And X < (L1_X2 - toleranz) And X > (L2_X1 + toleranz) And X < (L2_X2 - toleranz)
                End If

            ElseIf L2_Y1 = L2_Y2 Then
                'Linie 2 ist waagerecht
                G1 = (L1_Y2 - L1_Y1) / (L1_X2 - L1_X1)
                A1 = L1_Y2 - G1 * L1_X2
                X = (L2_Y1 - A1) / G1 'Kreuzungspunkt an der Stelle von Y1

                If MitBeruehrung Then
                    B = X >= (L2_X1 + toleranz) And X <= (L2_X2 - toleranz) And X >= (L1_X1 + toleranz) And X <= (L1_X2 - toleranz)
                Else
                    B = X > (L2_X1 + toleranz) And X < (L2_X2 - toleranz) And X > (L1_X1 + toleranz) And X < (L1_X2 - toleranz)
                End If

            Else
                G1 = (L1_Y2 - L1_Y1) / (L1_X2 - L1_X1)
                A1 = L1_Y2 - G1 * L1_X2

                G2 = (L2_Y2 - L2_Y1) / (L2_X2 - L2_X1)
                A2 = L2_Y2 - G2 * L2_X2

                If G2 = G1 Then
                    'Die Linien sind parallel
                    If MitBeruehrung Then
                        B = (G1 * L1_X1 + A1 = G2 * L1_X1 + A2) And ((L1_X1 >= L2_X1 And L1_X1 <= L2_X2) Or (L2_X1 >= L1_X1 And L2_X1 <= L1_X2))
                    Else
                        B = (G1 * L1_X1 + A1 = G2 * L1_X1 + A2) And ((L1_X1 > L2_X1 And L1_X1 < L2_X2) Or (L2_X1 >= L1_X1 And L2_X1 < L1_X2))
                    End If
                Else
                    ' t is the X where G1*x + A1 = G2*x + A2. Example: y = x and y = -x + 10 give
                    ' t = (0 - 10) / (-1 - 1) = 5.
                    t = (A1 - A2) / (G2 - G1)

                    If MitBeruehrung Then
                        B = (t >= (L1_X1 + toleranz)) And (t <= (L1_X2 - toleranz)) And (t >= (L2_X1 + toleranz)) And (t <= (L2_X2 - toleranz))
                    Else
                        B = (t > (L1_X1 + toleranz)) And (t < (L1_X2 - toleranz)) And (t > (L2_X1 + toleranz)) And (t < (L2_X2 - toleranz))
                    End If
                End If

            End If

        Catch ex As Exception

            ' After the message, B keeps whatever it held when the exception occurred, False if it
            ' was not set yet.
            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)

        End Try

        Return B

    End Function

    Private Shared Sub SwapDoubleValues(ByRef a As Double, ByRef b As Double)
        Dim tmp As Double = a
        a = b
        b = tmp
    End Sub

#End Region


    Private Function GetNewSize() As Size

        'Die neuen Größen des Controls wird kalkuliert

        Dim NewWidth As Single
        Dim NewHeight As Single

        Dim A As Integer

        ' NewWidth and NewHeight start at 0, so the size runs from the origin to the largest X and
        ' Y. Negative coordinates never reduce it, and an empty array gives Size(0, 0).
        For A = 0 To Me.positionInMM.Length - 1

            'Breite
            If Me.positionInMM(A).X > NewWidth Then

                NewWidth = Me.positionInMM(A).X

            End If

            'Höhe
            If Me.positionInMM(A).Y > NewHeight Then

                NewHeight = Me.positionInMM(A).Y

            End If


        Next
        Return New Size(CInt(NewWidth), CInt(NewHeight))

    End Function

#Region "GetOffset"

    Public Sub GetOffset(ByRef pts As PointF())

        Dim MinX As Single
        Dim MaxY As Single
        Dim minY As Single

        If pts Is Nothing Then Exit Sub

        ' MinX, MaxY and minY all start at 0, so only negative minima and positive maxima are
        ' recorded.
        MinX = 0

        For A As Integer = 0 To pts.Length - 1

            'Höhe
            If pts(A).Y > MaxY Then

                MaxY = pts(A).Y

            ElseIf pts(A).Y < minY Then

                minY = pts(A).Y

            End If

            'Breite
            If pts(A).X < MinX Then

                MinX = pts(A).X

            End If

        Next

        ' If the Y span fits, the points are shifted so the largest Y lands at Height -
        ' RoofpointSize/2. Example: Height 400, RoofpointSize 10, MaxY 300, minY -20 gives an
        ' offset of 400 - 5 - 320 + 20 = 95, so Y runs from 75 to 395.
        If MaxY - minY < parentRoof.Parent.Height - RoofpointSize_px / 2 Then
            m_OffsetYTemp_cm = CInt(parentRoof.Parent.Height - RoofpointSize_px / 2 - (MaxY - minY) - minY)
        ElseIf minY < 0 Then
            m_OffsetYTemp_cm = CInt(-minY + RoofpointSize_px / 2)
        Else
            ' Here minY is 0, so the offset is 0.
            m_OffsetYTemp_cm = CInt(-minY)
        End If

        ' Negative X values are shifted so the leftmost point sits at RoofpointSize/2. Points that
        ' are all non-negative keep their X.
        If MinX < 0 Then
            m_OffsetXTemp_cm = CInt(-MinX + RoofpointSize_px / 2)
        Else
            m_OffsetXTemp_cm = 0
        End If

        ' The array elements are changed in place, so the caller sees the shifted points.
        For B As Integer = 0 To pts.Length - 1

            'Dach-Stand-Werte aktualisieren
            pts(B).Y += m_OffsetYTemp_cm
            pts(B).X += m_OffsetXTemp_cm

        Next

    End Sub

#End Region



End Class
