''' <summary>
''' Builds an integer grid of colour numbers with AnzahlReihen rows and ModuleProReihe columns. The
''' constructor picks one of three fixed pattern tables by P42 (21, 22 or 23), together with row and
''' column indices to repeat, and CalculateMatrix then fills the grid once from that table. Each
''' cell takes its table column from its distance to the nearer side edge, and its table rows from
''' its distance to the top and to the bottom. As a result the pattern mirrors left to right, the
''' edges keep their own rows and the middle repeats one row. Matrix exposes the result.
''' </summary>
Friend Class classAluGridMatrix

    ''' <summary>
    ''' Result grid indexed (row, column); it starts all zeros and is filled only when P42 is 21 to
    ''' 23.
    ''' </summary>
    Private _Matrix(,) As Integer
    Private _ModuleProReihe As Integer
    Private _AnzahlReihen As Integer
    ''' <summary>
    ''' Pattern table indexed (table row, table column). Low row indices serve the top edge and high
    ''' ones the bottom edge, while the column index is the distance from the nearer side edge.
    ''' </summary>
    Private _FarbReihen(,) As Integer
    Private _RepeatLine() As Integer
    Private _P42 As Integer
    ''' <summary>
    ''' Table column read by cells whose clamped edge distance lies beyond the last table column.
    ''' </summary>
    Private _ColumnToRepeat As Integer
    ''' <summary>
    ''' Largest edge distance looked up directly; larger distances are clamped to this value first.
    ''' </summary>
    Private _ColumnStart As Integer
    ''' <summary>
    ''' Table row used for every grid row in the middle band between the top and bottom edge zones.
    ''' </summary>
    Private _LineToRepeat As Integer
    ''' <summary>
    ''' Last table row reached by counting down from the top; grid rows below it no longer advance
    ''' through the top part of the table.
    ''' </summary>
    Private _LineStart As Integer

    Friend Sub New(ByVal AnzahlReihen As Integer, ByVal ModuleProReihe As Integer, ByVal P42 As Integer)
        ' Upper bounds are counts minus one, so the grid has exactly AnzahlReihen by
        ' ModuleProReihe cells.
        ReDim _Matrix(AnzahlReihen - 1, ModuleProReihe - 1)
        _ModuleProReihe = ModuleProReihe
        _AnzahlReihen = AnzahlReihen
        _P42 = P42
        ' Each case sets the table and its four repeat parameters together. They must fit the
        ' table's bounds, because CalculateMatrix indexes the table with them directly.
        Select Case _P42
            Case 21
                ReDim _FarbReihen(11, 7)
                _FarbReihen(0, 0) = 7
                _FarbReihen(0, 1) = 7
                _FarbReihen(0, 2) = 7
                _FarbReihen(0, 3) = 5
                _FarbReihen(0, 4) = 5
                _FarbReihen(0, 5) = 5
                _FarbReihen(0, 6) = 5
                _FarbReihen(0, 7) = 5

                _FarbReihen(1, 0) = 7
                _FarbReihen(1, 1) = 7
                _FarbReihen(1, 2) = 5
                _FarbReihen(1, 3) = 1
                _FarbReihen(1, 4) = 1
                _FarbReihen(1, 5) = 1
                _FarbReihen(1, 6) = 1
                _FarbReihen(1, 7) = 1

                _FarbReihen(2, 0) = 7
                _FarbReihen(2, 1) = 5
                _FarbReihen(2, 2) = 1
                _FarbReihen(2, 3) = 0
                _FarbReihen(2, 4) = 0
                _FarbReihen(2, 5) = 0
                _FarbReihen(2, 6) = 0
                _FarbReihen(2, 7) = 0

                _FarbReihen(3, 0) = 5
                _FarbReihen(3, 1) = 1
                _FarbReihen(3, 2) = 0
                _FarbReihen(3, 3) = 0
                _FarbReihen(3, 4) = 0
                _FarbReihen(3, 5) = 0
                _FarbReihen(3, 6) = 0
                _FarbReihen(3, 7) = 0

                _FarbReihen(4, 0) = 5
                _FarbReihen(4, 1) = 1
                _FarbReihen(4, 2) = 0
                _FarbReihen(4, 3) = 0
                _FarbReihen(4, 4) = 0
                _FarbReihen(4, 5) = 0
                _FarbReihen(4, 6) = 0
                _FarbReihen(4, 7) = 0

                _FarbReihen(5, 0) = 5
                _FarbReihen(5, 1) = 1
                _FarbReihen(5, 2) = 0
                _FarbReihen(5, 3) = 0
                _FarbReihen(5, 4) = 0
                _FarbReihen(5, 5) = 0
                _FarbReihen(5, 6) = 0
                _FarbReihen(5, 7) = 0

                _FarbReihen(6, 0) = 1
                _FarbReihen(6, 1) = 0
                _FarbReihen(6, 2) = 0
                _FarbReihen(6, 3) = 0
                _FarbReihen(6, 4) = 0
                _FarbReihen(6, 5) = 0
                _FarbReihen(6, 6) = 0
                _FarbReihen(6, 7) = 0

                _FarbReihen(7, 0) = 1
                _FarbReihen(7, 1) = 3
                _FarbReihen(7, 2) = 0
                _FarbReihen(7, 3) = 0
                _FarbReihen(7, 4) = 0
                _FarbReihen(7, 5) = 0
                _FarbReihen(7, 6) = 0
                _FarbReihen(7, 7) = 0

                _FarbReihen(8, 0) = 2
                _FarbReihen(8, 1) = 3
                _FarbReihen(8, 2) = 3
                _FarbReihen(8, 3) = 0
                _FarbReihen(8, 4) = 0
                _FarbReihen(8, 5) = 0
                _FarbReihen(8, 6) = 0
                _FarbReihen(8, 7) = 0

                _FarbReihen(9, 0) = 2
                _FarbReihen(9, 1) = 3
                _FarbReihen(9, 2) = 3
                _FarbReihen(9, 3) = 3
                _FarbReihen(9, 4) = 0
                _FarbReihen(9, 5) = 0
                _FarbReihen(9, 6) = 0
                _FarbReihen(9, 7) = 0

                _FarbReihen(10, 0) = 6
                _FarbReihen(10, 1) = 4
                _FarbReihen(10, 2) = 4
                _FarbReihen(10, 3) = 3
                _FarbReihen(10, 4) = 3
                _FarbReihen(10, 5) = 3
                _FarbReihen(10, 6) = 3
                _FarbReihen(10, 7) = 3

                _FarbReihen(11, 0) = 6
                _FarbReihen(11, 1) = 2
                _FarbReihen(11, 2) = 2
                _FarbReihen(11, 3) = 2
                _FarbReihen(11, 4) = 2
                _FarbReihen(11, 5) = 2
                _FarbReihen(11, 6) = 2
                _FarbReihen(11, 7) = 1
                _ColumnToRepeat = 6
                _ColumnStart = 7
                _LineToRepeat = 6
                _LineStart = 6
            Case 22
                ReDim _FarbReihen(12, 3)
                _FarbReihen(0, 0) = 0
                _FarbReihen(0, 1) = 0
                _FarbReihen(0, 2) = 0
                _FarbReihen(0, 3) = 0
                _FarbReihen(1, 0) = 1
                _FarbReihen(1, 1) = 5
                _FarbReihen(1, 2) = 1
                _FarbReihen(1, 3) = 0
                _FarbReihen(2, 0) = 5
                _FarbReihen(2, 1) = 5
                _FarbReihen(2, 2) = 1
                _FarbReihen(2, 3) = 0

                _FarbReihen(3, 0) = 5
                _FarbReihen(3, 1) = 1
                _FarbReihen(3, 2) = 1
                _FarbReihen(3, 3) = 0
                _FarbReihen(4, 0) = 1
                _FarbReihen(4, 1) = 1
                _FarbReihen(4, 2) = 1
                _FarbReihen(4, 3) = 0
                _FarbReihen(5, 0) = 1
                _FarbReihen(5, 1) = 1
                _FarbReihen(5, 2) = 0
                _FarbReihen(5, 3) = 0

                _FarbReihen(6, 0) = 1
                _FarbReihen(6, 1) = 0
                _FarbReihen(6, 2) = 0
                _FarbReihen(6, 3) = 0

                _FarbReihen(7, 0) = 1
                _FarbReihen(7, 1) = 1
                _FarbReihen(7, 2) = 0
                _FarbReihen(7, 3) = 0

                _FarbReihen(8, 0) = 1
                _FarbReihen(8, 1) = 3
                _FarbReihen(8, 2) = 0
                _FarbReihen(8, 3) = 0

                _FarbReihen(9, 0) = 1
                _FarbReihen(9, 1) = 3
                _FarbReihen(9, 2) = 3
                _FarbReihen(9, 3) = 0

                _FarbReihen(10, 0) = 1
                _FarbReihen(10, 1) = 3
                _FarbReihen(10, 2) = 3
                _FarbReihen(10, 3) = 0

                _FarbReihen(11, 0) = 2
                _FarbReihen(11, 1) = 2
                _FarbReihen(11, 2) = 3
                _FarbReihen(11, 3) = 0

                _FarbReihen(12, 0) = 2
                _FarbReihen(12, 1) = 3
                _FarbReihen(12, 2) = 0
                _FarbReihen(12, 3) = 0
                ' For 22 the column clamp 4 lies one past the last table column 3, so interior
                ' cells read column 3.
                _ColumnToRepeat = 3
                _ColumnStart = 4
                _LineToRepeat = 6
                _LineStart = 7
            Case 23
                ReDim _FarbReihen(10, 6)
                _FarbReihen(0, 0) = 0
                _FarbReihen(0, 1) = 0
                _FarbReihen(0, 2) = 0
                _FarbReihen(0, 3) = 0
                _FarbReihen(0, 4) = 0
                _FarbReihen(0, 5) = 0
                _FarbReihen(0, 6) = 0

                _FarbReihen(1, 0) = 0
                _FarbReihen(1, 1) = 1
                _FarbReihen(1, 2) = 1
                _FarbReihen(1, 3) = 1
                _FarbReihen(1, 4) = 0
                _FarbReihen(1, 5) = 0
                _FarbReihen(1, 6) = 0

                _FarbReihen(2, 0) = 0
                _FarbReihen(2, 1) = 1
                _FarbReihen(2, 2) = 1
                _FarbReihen(2, 3) = 1
                _FarbReihen(2, 4) = 0
                _FarbReihen(2, 5) = 0
                _FarbReihen(2, 6) = 0

                _FarbReihen(3, 0) = 1
                _FarbReihen(3, 1) = 1
                _FarbReihen(3, 2) = 1
                _FarbReihen(3, 3) = 1
                _FarbReihen(3, 4) = 1
                _FarbReihen(3, 5) = 1
                _FarbReihen(3, 6) = 0

                _FarbReihen(4, 0) = 1
                _FarbReihen(4, 1) = 1
                _FarbReihen(4, 2) = 1
                _FarbReihen(4, 3) = 0
                _FarbReihen(4, 4) = 0
                _FarbReihen(4, 5) = 0
                _FarbReihen(4, 6) = 0

                _FarbReihen(5, 0) = 1
                _FarbReihen(5, 1) = 1
                _FarbReihen(5, 2) = 0
                _FarbReihen(5, 3) = 0
                _FarbReihen(5, 4) = 0
                _FarbReihen(5, 5) = 0
                _FarbReihen(5, 6) = 0

                _FarbReihen(6, 0) = 0
                _FarbReihen(6, 1) = 3
                _FarbReihen(6, 2) = 3
                _FarbReihen(6, 3) = 3
                _FarbReihen(6, 4) = 0
                _FarbReihen(6, 5) = 0
                _FarbReihen(6, 6) = 0

                _FarbReihen(7, 0) = 3
                _FarbReihen(7, 1) = 3
                _FarbReihen(7, 2) = 3
                _FarbReihen(7, 3) = 0
                _FarbReihen(7, 4) = 0
                _FarbReihen(7, 5) = 0
                _FarbReihen(7, 6) = 0

                _FarbReihen(8, 0) = 3
                _FarbReihen(8, 1) = 4
                _FarbReihen(8, 2) = 3
                _FarbReihen(8, 3) = 0
                _FarbReihen(8, 4) = 0
                _FarbReihen(8, 5) = 0
                _FarbReihen(8, 6) = 0

                _FarbReihen(9, 0) = 4
                _FarbReihen(9, 1) = 4
                _FarbReihen(9, 2) = 3
                _FarbReihen(9, 3) = 0
                _FarbReihen(9, 4) = 0
                _FarbReihen(9, 5) = 0
                _FarbReihen(9, 6) = 0

                _FarbReihen(10, 0) = 1
                _FarbReihen(10, 1) = 0
                _FarbReihen(10, 2) = 0
                _FarbReihen(10, 3) = 0
                _FarbReihen(10, 4) = 0
                _FarbReihen(10, 5) = 0
                _FarbReihen(10, 6) = 0

                _ColumnToRepeat = 6
                _ColumnStart = 7
                ' For 23 the middle band repeats row 0, which is all zeros in this table.
                _LineToRepeat = 0
                _LineStart = 5
            ' Any other P42 leaves the table unset; the guard below then skips the calculation and
            ' Matrix stays all zeros.
            Case Else
        End Select

        If (P42 >= 21 And P42 <= 23) Then
            CalculateMatrix()
        End If
    End Sub

    Private Sub CalculateMatrix()
        Dim ArrLen, ArrInd As Integer
        ' ArrLen is the last table row index and ArrInd the last table column index.
        ArrLen = UBound(_FarbReihen, 1)
        ArrInd = UBound(_FarbReihen, 2)
        Dim ArrLenF, ArrLenL, ArrLenR, SpaltenPos, LCol, RCol, NCol As Integer
        Dim ReihenHeight As Integer
        ' Each grid row gets two table rows: ArrLenF counted from the top and ArrLenR counted from
        ' the bottom. Each cell then takes the larger entry of the two.
        For ReihenHeight = 0 To _AnzahlReihen - 1
            ' Top-anchored row: grid row r uses table row r until LineStart, then stays at
            ' LineStart.
            ArrLenF = Math.Min(ReihenHeight, _LineStart)
            ' Floor for the bottom-anchored index; the checks below also compare rows against the
            ' boundary _AnzahlReihen - ArrLenL - 1.
            ArrLenL = ArrLen - _LineStart
            ' Bottom-anchored row: the last grid row maps to ArrLen, the row above to ArrLen - 1,
            ' and so on, never below ArrLenL.
            ArrLenR = Math.Max(ArrLen - (_AnzahlReihen - ReihenHeight - 1), ArrLenL)
            ' Rows up to LineStart whose bottom-anchored index is still at its floor use the
            ' top-anchored row for both lookups.
            If (ReihenHeight <= Math.Min(_AnzahlReihen - ArrLenL - 1, _LineStart) AndAlso ArrLenR <= ArrLenL) Then
                ArrLenR = ArrLenF
            End If
            ' Rows past LineStart and at or after the bottom boundary use the bottom-anchored row
            ' for both lookups.
            If (ReihenHeight >= Math.Max(_AnzahlReihen - ArrLenL - 1, _LineStart) AndAlso ArrLenF < ReihenHeight) Then
                ArrLenF = ArrLenR
            End If
            ' This check runs last and overrides both above. Example with P42 22 (ArrLen 12,
            ' LineStart 7, ArrLenL 5) and 20 rows: row 0 reads table row 0 twice, row 10 reads row
            ' 6 twice, and row 19 reads row 12 twice.
            If (ReihenHeight > _LineStart And ReihenHeight <= _AnzahlReihen - ArrLenL - 1) Then
                ArrLenF = _LineToRepeat
                ArrLenR = _LineToRepeat
            End If
            Dim ModuleProReihe As Integer
            For ModuleProReihe = 0 To _ModuleProReihe - 1
                NCol = 0
                ' LCol and RCol are the distances to the left and right edges, each clamped at
                ' ColumnStart, and their minimum mirrors the pattern about the centre. Example
                ' with P42 22 and 10 columns: columns 0 and 9 read table column 0, while column 5
                ' gets distance 4, which exceeds ArrInd 3 and becomes ColumnToRepeat 3.
                LCol = Math.Min(ModuleProReihe, _ColumnStart)
                RCol = Math.Min(_ModuleProReihe - ModuleProReihe - 1, _ColumnStart)
                SpaltenPos = Math.Min(LCol, RCol)
                ' Needed where ColumnStart is one past the last table column, as for 22 and 23;
                ' without it the lookup would run past the table.
                If (SpaltenPos > ArrInd) Then SpaltenPos = _ColumnToRepeat
                ' Taking the larger of the two rows lets a short grid show both edge patterns.
                ' Example with P42 22 and 5 rows: row 2, column 0 reads rows 2 and 10 and gets
                ' max(5, 1) = 5.
                NCol = Math.Max(_FarbReihen(ArrLenF, SpaltenPos), _FarbReihen(ArrLenR, SpaltenPos))
                ' Cells start at 0 and no table entry is negative, so on this single pass each
                ' cell simply takes NCol.
                _Matrix(ReihenHeight, ModuleProReihe) = Math.Max(_Matrix(ReihenHeight, ModuleProReihe), NCol)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the internal array itself, so changes by callers alter this object's grid.
    ''' </summary>
    Friend ReadOnly Property Matrix() As Integer(,)
        Get
            Return _Matrix
        End Get
    End Property
End Class
