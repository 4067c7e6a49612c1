' Derives wind-load coefficients for a module row whose tilt angle is fixed at construction. The
' constructor runs a fixed pipeline. First, sixteen tables indexed by tilt are interpolated into
' the eight-slot arrays mCaseA and mCaseB. Next, pairwise products of those slots decide which
' pairs fill the two result rows mZeile1 and mZeile2. Finally, ratios and force values read from
' those rows are cached in fields. Each step reads fields written by the step before, so the call
' order in New must be kept. Most properties only return cached values, while cf1, cf2 and
' GetcpNetValues pick or interpolate coefficients on each call from local tables, the tilt and the
' height argument.
Imports Calnovia.Montagesysteme.Eingangswerte
Imports System.Math

Public Class WindLoads

#Region "Variables"

    ''' <summary>
    ''' Tilt in whole degrees, set once in New and read by every table interpolation and by the tilt
    ''' bands of the properties that take no tilt argument.
    ''' </summary>
    Private mNeigungswinkel As Integer

    Private mAbminderungSog As Double
    Private mAbminderungDruck As Double


    ''' <summary>
    ''' Result rows with eight slots (upper bound 7): 0 and 1 hold the first chosen pair, 2 its
    ''' product, 3 zero, 4 and 5 the second chosen pair, 6 its product and 7 that product divided by
    ''' 0.75.
    ''' </summary>
    Private mZeile1(7) As Double
    Private mZeile2(7) As Double


    ''' <summary>
    ''' Filled as side effects of the calculation: ZugkraftOben and DruckkraftUnten from row 1,
    ''' DruckkraftOben from row 2, ZugkraftUnten from mCaseB(1).
    ''' </summary>
    Private mZugkraftOben As Double
    Private mZugkraftUnten As Double
    Private mDruckkraftOben As Double
    Private mDruckkraftUnten As Double

    ''' <summary>
    ''' Each table has seven values on the 0 to 45 degree grid of GetInterpolationsWert, in 7.5
    ''' degree steps; CNW and CNL tables are read as pairs in the slot order of BerechneCaseA and
    ''' BerechneCaseB.
    ''' </summary>
    Private CNW0AClear() As Double = {1.2, -0.6, -0.9, -1.5, -1.8, -1.8, -1.6}
    Private CNL0AClear() As Double = {0.3, -1.0, -1.3, -1.6, -1.8, -1.8, -1.8}
    Private CNW0AObstructed() As Double = {-0.5, -1.0, -1.1, -1.5, -1.5, -1.5, -1.3}
    Private CNL0AObstructed() As Double = {-1.2, -1.5, -1.5, -1.7, -1.8, -1.8, -1.8}
    Private CNW0BClear() As Double = {-1.1, -1.4, -1.9, -2.4, -2.5, -2.4, -2.3}
    Private CNL0BClear() As Double = {-0.1, 0.0, 0.0, -0.3, -0.5, -0.6, -0.7}
    Private CNW0BObstructed() As Double = {-1.1, -1.7, -2.1, -2.3, -2.3, -2.2, -1.9}
    Private CNL0BObstructed() As Double = {-0.6, -0.8, -0.6, -0.9, -1.1, -1.1, -1.2}
    Private CNW180AClear() As Double = {1.2, 0.9, 1.3, 1.7, 2.1, 2.1, 2.2}
    Private CNL180AClear() As Double = {0.3, 1.5, 1.6, 1.8, 2.1, 2.2, 2.5}
    Private CNW180AObstructed() As Double = {-0.5, -0.2, 0.4, 0.5, 0.6, 0.7, 0.8}
    Private CNL180AObstructed() As Double = {-1.2, -1.2, -1.1, -1.0, -1.0, -0.9, -0.9}
    Private CNW180BClear() As Double = {-1.1, 1.6, 1.8, 2.2, 2.6, 2.7, 2.6}
    Private CNL180BClear() As Double = {-0.1, 0.3, 0.6, 0.7, 1.0, 1.1, 1.4}
    Private CNW180BObstructed() As Double = {-1.1, 0.8, 1.2, 1.3, 1.6, 1.9, 2.1}
    Private CNL180BObstructed() As Double = {-0.6, -0.3, -0.3, 0.0, 0.1, 0.3, 0.4}


