' Computes a site's snow load. A shared constructor builds, once, a table of ground snow loads by
' snow-load zone (row) and height step (column), plus a matching array of height breakpoints in
' metres. berechneSchneeLastAmBoden takes the site's height HNN_m and zone from the inherited
' m_Standort, finds the two neighbouring breakpoints and interpolates linearly between their table
' values. berechne multiplies that ground load by m_FormFaktorWert.
Imports Galnelio.Typ
Imports Galnelio.Statik.Standort

Namespace ES
    Friend Class Schneelast
        Inherits Lastberechnung.SchneeLast


#Region "Tabellen"

        ''' <summary>
        ''' Held as Object and cast to Decimal(,) or Array at each use; 7 zone rows by 14 height
        ''' columns, where column j belongs to breakpoint hoehen(j).
        ''' </summary>
        Private Shared slz_Hoehe_Tab As Object

        Shared Sub New()
            ' Schneelast je Schneelastzone (Zeile) und Höhenstufe (Spalte)
            Dim tmpSLZ(6, 13) As Decimal
            tmpSLZ(0, 0) = 0.3
            tmpSLZ(0, 1) = 0.5
            tmpSLZ(0, 2) = 0.6
            tmpSLZ(0, 3) = 0.7
            tmpSLZ(0, 4) = 0.9
            tmpSLZ(0, 5) = 1
            tmpSLZ(0, 6) = 1.2
            tmpSLZ(0, 7) = 1.4
            tmpSLZ(0, 8) = 1.7
            tmpSLZ(0, 9) = 2.3
            tmpSLZ(0, 10) = 3.2
            tmpSLZ(0, 11) = 4.3
            ' Cells set to Decimal.MinValue carry no load figure; every row except zone 1 ends
            ' with one or two of them.
            tmpSLZ(0, 12) = Decimal.MinValue
            tmpSLZ(0, 13) = Decimal.MinValue

            tmpSLZ(1, 0) = 0.4
            tmpSLZ(1, 1) = 0.5
            tmpSLZ(1, 2) = 0.6
            tmpSLZ(1, 3) = 0.7
            tmpSLZ(1, 4) = 0.9
            tmpSLZ(1, 5) = 1
            tmpSLZ(1, 6) = 1.2
            tmpSLZ(1, 7) = 1.3
            tmpSLZ(1, 8) = 1.5
            tmpSLZ(1, 9) = 2
            tmpSLZ(1, 10) = 2.6
            tmpSLZ(1, 11) = 3.5
            tmpSLZ(1, 12) = 4.6
            tmpSLZ(1, 13) = 8

            tmpSLZ(2, 0) = 0.2
            tmpSLZ(2, 1) = 0.2
            tmpSLZ(2, 2) = 0.2
            tmpSLZ(2, 3) = 0.3
            tmpSLZ(2, 4) = 0.3
            tmpSLZ(2, 5) = 0.4
            tmpSLZ(2, 6) = 0.5
            tmpSLZ(2, 7) = 0.6
            tmpSLZ(2, 8) = 0.7
            tmpSLZ(2, 9) = 1.1
            tmpSLZ(2, 10) = 1.7
            tmpSLZ(2, 11) = 2.6
            tmpSLZ(2, 12) = 4
            tmpSLZ(2, 13) = Decimal.MinValue

            tmpSLZ(3, 0) = 0.2
            tmpSLZ(3, 1) = 0.2
            tmpSLZ(3, 2) = 0.3
            tmpSLZ(3, 3) = 0.4
            tmpSLZ(3, 4) = 0.5
            tmpSLZ(3, 5) = 0.6
            tmpSLZ(3, 6) = 0.8
            tmpSLZ(3, 7) = 1
            tmpSLZ(3, 8) = 1.2
            tmpSLZ(3, 9) = 1.9
            tmpSLZ(3, 10) = 3
            tmpSLZ(3, 11) = 4.6
            tmpSLZ(3, 12) = Decimal.MinValue
            tmpSLZ(3, 13) = Decimal.MinValue

            tmpSLZ(4, 0) = 0.2
            tmpSLZ(4, 1) = 0.3
            tmpSLZ(4, 2) = 0.4
            tmpSLZ(4, 3) = 0.4
            tmpSLZ(4, 4) = 0.5
            tmpSLZ(4, 5) = 0.6
            tmpSLZ(4, 6) = 0.7
            tmpSLZ(4, 7) = 0.8
            tmpSLZ(4, 8) = 0.9
            tmpSLZ(4, 9) = 1.3
            tmpSLZ(4, 10) = 1.8
            tmpSLZ(4, 11) = 2.5
            tmpSLZ(4, 12) = Decimal.MinValue
            tmpSLZ(4, 13) = Decimal.MinValue

            tmpSLZ(5, 0) = 0.2
            tmpSLZ(5, 1) = 0.2
            tmpSLZ(5, 2) = 0.2
            tmpSLZ(5, 3) = 0.3
            tmpSLZ(5, 4) = 0.4
            tmpSLZ(5, 5) = 0.5
            tmpSLZ(5, 6) = 0.7
            tmpSLZ(5, 7) = 0.9
            tmpSLZ(5, 8) = 1.2
            tmpSLZ(5, 9) = 2
            tmpSLZ(5, 10) = 3.3
            tmpSLZ(5, 11) = 5.5
            tmpSLZ(5, 12) = 9.3
            tmpSLZ(5, 13) = Decimal.MinValue

            tmpSLZ(6, 0) = 0.2
            tmpSLZ(6, 1) = 0.2
            tmpSLZ(6, 2) = 0.2
            tmpSLZ(6, 3) = 0.2
            tmpSLZ(6, 4) = 0.2
            tmpSLZ(6, 5) = 0.2
            tmpSLZ(6, 6) = 0.2
            tmpSLZ(6, 7) = 0.2
            tmpSLZ(6, 8) = 0.2
            tmpSLZ(6, 9) = 0.2
            tmpSLZ(6, 10) = 0.2
            tmpSLZ(6, 11) = 0.2
            tmpSLZ(6, 12) = 0.2
            tmpSLZ(6, 13) = Decimal.MinValue

            slz_Hoehe_Tab = tmpSLZ

            ' Ascending height breakpoints in metres, one per column of the load table, so both
            ' arrays must keep 14 entries in the same order.
            Dim tmpHoehen(13) As Decimal
            tmpHoehen(0) = 0.0
            tmpHoehen(1) = 199.99
            tmpHoehen(2) = 399.99
            tmpHoehen(3) = 499.99
            tmpHoehen(4) = 599.99
            tmpHoehen(5) = 699.99
            tmpHoehen(6) = 799.99
            tmpHoehen(7) = 899.99
            tmpHoehen(8) = 999.99
            tmpHoehen(9) = 1199.99
            tmpHoehen(10) = 1399.99
            tmpHoehen(11) = 1599.99
            tmpHoehen(12) = 1799.99
            tmpHoehen(13) = 2199.99
            hoehen = tmpHoehen

        End Sub

        Private Shared hoehen As Object

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub

        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                ' Row count minus one, which is 6 for the seven rows, so valid zone indices run
                ' from 0 to 6.
                Return CType(slz_Hoehe_Tab, Array).GetLength(0) - 1
            End Get
        End Property

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            ' Schneelast auf dem Boden: lineare Interpolation zwischen zwei Höhenstufen der Höhentabelle

            ' Schneelast auf dem Boden
            Dim H_u_NN As Decimal

            'Höhentabelle durchsuchen
            Dim i As Integer
            Dim Höhe As Decimal
            Dim Höhe2 As Decimal
            Dim DifferenzHöhe As Decimal
            Dim SLZ0 As Decimal
            Dim SLZ1 As Decimal

            ' Stops at the first breakpoint strictly above the height. A height exactly on a
            ' breakpoint moves on to the next one and then interpolates with fraction zero, giving
            ' the lower column's value. If no breakpoint is above, i ends equal to the array
            ' length.
            For i = 0 To CType(hoehen, Array).Length - 1 Step 1
                If m_Standort.HNN_m < CType(hoehen, Decimal())(i) Then
                    Exit For
                End If
            Next
            ' Requires 0 <= HNN_m < 2199.99. A negative height leaves i at 0, and a height at or
            ' above the last breakpoint leaves i at 14; either index here or on the following
            ' lines then throws IndexOutOfRangeException.
            Höhe = CType(hoehen, Decimal())(i - 1)
            Höhe2 = CType(hoehen, Decimal())(i)
            DifferenzHöhe = Höhe2 - Höhe
            ' The zone indexes the row directly, so SchneelastZone must lie in 0 to 6.
            SLZ0 = CType(slz_Hoehe_Tab, Decimal(,))(m_Standort.SchneelastZone, i - 1)
            SLZ1 = CType(slz_Hoehe_Tab, Decimal(,))(m_Standort.SchneelastZone, i)
            ' Schneelast am Boden
            H_u_NN = SLZ0 + (((m_Standort.HNN_m - CType(hoehen, Decimal())(i - 1)) / DifferenzHöhe) * (SLZ1 - SLZ0))
            Return H_u_NN
        End Function

        ''' <summary>
        ''' The result is the interpolated ground load scaled by the form factor; with a factor of
        ''' 0.8, the 0.550005 above becomes 0.440004.
        ''' </summary>
        Public Overrides Function berechne() As Decimal
            'Schneelast ( Decimal )  
            Return Me.berechneSchneeLastAmBoden() * m_FormFaktorWert
        End Function

    End Class
End Namespace