#End Region

#Region " CaseA/B"

    ''' <summary>
    ''' Even slots hold the mean of a CNW/CNL pair, odd slots a weighted ratio built from it;
    ''' BendingA and BendingB hold the products of slot pairs (0,1), (2,3), (4,5) and (6,7).
    ''' </summary>
    Private mCaseA(7) As Double
    Private mCaseB(7) As Double
    Private BendingA(3) As Double
    Private BendingB(3) As Double
    Private mK2 As Double
    Private mK3 As Double

#End Region

#Region " Ctor"

    ''' <summary>
    ''' The Case arrays feed the Bending products, both feed the rows, and K2, K3 and the ratios
    ''' read the finished rows, so reordering these calls reads unfilled zeros.
    ''' </summary>
    Public Sub New(ByVal neigungswinkel As Integer)

        mNeigungswinkel = neigungswinkel

        mCaseA = BerechneCaseA()
        mCaseB = BerechneCaseB()
        BendingA = BerechneBendingA()
        BendingB = BerechneBendingB()

        mZeile1 = BerechneZeile1()
        mZeile2 = BerechneZeile2()

        ' K2 and K3 are slot 1 of each row, the odd member of the first chosen pair.
        mK2 = mZeile1(1)
        mK3 = mZeile2(1)

        ' At tilt 0 row 1 slot 0 is -0.85 and row 2 slot 0 is -0.85, giving 1; row 2 slot 4 is
        ' -0.6 and row 1 slot 4 is 0.75, giving -0.8. A zero divisor yields Infinity or NaN, not
        ' an exception.
        mAbminderungSog = mZeile1(0) / mZeile2(0)
        mAbminderungDruck = mZeile2(4) / mZeile1(4)
    End Sub

#End Region

#Region " Case A"

    ''' <summary>
    ''' Of pairs (0,1) and (2,3) it takes the one with the smaller product, a tie going to (2,3); of
    ''' pairs (4,5) and (6,7) the larger product, a tie going to (6,7). At tilt 0 the first products
    ''' are 0.4875 and about -0.3375, so (-0.85, about 0.397) is taken, and the second products
    ''' 0.2625 and about -0.5125 select (0.75, 0.35).
    ''' </summary>
    Private Function BerechneZeile1() As Double()

        Dim retVal(7) As Double

        Select Case BendingA(0) < BendingA(1)
            Case True
                retVal(0) = mCaseA(0)
                retVal(1) = mCaseA(1)
            Case False
                retVal(0) = mCaseA(2)
                retVal(1) = mCaseA(3)
        End Select

        retVal(2) = retVal(0) * retVal(1)
        retVal(3) = 0 * 0

        Select Case BendingA(2) > BendingA(3)
            Case True
                retVal(4) = mCaseA(4)
                retVal(5) = mCaseA(5)

            Case False
                retVal(4) = mCaseA(6)
                retVal(5) = mCaseA(7)
        End Select

        retVal(6) = retVal(4) * retVal(5)
        ' With the tilt-0 product 0.2625 this gives 0.35.
        retVal(7) = retVal(6) / 0.75

        ' The row and both force fields are stored here directly, before New assigns the returned
        ' array to mZeile1 again.
        mZeile1 = retVal
        mZugkraftOben = retVal(1)
        mDruckkraftUnten = retVal(5)

        Return retVal

    End Function

    ''' <summary>
    ''' Same selection as BerechneZeile1 over mCaseB and BendingB, setting only mDruckkraftOben; a
    ''' later outside call recomputes the row but does not store it in mZeile2.
    ''' </summary>
    Public Function BerechneZeile2() As Double()

        Dim retVal(7) As Double

        Select Case BendingB(0) < BendingB(1)
            Case True
                retVal(0) = mCaseB(0)
                retVal(1) = mCaseB(1)
            Case False
                retVal(0) = mCaseB(2)
                retVal(1) = mCaseB(3)
        End Select

        retVal(2) = retVal(0) * retVal(1)
        retVal(3) = 0 * 0

        Select Case BendingB(2) > BendingB(3)
            Case True
                retVal(4) = mCaseB(4)
                retVal(5) = mCaseB(5)

            Case False
                retVal(4) = mCaseB(6)
                retVal(5) = mCaseB(7)
        End Select

        mDruckkraftOben = retVal(5)

        retVal(6) = retVal(4) * retVal(5)
        retVal(7) = retVal(6) / 0.75

        Return retVal

    End Function

    ''' <summary>
    ''' Slot i is the product of mCaseA slots 2i and 2i+1, so mCaseA must be filled first.
    ''' </summary>
    Private Function BerechneBendingA() As Double()
        Dim retVal(3) As Double
        retVal(0) = mCaseA(0) * mCaseA(1)
        retVal(1) = mCaseA(2) * mCaseA(4)
        retVal(2) = mCaseA(4) * mCaseA(5)
        retVal(3) = mCaseA(6) * mCaseA(7)
        For i As Integer = 0 To 3
            retVal(i) = mCaseA(i * 2) * mCaseA(i * 2 + 1)
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' Same pairwise products over mCaseB.
    ''' </summary>
    Private Function BerechneBendingB() As Double()
        Dim retVal(3) As Double
        retVal(0) = mCaseB(0) * mCaseB(1)
        retVal(1) = mCaseB(2) * mCaseB(4)
        retVal(2) = mCaseB(4) * mCaseB(5)
        retVal(3) = mCaseB(6) * mCaseB(7)
        For i As Integer = 0 To 3
            retVal(i) = mCaseB(i * 2) * mCaseB(i * 2 + 1)
        Next

        Return retVal
    End Function

    ''' <summary>
    ''' Interpolates the eight A tables at the tilt, writes mCaseA in place and returns that same
    ''' array; at tilt 0 slot 0 is (1.2 + 0.3) / 2 = 0.75.
    ''' </summary>
    Private Function BerechneCaseA() As Double()
        Dim interpolateValues(7) As Double

        interpolateValues(0) = GetInterpolationsWert(CNW0AClear)
        interpolateValues(1) = GetInterpolationsWert(CNL0AClear)
        interpolateValues(2) = GetInterpolationsWert(CNW0AObstructed)
        interpolateValues(3) = GetInterpolationsWert(CNL0AObstructed)
        interpolateValues(4) = GetInterpolationsWert(CNW180AClear)
        interpolateValues(5) = GetInterpolationsWert(CNL180AClear)
        interpolateValues(6) = GetInterpolationsWert(CNW180AObstructed)
        interpolateValues(7) = GetInterpolationsWert(CNL180AObstructed)

        ' Even slots are filled first because both odd loops divide by them.
        For i As Integer = 0 To 6 Step 2
            mCaseA(i) = (interpolateValues(i) + interpolateValues(i + 1)) / 2
        Next

        For i As Integer = 1 To 3 Step 2            '1,3

            ' Slots 1 and 3 weight CNW by 0.75 and CNL by 0.25, divide by the even slot before and
            ' halve; at tilt 0 slot 1 is ((0.3 * 0.25 + 1.2 * 0.75) / 0.75) / 2 = 0.65.
            mCaseA(i) = ((interpolateValues(i) * 0.25 + interpolateValues(i - 1) * 0.75) / mCaseA(i - 1)) / 2
        Next

        For i As Integer = 5 To 7 Step 2    '5,7
            ' Slots 5 and 7 swap the weights; at tilt 0 slot 5 is ((0.3 * 0.75 + 1.2 * 0.25) /
            ' 0.75) / 2 = 0.35.
            mCaseA(i) = ((interpolateValues(i) * 0.75 + interpolateValues(i - 1) * 0.25) / mCaseA(i - 1)) / 2
        Next

        Return mCaseA

    End Function


    ''' <summary>
    ''' Same pipeline as BerechneCaseA over the B tables, writing mCaseB in place.
    ''' </summary>
    Private Function BerechneCaseB() As Double()

        Dim interpolateValues(7) As Double

        interpolateValues(0) = GetInterpolationsWert(CNW0BClear)
        interpolateValues(1) = GetInterpolationsWert(CNL0BClear)
        interpolateValues(2) = GetInterpolationsWert(CNW0BObstructed)
        interpolateValues(3) = GetInterpolationsWert(CNL0BObstructed)
        interpolateValues(4) = GetInterpolationsWert(CNW180BClear)
        interpolateValues(5) = GetInterpolationsWert(CNL180BClear)
        interpolateValues(6) = GetInterpolationsWert(CNW180BObstructed)
        interpolateValues(7) = GetInterpolationsWert(CNL180BObstructed)

        For i As Integer = 0 To 6 Step 2
            mCaseB(i) = (interpolateValues(i) + interpolateValues(i + 1)) / 2

        Next

        For i As Integer = 1 To 3 Step 2            '1,3
            mCaseB(i) = ((interpolateValues(i) * 0.25 + interpolateValues(i - 1) * 0.75) / mCaseB(i - 1)) / 2
        Next

        For i As Integer = 5 To 7 Step 2    '5,7
            mCaseB(i) = ((interpolateValues(i) * 0.75 + interpolateValues(i - 1) * 0.25) / mCaseB(i - 1)) / 2
        Next

        ' ZugkraftUnten comes from the case array itself, not from row 2.
        mZugkraftUnten = mCaseB(1)
        Return mCaseB

    End Function


    ''' <summary>
    ''' Linear interpolation on the fixed grid; values needs at least seven entries in grid order.
    ''' </summary>
    Private Function GetInterpolationsWert(ByVal values() As Double) As Double
        Dim winkel() As Double = {0, 7.5, 15, 22.5, 30, 37.5, 45}
        Dim GrenzWinkel As Integer = winkel.GetUpperBound(0) - 1

        ' The first grid angle at or above the tilt ends the segment, so a grid hit such as 15
        ' uses the 7.5 to 15 segment and returns its upper value exactly.
        For cnttemp As Integer = 0 To winkel.GetUpperBound(0)
            If winkel(cnttemp) >= mNeigungswinkel Then
                GrenzWinkel = cnttemp - 1
                If GrenzWinkel < 0 Then
                    GrenzWinkel = 0
                End If
                Exit For
            End If
        Next

        ' Tilt 10 on CNW0AClear gives -0.6 + (-0.3 / 7.5) * 2.5 = -0.7. For tilt 0 or less,
        ' GrenzWinkel stays 0 and the 0 to 7.5 segment is extended. Above 45 the 37.5 to 45
        ' segment is extended.
        Return values(GrenzWinkel) + (values(GrenzWinkel + 1) - values(GrenzWinkel)) / (winkel(GrenzWinkel + 1) - winkel(GrenzWinkel)) * (mNeigungswinkel - winkel(GrenzWinkel))

    End Function

    ''' <summary>
    ''' Same search and formula over a caller-supplied grid; winkel and values need equal length of
    ''' at least two. On the cf1 table, tilt 20 gives 1.8 + 0.8 / 15 * 5, about 2.067, and tilt 50
    ''' gives 2.6 because the last two values are equal.
    ''' </summary>
    Private Function GetInterpolationsWert(ByVal winkel() As Double, ByVal values() As Double) As Double

        Dim GrenzWinkel As Integer = winkel.GetUpperBound(0) - 1

        For cnttemp As Integer = 0 To winkel.GetUpperBound(0)
            If winkel(cnttemp) >= mNeigungswinkel Then
                GrenzWinkel = cnttemp - 1
                If GrenzWinkel < 0 Then
                    GrenzWinkel = 0
                End If
                Exit For
            End If
        Next

        Return values(GrenzWinkel) + (values(GrenzWinkel + 1) - values(GrenzWinkel)) / (winkel(GrenzWinkel + 1) - winkel(GrenzWinkel)) * (mNeigungswinkel - winkel(GrenzWinkel))

    End Function


#End Region

#Region " Properties"

    Public ReadOnly Property AbminderungSog As Double
        Get
            Return mAbminderungSog
        End Get
    End Property

    Public ReadOnly Property AbminderungDruck() As Double
        Get
            Return mAbminderungDruck
        End Get
    End Property

    Public ReadOnly Property DruckkraftOben() As Double
        Get
            Return mDruckkraftOben
        End Get
    End Property

    Public ReadOnly Property DruckkraftUnten() As Double
        Get
            Return mDruckkraftUnten
        End Get
    End Property

    Public ReadOnly Property ZugkraftOben() As Double
        Get
            Return mZugkraftOben
        End Get
    End Property

    Public ReadOnly Property ZugkraftUnten() As Double
        Get
            Return mZugkraftUnten
        End Get
    End Property

    ''' <summary>
    ''' These return the cached arrays themselves, so writing into them changes the stored rows.
    ''' </summary>
    Public ReadOnly Property Zeile1() As Double()
        Get
            Return mZeile1
        End Get
    End Property

    Public ReadOnly Property Zeile2() As Double()
        Get
            Return mZeile2
        End Get
    End Property

    Public ReadOnly Property CaseB() As Double()
        Get
            Return mCaseB
        End Get
    End Property


    Public ReadOnly Property K2() As Double
        Get
            Return mK2
        End Get
    End Property

    Public ReadOnly Property K3() As Double
        Get
            Return mK3
        End Get
    End Property


    ''' <summary>
    ''' Not windsafe interpolates the five-point table at the stored tilt. Windsafe, at height up to
    ''' 18, gives 0.3 for tilt up to 7, 0.5 up to 27 and 0.9 above; above height 18 it always gives
    ''' 0.9.
    ''' </summary>
    Default Public ReadOnly Property cf1(ByVal isWindsafe As Boolean, ByVal HoeheUeberGOK As Double) As Double
        Get
            Select Case isWindsafe
                Case False
                    Dim Beiwert() As Double = {1.2, 1.6, 1.8, 2.6, 2.6}
                    Dim Neigung() As Double = {0.0, 7.5, 15.0, 30.0, 45.0}
                    Return GetInterpolationsWert(Neigung, Beiwert)
                Case True
                    If HoeheUeberGOK <= 18 Then
                        Select Case mNeigungswinkel
                            Case Is <= 7
                                Return 0.3
                            Case Is <= 27
                                Return 0.5
                            Case Else
                                Return 0.9
                        End Select
                    Else
                        Return 0.9
                    End If

            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same as the two-argument form, but the windsafe tilt bands use the neigungswinkel argument.
    ''' </summary>
    Default Public ReadOnly Property cf1(ByVal isWindsafe As Boolean, ByVal hoeheUeberGOK As Double, ByVal neigungswinkel As Integer) As Double
        Get

            Select Case isWindsafe
                Case False
                    Dim Beiwert() As Double = {1.2, 1.6, 1.8, 2.6, 2.6}
                    Dim Neigung() As Double = {0.0, 7.5, 15.0, 30.0, 45.0}
                    Return GetInterpolationsWert(Neigung, Beiwert)
                Case True
                    If hoeheUeberGOK <= 18 Then
                        Select Case neigungswinkel
                            Case Is <= 7
                                Return 0.3
                            Case Is <= 27
                                Return 0.5
                            Case Else
                                Return 0.9
                        End Select
                    Else
                        Return 0.9
                    End If

            End Select
        End Get
    End Property


    ''' <summary>
    ''' Not windsafe interpolates both tables and returns the more negative value; at tilt 30 that
    ''' is Min(-2.5, -2.3) = -2.5. Windsafe gives -1.0, -0.9 or -1.0 by tilt band up to height 18,
    ''' and -1.4 above.
    ''' </summary>
    Public ReadOnly Property cf2(ByVal isWindsafe As Boolean, ByVal hoeheUeberGOK As Double) As Double
        Get
            Select Case isWindsafe
                Case False
                    Dim BeiwertSoglast() As Double = {-1.1, -1.4, -1.9, -2.5, -2.3}
                    Dim BeiwertDrucklast() As Double = {-1.2, -1.7, -2.1, -2.3, -1.9}
                    Dim Neigung() As Double = {0, 7.5, 15, 30, 45}

                    Dim Soglast As Double = GetInterpolationsWert(Neigung, BeiwertSoglast)
                    Dim Drucklast As Double = GetInterpolationsWert(Neigung, BeiwertDrucklast)
                    Return Min(Soglast, Drucklast)

                Case True
                    If hoeheUeberGOK <= 18 Then
                        Select Case mNeigungswinkel
                            Case Is <= 7
                                Return -1.0
                            Case Is <= 27
                                Return -0.9
                            Case Else
                                Return -1.0
                        End Select
                    Else
                        Return -1.4
                    End If

            End Select
        End Get
    End Property

    ''' <summary>
    ''' The windsafe tilt bands read the neigungswinkel argument instead of the stored tilt.
    ''' </summary>
    Public ReadOnly Property cf2(ByVal isWindsafe As Boolean, ByVal hoeheUeberGOK As Double, ByVal neigungswinkel As Integer) As Double
        Get
            Select Case isWindsafe
                Case False
                    Dim BeiwertSoglast() As Double = {-1.1, -1.4, -1.9, -2.5, -2.3}
                    Dim BeiwertDrucklast() As Double = {-1.2, -1.7, -2.1, -2.3, -1.9}
                    Dim Neigung() As Double = {0, 7.5, 15, 30, 45}

                    Dim Soglast As Double = GetInterpolationsWert(Neigung, BeiwertSoglast)
                    Dim Drucklast As Double = GetInterpolationsWert(Neigung, BeiwertDrucklast)
                    Return System.Math.Min(Soglast, Drucklast)

                Case True
                    If hoeheUeberGOK <= 18 Then
                        Select Case neigungswinkel
                            Case Is <= 7
                                Return -1.0
                            Case Is <= 27
                                Return -0.9
                            Case Else
                                Return -1.0
                        End Select
                    Else
                        Return -1.4
                    End If

            End Select
        End Get
    End Property

    ''' <summary>
    ''' Slot 0 matches windsafe cf1 and slot 5 windsafe cf2, slots 2 and 4 copy slot 0, and slots 1
    ''' and 3 have their own bands. Each band applies only up to height 18; above that a single
    ''' value is used. At tilt 10 and height 10 the result is 0.5, -2.6, 0.5, -1.7, 0.5, -0.9.
    ''' </summary>
    Public ReadOnly Property GetcpNetValues(ByVal hoeheUeberGOK As Double) As Double()
        Get
            Dim cpValues(5) As Double
            If hoeheUeberGOK <= 18 Then
                Select Case mNeigungswinkel
                    Case Is <= 7
                        cpValues(5) = -1.0
                    Case Is <= 27
                        cpValues(5) = -0.9
                    Case Else
                        cpValues(5) = -1
                End Select
            Else
                cpValues(5) = -1.4
            End If
            If hoeheUeberGOK <= 18 Then
                Select Case mNeigungswinkel
                    Case Is <= 7
                        cpValues(0) = 0.3
                    Case Is <= 27
                        cpValues(0) = 0.5
                    Case Else
                        cpValues(0) = 0.9
                End Select
            Else
                cpValues(0) = 0.9
            End If

            If hoeheUeberGOK <= 18 Then
                Select Case mNeigungswinkel
                    Case Is <= 7
                        cpValues(3) = -1.8
                    Case Is <= 27
                        cpValues(3) = -1.7
                    Case Else
                        cpValues(3) = -1.2
                End Select
            Else
                cpValues(3) = -2.3
            End If
            cpValues(2) = cpValues(0)

            If hoeheUeberGOK <= 18 Then
                Select Case mNeigungswinkel
                    Case Is <= 7
                        cpValues(1) = -2.8
                    Case Is <= 27
                        cpValues(1) = -2.6
                    Case Else
                        cpValues(1) = -1.2
                End Select
            Else
                cpValues(1) = -3.2
            End If

            cpValues(4) = cpValues(0)


            Return cpValues
        End Get
    End Property

    ''' <summary>
    ''' Row 1 slot 4, the first member of the second chosen pair.
    ''' </summary>
    Public ReadOnly Property cf1FS() As Double
        Get
            Return mZeile1(4)
        End Get
    End Property

    ''' <summary>
    ''' Row 2 slot 0, the first member of the first chosen pair.
    ''' </summary>
    Public ReadOnly Property cf2FS() As Double
        Get
            Return mZeile2(0)
        End Get
    End Property
#End Region


End Class
