' Holds eight fixed tables of support widths for the profiles and fills them once in a shared
' constructor. The tables come as four cases with two parts each, and each is a jagged array of 36
' rows by 6 columns that callers read as table(row)(column). The .NET runtime runs the shared
' constructor before the first access to any shared member of the class, so a reader outside the
' class never sees a table that is still Nothing. The 36 rows fall into six blocks of six rows. In
' the last block all six columns hold the same value, and that block is the same in both parts of
' a case. The fields are writable and shared by every caller, so an element changed by one caller
' is what every later lookup reads. The brackets around Const escape the Visual Basic keyword so
' that it can be used as a namespace name.
Namespace Calnovia.[Const]

''' <summary>
''' From Calnovia Documentation for Örtliche Verhältnisse. Support widths for Primbus Profiles. 
''' </summary>
Public Class StuetzweiteErmittlungsTafel

    ''' <summary>
    ''' First part of case 1. At the positions compared here it holds the largest values of the
    ''' eight tables: entry (0)(0) is 3.61, against 3.54, 3.47 and 3.15 at the same spot in the
    ''' first parts of cases 2, 3 and 4. The field is not ReadOnly, so both the array reference and
    ''' any of its rows or elements can be replaced from outside the class.
    ''' </summary>
    Public Shared StuetzweitenTafelFall1Teil1 As Double()()
    ''' <summary>
    ''' Second part of case 1. In rows 0 to 29 its values sit below the first part at the same
    ''' position: (0)(0) is 2.44 here against 3.61, and (24)(0) is 2.97 against 3.47. Rows 30 to 35
    ''' repeat the first part exactly, so for those rows it makes no difference which part of case 1
    ''' is read.
    ''' </summary>
    Public Shared StuetzweitenTafelFall1Teil2 As Double()()
    ''' <summary>
    ''' First part of case 2. It has the same shape as case 1 and lower values at the positions
    ''' compared here: (0)(0) is 3.54 against 3.61, and row 30 is 3.31 in every column against 3.63
    ''' in case 1.
    ''' </summary>
    Public Shared StuetzweitenTafelFall2Teil1 As Double()()
    ''' <summary>
    ''' Second part of case 2. It differs little from the second part of case 1: (0)(0) is 2.42
    ''' against 2.44, and (24)(0) is 2.86 against 2.97. Its rows 30 to 35 equal those of the case 2
    ''' first part.
    ''' </summary>
    Public Shared StuetzweitenTafelFall2Teil2 As Double()()

    ''' <summary>
    ''' First part of case 3. It continues the downward step from case 2: (0)(0) is 3.47, and its
    ''' last block starts at 3.06 against 3.31 for case 2.
    ''' </summary>
    Public Shared StuetzweitenTafelFall3Teil1 As Double()()
    ''' <summary>
    ''' Second part of case 3. Its (0)(0) is 2.39, and its rows 30 to 35 match the case 3 first
    ''' part, running from 3.06 down to 2.04.
    ''' </summary>
    Public Shared StuetzweitenTafelFall3Teil2 As Double()()
    ''' <summary>
    ''' First part of case 4, with the lowest first-part values: (0)(0) is 3.15 and the last block
    ''' starts at 2.7. In row 0 the first two columns lie closer together (3.15 and 3.07) than in
    ''' the other cases.
    ''' </summary>
    Public Shared StuetzweitenTafelFall4Teil1 As Double()()
    ''' <summary>
    ''' Second part of case 4. Its (0)(0) is 2.35, the lowest corner value of the four second parts,
    ''' and its rows 30 to 35 equal the case 4 first part.
    ''' </summary>
    Public Shared StuetzweitenTafelFall4Teil2 As Double()()


    'Initialisierungsfehler dafür Wert eingäben 1.9.1675.5
    Shared Sub New()


        ' New Double(35)() {} creates 36 row slots, because Visual Basic takes 35 as the highest
        ' index, not the count. Each slot is Nothing until a row array is assigned below. Each of
        ' the 36 slots is assigned here. A slot left unset would make a lookup fail with a
        ' NullReferenceException on the column index. A row index above 35, or a column index
        ' above 5, throws IndexOutOfRangeException.
        StuetzweitenTafelFall1Teil1 = New Double(35)() {}
        ' Row 0 opens the first block. Down the block each row is smaller in every column: column
        ' 0 runs 3.61, 3.23, 2.95, 2.73, 2.55 and 2.41 over rows 0 to 5. Along this row the values
        ' drop from 3.61 in column 0 to 2.61 in column 5, so a higher column index gives a smaller
        ' result.
        StuetzweitenTafelFall1Teil1(0) = New Double() {3.61, 3.27, 3.08, 2.96, 2.81, 2.61}
        StuetzweitenTafelFall1Teil1(1) = New Double() {3.23, 2.93, 2.75, 2.65, 2.51, 2.33}
        StuetzweitenTafelFall1Teil1(2) = New Double() {2.95, 2.67, 2.51, 2.42, 2.3, 2.13}
        StuetzweitenTafelFall1Teil1(3) = New Double() {2.73, 2.47, 2.32, 2.24, 2.13, 1.97}
        StuetzweitenTafelFall1Teil1(4) = New Double() {2.55, 2.31, 2.17, 2.09, 1.99, 1.84}
        StuetzweitenTafelFall1Teil1(5) = New Double() {2.41, 2.18, 2.05, 1.97, 1.87, 1.74}
        ' Row 6 starts the second block. Its first value, 3.17, is again above the 2.41 that ends
        ' the first block, so the downward run starts over every six rows. The row index can be
        ' read as block × 6 + position in the block: block 1, position 2 is row 8, which holds
        ' 2.59 in column 0.
        StuetzweitenTafelFall1Teil1(6) = New Double() {3.17, 2.89, 2.72, 2.62, 2.49, 2.31}
        StuetzweitenTafelFall1Teil1(7) = New Double() {2.84, 2.58, 2.43, 2.34, 2.23, 2.07}
        StuetzweitenTafelFall1Teil1(8) = New Double() {2.59, 2.36, 2.22, 2.14, 2.03, 1.89}
        StuetzweitenTafelFall1Teil1(9) = New Double() {2.4, 2.18, 2.05, 1.98, 1.88, 1.75}
        StuetzweitenTafelFall1Teil1(10) = New Double() {2.24, 2.04, 1.92, 1.85, 1.76, 1.64}
        StuetzweitenTafelFall1Teil1(11) = New Double() {2.11, 1.92, 1.81, 1.75, 1.66, 1.54}
        ' Row 12 starts the third block at 2.91. It falls to 1.94 at row 17, the smallest column 0
        ' value in this table.
        StuetzweitenTafelFall1Teil1(12) = New Double() {2.91, 2.66, 2.52, 2.43, 2.32, 2.16}
        StuetzweitenTafelFall1Teil1(13) = New Double() {2.6, 2.38, 2.25, 2.17, 2.07, 1.93}
        StuetzweitenTafelFall1Teil1(14) = New Double() {2.38, 2.18, 2.06, 1.99, 1.89, 1.76}
        StuetzweitenTafelFall1Teil1(15) = New Double() {2.2, 2.01, 1.9, 1.84, 1.75, 1.63}
        StuetzweitenTafelFall1Teil1(16) = New Double() {2.06, 1.88, 1.78, 1.72, 1.64, 1.53}
        StuetzweitenTafelFall1Teil1(17) = New Double() {1.94, 1.78, 1.68, 1.62, 1.54, 1.44}
        ' Row 18 starts the fourth block. Its values fall less across the row than in the first
        ' three blocks: 3.19 to 2.48 here, against 3.61 to 2.61 in row 0.
        StuetzweitenTafelFall1Teil1(18) = New Double() {3.19, 2.97, 2.83, 2.75, 2.64, 2.48}
        StuetzweitenTafelFall1Teil1(19) = New Double() {2.86, 2.66, 2.53, 2.46, 2.36, 2.22}
        StuetzweitenTafelFall1Teil1(20) = New Double() {2.61, 2.43, 2.31, 2.24, 2.15, 2.02}
        StuetzweitenTafelFall1Teil1(21) = New Double() {2.41, 2.25, 2.14, 2.08, 1.99, 1.87}
        StuetzweitenTafelFall1Teil1(22) = New Double() {2.26, 2.1, 2, 1.94, 1.87, 1.75}
        StuetzweitenTafelFall1Teil1(23) = New Double() {2.13, 1.98, 1.89, 1.83, 1.76, 1.65}
        ' Row 24 starts the fifth block, where the columns lie closest together outside the last
        ' block: 3.47 in column 0 down to 3.09 in column 5. The column index therefore changes the
        ' result far less here than in rows 0 to 23.
        StuetzweitenTafelFall1Teil1(24) = New Double() {3.47, 3.4, 3.35, 3.32, 3.23, 3.09}
        StuetzweitenTafelFall1Teil1(25) = New Double() {3.1, 3.04, 3, 2.97, 2.89, 2.77}
        StuetzweitenTafelFall1Teil1(26) = New Double() {2.83, 2.78, 2.74, 2.71, 2.64, 2.53}
        StuetzweitenTafelFall1Teil1(27) = New Double() {2.62, 2.57, 2.53, 2.51, 2.44, 2.34}
        StuetzweitenTafelFall1Teil1(28) = New Double() {2.45, 2.4, 2.37, 2.35, 2.28, 2.19}
        StuetzweitenTafelFall1Teil1(29) = New Double() {2.31, 2.27, 2.23, 2.21, 2.15, 2.06}
        ' Rows 30 to 35 form the sixth block, where all six columns are equal, so the column index
        ' has no effect for these rows. Down the rows column 0 still falls: 3.63, 3.25, 2.96,
        ' 2.74, 2.57 and 2.42.
        StuetzweitenTafelFall1Teil1(30) = New Double() {3.63, 3.63, 3.63, 3.63, 3.63, 3.63}
        StuetzweitenTafelFall1Teil1(31) = New Double() {3.25, 3.25, 3.25, 3.25, 3.25, 3.25}
        StuetzweitenTafelFall1Teil1(32) = New Double() {2.96, 2.96, 2.96, 2.96, 2.96, 2.96}
        StuetzweitenTafelFall1Teil1(33) = New Double() {2.74, 2.74, 2.74, 2.74, 2.74, 2.74}
        StuetzweitenTafelFall1Teil1(34) = New Double() {2.57, 2.57, 2.57, 2.57, 2.57, 2.57}
        StuetzweitenTafelFall1Teil1(35) = New Double() {2.42, 2.42, 2.42, 2.42, 2.42, 2.42}

        ' Allocates the 36 row slots for the second part of case 1. Each slot must be assigned
        ' below, as for the first part.
        StuetzweitenTafelFall1Teil2 = New Double(35)() {}
        ' In the second parts the values fall more evenly across a row than in the first parts:
        ' row 0 here goes 2.44, 2.3, 2.18, 2.08, 2, 1.92, with steps of 0.06 to 0.14.
        StuetzweitenTafelFall1Teil2(0) = New Double() {2.44, 2.3, 2.18, 2.08, 2, 1.92}
        StuetzweitenTafelFall1Teil2(1) = New Double() {2.18, 2.06, 1.95, 1.86, 1.79, 1.72}
        StuetzweitenTafelFall1Teil2(2) = New Double() {1.99, 1.88, 1.78, 1.7, 1.63, 1.57}
        StuetzweitenTafelFall1Teil2(3) = New Double() {1.84, 1.74, 1.65, 1.58, 1.51, 1.45}
        StuetzweitenTafelFall1Teil2(4) = New Double() {1.73, 1.63, 1.54, 1.47, 1.41, 1.36}
        StuetzweitenTafelFall1Teil2(5) = New Double() {1.63, 1.53, 1.46, 1.39, 1.33, 1.28}
        StuetzweitenTafelFall1Teil2(6) = New Double() {2.17, 2.05, 1.95, 1.86, 1.78, 1.71}
        StuetzweitenTafelFall1Teil2(7) = New Double() {1.94, 1.83, 1.74, 1.66, 1.59, 1.53}
        StuetzweitenTafelFall1Teil2(8) = New Double() {1.77, 1.67, 1.59, 1.52, 1.45, 1.4}
        StuetzweitenTafelFall1Teil2(9) = New Double() {1.64, 1.55, 1.47, 1.4, 1.35, 1.29}
        StuetzweitenTafelFall1Teil2(10) = New Double() {1.53, 1.45, 1.38, 1.31, 1.26, 1.21}
        StuetzweitenTafelFall1Teil2(11) = New Double() {1.45, 1.37, 1.3, 1.24, 1.19, 1.14}
        StuetzweitenTafelFall1Teil2(12) = New Double() {2.03, 1.92, 1.83, 1.75, 1.68, 1.61}
        StuetzweitenTafelFall1Teil2(13) = New Double() {1.81, 1.72, 1.63, 1.56, 1.5, 1.44}
        StuetzweitenTafelFall1Teil2(14) = New Double() {1.66, 1.57, 1.49, 1.43, 1.37, 1.32}
        StuetzweitenTafelFall1Teil2(15) = New Double() {1.53, 1.45, 1.38, 1.32, 1.27, 1.22}
        StuetzweitenTafelFall1Teil2(16) = New Double() {1.43, 1.36, 1.29, 1.23, 1.18, 1.14}
        StuetzweitenTafelFall1Teil2(17) = New Double() {1.35, 1.28, 1.22, 1.16, 1.12, 1.07}
        StuetzweitenTafelFall1Teil2(18) = New Double() {2.35, 2.23, 2.13, 2.05, 1.97, 1.9}
        StuetzweitenTafelFall1Teil2(19) = New Double() {2.1, 2, 1.91, 1.83, 1.76, 1.7}
        StuetzweitenTafelFall1Teil2(20) = New Double() {1.92, 1.82, 1.74, 1.67, 1.61, 1.55}
        StuetzweitenTafelFall1Teil2(21) = New Double() {1.77, 1.69, 1.61, 1.55, 1.49, 1.44}
        StuetzweitenTafelFall1Teil2(22) = New Double() {1.66, 1.58, 1.51, 1.45, 1.39, 1.34}
        StuetzweitenTafelFall1Teil2(23) = New Double() {1.56, 1.49, 1.42, 1.36, 1.31, 1.27}
        ' Row 24 of the second part still spreads across its columns, from 2.97 to 2.53. The fifth
        ' block of the first part is much flatter, at 3.47 to 3.09.
        StuetzweitenTafelFall1Teil2(24) = New Double() {2.97, 2.87, 2.77, 2.68, 2.6, 2.53}
        StuetzweitenTafelFall1Teil2(25) = New Double() {2.66, 2.56, 2.48, 2.4, 2.33, 2.26}
        StuetzweitenTafelFall1Teil2(26) = New Double() {2.43, 2.34, 2.26, 2.19, 2.12, 2.06}
        StuetzweitenTafelFall1Teil2(27) = New Double() {2.25, 2.17, 2.09, 2.03, 1.97, 1.91}
        StuetzweitenTafelFall1Teil2(28) = New Double() {2.1, 2.03, 1.96, 1.9, 1.84, 1.79}
        StuetzweitenTafelFall1Teil2(29) = New Double() {1.98, 1.91, 1.85, 1.79, 1.73, 1.68}
        ' Rows 30 to 35 copy the first part of case 1 value for value. For these rows both parts
        ' give the same number for any column.
        StuetzweitenTafelFall1Teil2(30) = New Double() {3.63, 3.63, 3.63, 3.63, 3.63, 3.63}
        StuetzweitenTafelFall1Teil2(31) = New Double() {3.25, 3.25, 3.25, 3.25, 3.25, 3.25}
        StuetzweitenTafelFall1Teil2(32) = New Double() {2.96, 2.96, 2.96, 2.96, 2.96, 2.96}
        StuetzweitenTafelFall1Teil2(33) = New Double() {2.74, 2.74, 2.74, 2.74, 2.74, 2.74}
        StuetzweitenTafelFall1Teil2(34) = New Double() {2.57, 2.57, 2.57, 2.57, 2.57, 2.57}
        StuetzweitenTafelFall1Teil2(35) = New Double() {2.42, 2.42, 2.42, 2.42, 2.42, 2.42}

        ' Case 2, first part: 36 row slots, filled in the same six-block layout as case 1.
        StuetzweitenTafelFall2Teil1 = New Double(35)() {}
        ' Row 0 of case 2 falls from 3.54 to 2.58 across its columns. Its values are a little
        ' below row 0 of case 1 (3.61 to 2.61).
        StuetzweitenTafelFall2Teil1(0) = New Double() {3.54, 3.22, 3.03, 2.92, 2.78, 2.58}
        StuetzweitenTafelFall2Teil1(1) = New Double() {3.16, 2.88, 2.71, 2.61, 2.48, 2.31}
        StuetzweitenTafelFall2Teil1(2) = New Double() {2.89, 2.63, 2.47, 2.38, 2.27, 2.11}
        StuetzweitenTafelFall2Teil1(3) = New Double() {2.67, 2.43, 2.29, 2.21, 2.1, 1.95}
        StuetzweitenTafelFall2Teil1(4) = New Double() {2.5, 2.28, 2.14, 2.07, 1.96, 1.82}
        StuetzweitenTafelFall2Teil1(5) = New Double() {2.36, 2.15, 2.02, 1.95, 1.85, 1.72}
        StuetzweitenTafelFall2Teil1(6) = New Double() {3.09, 2.83, 2.67, 2.57, 2.45, 2.28}
        StuetzweitenTafelFall2Teil1(7) = New Double() {2.77, 2.53, 2.39, 2.3, 2.19, 2.04}
        StuetzweitenTafelFall2Teil1(8) = New Double() {2.52, 2.31, 2.18, 2.1, 2, 1.86}
        StuetzweitenTafelFall2Teil1(9) = New Double() {2.34, 2.14, 2.02, 1.95, 1.85, 1.73}
        StuetzweitenTafelFall2Teil1(10) = New Double() {2.19, 2, 1.89, 1.82, 1.73, 1.61}
        StuetzweitenTafelFall2Teil1(11) = New Double() {2.06, 1.88, 1.78, 1.72, 1.64, 1.52}
        StuetzweitenTafelFall2Teil1(12) = New Double() {2.82, 2.6, 2.46, 2.38, 2.27, 2.12}
        StuetzweitenTafelFall2Teil1(13) = New Double() {2.52, 2.32, 2.2, 2.13, 2.03, 1.9}
        StuetzweitenTafelFall2Teil1(14) = New Double() {2.3, 2.12, 2.01, 1.94, 1.85, 1.73}
        StuetzweitenTafelFall2Teil1(15) = New Double() {2.13, 1.96, 1.86, 1.8, 1.72, 1.6}
        StuetzweitenTafelFall2Teil1(16) = New Double() {1.99, 1.84, 1.74, 1.68, 1.61, 1.5}
        StuetzweitenTafelFall2Teil1(17) = New Double() {1.88, 1.73, 1.64, 1.59, 1.51, 1.41}
        StuetzweitenTafelFall2Teil1(18) = New Double() {3.07, 2.87, 2.74, 2.67, 2.57, 2.42}
        StuetzweitenTafelFall2Teil1(19) = New Double() {2.74, 2.57, 2.45, 2.39, 2.3, 2.16}
        StuetzweitenTafelFall2Teil1(20) = New Double() {2.5, 2.34, 2.24, 2.18, 2.1, 1.98}
        StuetzweitenTafelFall2Teil1(21) = New Double() {2.32, 2.17, 2.07, 2.02, 1.94, 1.83}
        StuetzweitenTafelFall2Teil1(22) = New Double() {2.17, 2.03, 1.94, 1.89, 1.81, 1.71}
        StuetzweitenTafelFall2Teil1(23) = New Double() {2.04, 1.91, 1.83, 1.78, 1.71, 1.61}
        ' The fifth block of case 2 is flatter than that of case 1: 3.2 to 2.97 across row 24,
        ' against 3.47 to 3.09.
        StuetzweitenTafelFall2Teil1(24) = New Double() {3.2, 3.15, 3.11, 3.08, 3.04, 2.97}
        StuetzweitenTafelFall2Teil1(25) = New Double() {2.86, 2.81, 2.78, 2.76, 2.72, 2.66}
        StuetzweitenTafelFall2Teil1(26) = New Double() {2.61, 2.57, 2.54, 2.52, 2.48, 2.43}
        StuetzweitenTafelFall2Teil1(27) = New Double() {2.42, 2.38, 2.35, 2.33, 2.3, 2.25}
        StuetzweitenTafelFall2Teil1(28) = New Double() {2.26, 2.22, 2.2, 2.18, 2.15, 2.1}
        StuetzweitenTafelFall2Teil1(29) = New Double() {2.13, 2.1, 2.07, 2.05, 2.03, 1.98}
        ' The last block of case 2 is constant across each row. It runs from 3.31 at row 30 down
        ' to 2.21 at row 35.
        StuetzweitenTafelFall2Teil1(30) = New Double() {3.31, 3.31, 3.31, 3.31, 3.31, 3.31}
        StuetzweitenTafelFall2Teil1(31) = New Double() {2.96, 2.96, 2.96, 2.96, 2.96, 2.96}
        StuetzweitenTafelFall2Teil1(32) = New Double() {2.7, 2.7, 2.7, 2.7, 2.7, 2.7}
        StuetzweitenTafelFall2Teil1(33) = New Double() {2.5, 2.5, 2.5, 2.5, 2.5, 2.5}
        StuetzweitenTafelFall2Teil1(34) = New Double() {2.34, 2.34, 2.34, 2.34, 2.34, 2.34}
        StuetzweitenTafelFall2Teil1(35) = New Double() {2.21, 2.21, 2.21, 2.21, 2.21, 2.21}

        ' Case 2, second part: 36 row slots for values that stay close to the case 1 second part.
        StuetzweitenTafelFall2Teil2 = New Double(35)() {}
        StuetzweitenTafelFall2Teil2(0) = New Double() {2.42, 2.28, 2.17, 2.07, 1.98, 1.91}
        StuetzweitenTafelFall2Teil2(1) = New Double() {2.16, 2.04, 1.94, 1.85, 1.77, 1.71}
        StuetzweitenTafelFall2Teil2(2) = New Double() {1.97, 1.86, 1.77, 1.69, 1.62, 1.56}
        StuetzweitenTafelFall2Teil2(3) = New Double() {1.83, 1.73, 1.64, 1.56, 1.5, 1.44}
        StuetzweitenTafelFall2Teil2(4) = New Double() {1.71, 1.61, 1.53, 1.46, 1.4, 1.35}
        StuetzweitenTafelFall2Teil2(5) = New Double() {1.61, 1.52, 1.45, 1.38, 1.32, 1.27}
        StuetzweitenTafelFall2Teil2(6) = New Double() {2.14, 2.03, 1.93, 1.84, 1.77, 1.7}
        StuetzweitenTafelFall2Teil2(7) = New Double() {1.92, 1.81, 1.72, 1.65, 1.58, 1.52}
        StuetzweitenTafelFall2Teil2(8) = New Double() {1.75, 1.66, 1.57, 1.5, 1.44, 1.39}
        StuetzweitenTafelFall2Teil2(9) = New Double() {1.62, 1.53, 1.46, 1.39, 1.34, 1.29}
        StuetzweitenTafelFall2Teil2(10) = New Double() {1.52, 1.43, 1.36, 1.3, 1.25, 1.2}
        StuetzweitenTafelFall2Teil2(11) = New Double() {1.43, 1.35, 1.29, 1.23, 1.18, 1.13}
        StuetzweitenTafelFall2Teil2(12) = New Double() {2, 1.89, 1.8, 1.73, 1.66, 1.6}
        StuetzweitenTafelFall2Teil2(13) = New Double() {1.79, 1.69, 1.61, 1.54, 1.48, 1.43}
        StuetzweitenTafelFall2Teil2(14) = New Double() {1.63, 1.55, 1.47, 1.41, 1.35, 1.3}
        StuetzweitenTafelFall2Teil2(15) = New Double() {1.51, 1.43, 1.36, 1.3, 1.25, 1.21}
        StuetzweitenTafelFall2Teil2(16) = New Double() {1.41, 1.34, 1.28, 1.22, 1.17, 1.13}
        StuetzweitenTafelFall2Teil2(17) = New Double() {1.33, 1.26, 1.2, 1.15, 1.1, 1.06}
        StuetzweitenTafelFall2Teil2(18) = New Double() {2.3, 2.19, 2.1, 2.01, 1.94, 1.87}
        StuetzweitenTafelFall2Teil2(19) = New Double() {2.05, 1.96, 1.87, 1.8, 1.73, 1.68}
        StuetzweitenTafelFall2Teil2(20) = New Double() {1.87, 1.79, 1.71, 1.64, 1.58, 1.53}
        StuetzweitenTafelFall2Teil2(21) = New Double() {1.73, 1.65, 1.58, 1.52, 1.47, 1.42}
        StuetzweitenTafelFall2Teil2(22) = New Double() {1.62, 1.55, 1.48, 1.42, 1.37, 1.32}
        StuetzweitenTafelFall2Teil2(23) = New Double() {1.53, 1.46, 1.4, 1.34, 1.29, 1.25}
        ' Row 24 of this part runs 2.86 down to 2.46, a spread of 0.4 across the six columns.
        StuetzweitenTafelFall2Teil2(24) = New Double() {2.86, 2.77, 2.68, 2.6, 2.53, 2.46}
        StuetzweitenTafelFall2Teil2(25) = New Double() {2.56, 2.48, 2.4, 2.33, 2.26, 2.2}
        StuetzweitenTafelFall2Teil2(26) = New Double() {2.34, 2.26, 2.19, 2.12, 2.06, 2.01}
        StuetzweitenTafelFall2Teil2(27) = New Double() {2.17, 2.09, 2.03, 1.97, 1.91, 1.86}
        StuetzweitenTafelFall2Teil2(28) = New Double() {2.03, 1.96, 1.9, 1.84, 1.79, 1.74}
        StuetzweitenTafelFall2Teil2(29) = New Double() {1.91, 1.85, 1.79, 1.73, 1.68, 1.64}
        ' Rows 30 to 35 are identical to those of the case 2 first part.
        StuetzweitenTafelFall2Teil2(30) = New Double() {3.31, 3.31, 3.31, 3.31, 3.31, 3.31}
        StuetzweitenTafelFall2Teil2(31) = New Double() {2.96, 2.96, 2.96, 2.96, 2.96, 2.96}
        StuetzweitenTafelFall2Teil2(32) = New Double() {2.7, 2.7, 2.7, 2.7, 2.7, 2.7}
        StuetzweitenTafelFall2Teil2(33) = New Double() {2.5, 2.5, 2.5, 2.5, 2.5, 2.5}
        StuetzweitenTafelFall2Teil2(34) = New Double() {2.34, 2.34, 2.34, 2.34, 2.34, 2.34}
        StuetzweitenTafelFall2Teil2(35) = New Double() {2.21, 2.21, 2.21, 2.21, 2.21, 2.21}


        ' Case 3, first part: 36 row slots in the same six-block layout.
        StuetzweitenTafelFall3Teil1 = New Double(35)() {}
        ' Row 0 of case 3 goes from 3.47 in column 0 to 2.55 in column 5.
        StuetzweitenTafelFall3Teil1(0) = New Double() {3.47, 3.17, 2.99, 2.88, 2.74, 2.55}
        StuetzweitenTafelFall3Teil1(1) = New Double() {3.1, 2.83, 2.67, 2.58, 2.45, 2.28}
        StuetzweitenTafelFall3Teil1(2) = New Double() {2.83, 2.59, 2.44, 2.35, 2.24, 2.08}
        StuetzweitenTafelFall3Teil1(3) = New Double() {2.62, 2.39, 2.26, 2.18, 2.07, 1.93}
        StuetzweitenTafelFall3Teil1(4) = New Double() {2.45, 2.24, 2.11, 2.04, 1.94, 1.8}
        StuetzweitenTafelFall3Teil1(5) = New Double() {2.31, 2.11, 1.99, 1.92, 1.83, 1.7}
        StuetzweitenTafelFall3Teil1(6) = New Double() {3.02, 2.77, 2.62, 2.53, 2.42, 2.25}
        StuetzweitenTafelFall3Teil1(7) = New Double() {2.7, 2.48, 2.34, 2.27, 2.16, 2.02}
        StuetzweitenTafelFall3Teil1(8) = New Double() {2.47, 2.26, 2.14, 2.07, 1.97, 1.84}
        StuetzweitenTafelFall3Teil1(9) = New Double() {2.28, 2.09, 1.98, 1.91, 1.83, 1.7}
        StuetzweitenTafelFall3Teil1(10) = New Double() {2.13, 1.96, 1.85, 1.79, 1.71, 1.59}
        StuetzweitenTafelFall3Teil1(11) = New Double() {2.01, 1.85, 1.75, 1.69, 1.61, 1.5}
        StuetzweitenTafelFall3Teil1(12) = New Double() {2.74, 2.53, 2.4, 2.33, 2.23, 2.09}
        StuetzweitenTafelFall3Teil1(13) = New Double() {2.45, 2.26, 2.15, 2.08, 1.99, 1.87}
        StuetzweitenTafelFall3Teil1(14) = New Double() {2.24, 2.07, 1.96, 1.9, 1.82, 1.7}
        StuetzweitenTafelFall3Teil1(15) = New Double() {2.07, 1.91, 1.82, 1.76, 1.68, 1.58}
        StuetzweitenTafelFall3Teil1(16) = New Double() {1.94, 1.79, 1.7, 1.65, 1.58, 1.47}
        StuetzweitenTafelFall3Teil1(17) = New Double() {1.82, 1.69, 1.6, 1.55, 1.49, 1.39}
        ' The fourth block of case 3 starts at 2.9. This is the one block shown where its first
        ' value is not above the first value of the block before it (2.74 at row 12) by more than
        ' in the other cases.
        StuetzweitenTafelFall3Teil1(18) = New Double() {2.9, 2.78, 2.66, 2.59, 2.5, 2.36}
        StuetzweitenTafelFall3Teil1(19) = New Double() {2.59, 2.48, 2.38, 2.32, 2.24, 2.11}
        StuetzweitenTafelFall3Teil1(20) = New Double() {2.37, 2.27, 2.17, 2.12, 2.04, 1.93}
        StuetzweitenTafelFall3Teil1(21) = New Double() {2.19, 2.1, 2.01, 1.96, 1.89, 1.79}
        StuetzweitenTafelFall3Teil1(22) = New Double() {2.05, 1.96, 1.88, 1.83, 1.77, 1.67}
        StuetzweitenTafelFall3Teil1(23) = New Double() {1.93, 1.85, 1.78, 1.73, 1.67, 1.58}
        ' The fifth block of case 3 is nearly flat: 2.99 to 2.81 across row 24.
        StuetzweitenTafelFall3Teil1(24) = New Double() {2.99, 2.94, 2.91, 2.89, 2.86, 2.81}
        StuetzweitenTafelFall3Teil1(25) = New Double() {2.67, 2.63, 2.6, 2.58, 2.56, 2.51}
        StuetzweitenTafelFall3Teil1(26) = New Double() {2.44, 2.4, 2.38, 2.36, 2.33, 2.29}
        StuetzweitenTafelFall3Teil1(27) = New Double() {2.26, 2.22, 2.2, 2.18, 2.16, 2.12}
        StuetzweitenTafelFall3Teil1(28) = New Double() {2.11, 2.08, 2.06, 2.04, 2.02, 1.99}
        StuetzweitenTafelFall3Teil1(29) = New Double() {1.99, 1.96, 1.94, 1.93, 1.9, 1.87}
        ' The last block of case 3 runs from 3.06 down to 2.04, the same in all columns.
        StuetzweitenTafelFall3Teil1(30) = New Double() {3.06, 3.06, 3.06, 3.06, 3.06, 3.06}
        StuetzweitenTafelFall3Teil1(31) = New Double() {2.74, 2.74, 2.74, 2.74, 2.74, 2.74}
        StuetzweitenTafelFall3Teil1(32) = New Double() {2.5, 2.5, 2.5, 2.5, 2.5, 2.5}
        StuetzweitenTafelFall3Teil1(33) = New Double() {2.31, 2.31, 2.31, 2.31, 2.31, 2.31}
        StuetzweitenTafelFall3Teil1(34) = New Double() {2.16, 2.16, 2.16, 2.16, 2.16, 2.16}
        StuetzweitenTafelFall3Teil1(35) = New Double() {2.04, 2.04, 2.04, 2.04, 2.04, 2.04}


        ' Case 3, second part: 36 row slots. Its rows 30 to 35 end up equal to those of the first
        ' part.
        StuetzweitenTafelFall3Teil2 = New Double(35)() {}
        StuetzweitenTafelFall3Teil2(0) = New Double() {2.39, 2.26, 2.15, 2.06, 1.97, 1.9}
        StuetzweitenTafelFall3Teil2(1) = New Double() {2.14, 2.02, 1.93, 1.84, 1.76, 1.7}
        StuetzweitenTafelFall3Teil2(2) = New Double() {1.96, 1.85, 1.76, 1.68, 1.61, 1.55}
        StuetzweitenTafelFall3Teil2(3) = New Double() {1.81, 1.71, 1.63, 1.55, 1.49, 1.43}
        StuetzweitenTafelFall3Teil2(4) = New Double() {1.69, 1.6, 1.52, 1.45, 1.39, 1.34}
        StuetzweitenTafelFall3Teil2(5) = New Double() {1.6, 1.51, 1.43, 1.37, 1.31, 1.26}
        StuetzweitenTafelFall3Teil2(6) = New Double() {2.12, 2.01, 1.91, 1.83, 1.75, 1.69}
        StuetzweitenTafelFall3Teil2(7) = New Double() {1.9, 1.79, 1.71, 1.63, 1.57, 1.51}
        StuetzweitenTafelFall3Teil2(8) = New Double() {1.73, 1.64, 1.56, 1.49, 1.43, 1.38}
        StuetzweitenTafelFall3Teil2(9) = New Double() {1.6, 1.52, 1.44, 1.38, 1.33, 1.28}
        StuetzweitenTafelFall3Teil2(10) = New Double() {1.5, 1.42, 1.35, 1.29, 1.24, 1.19}
        StuetzweitenTafelFall3Teil2(11) = New Double() {1.41, 1.34, 1.27, 1.22, 1.17, 1.13}
        StuetzweitenTafelFall3Teil2(12) = New Double() {1.97, 1.87, 1.78, 1.71, 1.64, 1.58}
        StuetzweitenTafelFall3Teil2(13) = New Double() {1.76, 1.67, 1.59, 1.53, 1.47, 1.41}
        StuetzweitenTafelFall3Teil2(14) = New Double() {1.61, 1.53, 1.45, 1.39, 1.34, 1.29}
        StuetzweitenTafelFall3Teil2(15) = New Double() {1.49, 1.41, 1.35, 1.29, 1.24, 1.2}
        StuetzweitenTafelFall3Teil2(16) = New Double() {1.39, 1.32, 1.26, 1.21, 1.16, 1.12}
        StuetzweitenTafelFall3Teil2(17) = New Double() {1.31, 1.25, 1.19, 1.14, 1.09, 1.05}
        StuetzweitenTafelFall3Teil2(18) = New Double() {2.25, 2.15, 2.06, 1.98, 1.91, 1.85}
        StuetzweitenTafelFall3Teil2(19) = New Double() {2.01, 1.92, 1.84, 1.77, 1.71, 1.65}
        StuetzweitenTafelFall3Teil2(20) = New Double() {1.83, 1.75, 1.68, 1.62, 1.56, 1.51}
        StuetzweitenTafelFall3Teil2(21) = New Double() {1.7, 1.62, 1.56, 1.5, 1.44, 1.4}
        StuetzweitenTafelFall3Teil2(22) = New Double() {1.59, 1.52, 1.46, 1.4, 1.35, 1.31}
        StuetzweitenTafelFall3Teil2(23) = New Double() {1.5, 1.43, 1.37, 1.32, 1.27, 1.23}
        ' Row 24 starts the fifth block of the second part at 2.76, above the 2.25 that ends the
        ' fourth block at row 23.
        StuetzweitenTafelFall3Teil2(24) = New Double() {2.76, 2.68, 2.6, 2.53, 2.46, 2.4}
        StuetzweitenTafelFall3Teil2(25) = New Double() {2.47, 2.4, 2.33, 2.26, 2.2, 2.14}
        StuetzweitenTafelFall3Teil2(26) = New Double() {2.25, 2.19, 2.12, 2.06, 2.01, 1.96}
        StuetzweitenTafelFall3Teil2(27) = New Double() {2.09, 2.03, 1.97, 1.91, 1.86, 1.81}
        StuetzweitenTafelFall3Teil2(28) = New Double() {1.95, 1.89, 1.84, 1.79, 1.74, 1.7}
        StuetzweitenTafelFall3Teil2(29) = New Double() {1.84, 1.79, 1.73, 1.68, 1.64, 1.6}
        ' Rows 30 to 35 copy the case 3 first part, so both parts agree for every column here.
        StuetzweitenTafelFall3Teil2(30) = New Double() {3.06, 3.06, 3.06, 3.06, 3.06, 3.06}
        StuetzweitenTafelFall3Teil2(31) = New Double() {2.74, 2.74, 2.74, 2.74, 2.74, 2.74}
        StuetzweitenTafelFall3Teil2(32) = New Double() {2.5, 2.5, 2.5, 2.5, 2.5, 2.5}
        StuetzweitenTafelFall3Teil2(33) = New Double() {2.31, 2.31, 2.31, 2.31, 2.31, 2.31}
        StuetzweitenTafelFall3Teil2(34) = New Double() {2.16, 2.16, 2.16, 2.16, 2.16, 2.16}
        StuetzweitenTafelFall3Teil2(35) = New Double() {2.04, 2.04, 2.04, 2.04, 2.04, 2.04}


        ' Case 4, first part: 36 row slots. Its values are the lowest of the first parts at the
        ' positions compared.
        StuetzweitenTafelFall4Teil1 = New Double(35)() {}
        ' Row 0 of case 4 steps 3.15, 3.07, 2.9, 2.81, 2.68, 2.5. The first step, 0.08, is much
        ' smaller than the 0.34 between the first two columns of case 1 row 0.
        StuetzweitenTafelFall4Teil1(0) = New Double() {3.15, 3.07, 2.9, 2.81, 2.68, 2.5}
        StuetzweitenTafelFall4Teil1(1) = New Double() {2.81, 2.75, 2.6, 2.51, 2.4, 2.24}
        StuetzweitenTafelFall4Teil1(2) = New Double() {2.57, 2.51, 2.37, 2.29, 2.19, 2.04}
        StuetzweitenTafelFall4Teil1(3) = New Double() {2.38, 2.32, 2.2, 2.12, 2.03, 1.89}
        StuetzweitenTafelFall4Teil1(4) = New Double() {2.22, 2.17, 2.05, 1.99, 1.89, 1.77}
        StuetzweitenTafelFall4Teil1(5) = New Double() {2.1, 2.05, 1.94, 1.87, 1.79, 1.67}
        StuetzweitenTafelFall4Teil1(6) = New Double() {2.89, 2.67, 2.53, 2.45, 2.35, 2.2}
        StuetzweitenTafelFall4Teil1(7) = New Double() {2.58, 2.39, 2.27, 2.19, 2.1, 1.96}
        StuetzweitenTafelFall4Teil1(8) = New Double() {2.36, 2.18, 2.07, 2, 1.92, 1.79}
        StuetzweitenTafelFall4Teil1(9) = New Double() {2.18, 2.02, 1.91, 1.85, 1.77, 1.66}
        StuetzweitenTafelFall4Teil1(10) = New Double() {2.04, 1.89, 1.79, 1.73, 1.66, 1.55}
        StuetzweitenTafelFall4Teil1(11) = New Double() {1.93, 1.78, 1.69, 1.64, 1.56, 1.46}
        StuetzweitenTafelFall4Teil1(12) = New Double() {2.59, 2.42, 2.3, 2.24, 2.15, 2.02}
        StuetzweitenTafelFall4Teil1(13) = New Double() {2.31, 2.16, 2.06, 2, 1.92, 1.81}
        StuetzweitenTafelFall4Teil1(14) = New Double() {2.11, 1.97, 1.88, 1.83, 1.75, 1.65}
        StuetzweitenTafelFall4Teil1(15) = New Double() {1.96, 1.83, 1.74, 1.69, 1.62, 1.53}
        StuetzweitenTafelFall4Teil1(16) = New Double() {1.83, 1.71, 1.63, 1.58, 1.52, 1.43}
        StuetzweitenTafelFall4Teil1(17) = New Double() {1.73, 1.61, 1.54, 1.49, 1.43, 1.35}
        ' The fourth block of case 4 starts at 2.62 and spreads 2.62 to 2.26 across row 18. This
        ' is tighter than the third block's 2.59 to 2.02 at row 12.
        StuetzweitenTafelFall4Teil1(18) = New Double() {2.62, 2.55, 2.5, 2.46, 2.38, 2.26}
        StuetzweitenTafelFall4Teil1(19) = New Double() {2.34, 2.28, 2.24, 2.2, 2.13, 2.02}
        StuetzweitenTafelFall4Teil1(20) = New Double() {2.14, 2.08, 2.04, 2.01, 1.94, 1.85}
        StuetzweitenTafelFall4Teil1(21) = New Double() {1.98, 1.93, 1.89, 1.86, 1.8, 1.71}
        StuetzweitenTafelFall4Teil1(22) = New Double() {1.85, 1.8, 1.77, 1.74, 1.68, 1.6}
        StuetzweitenTafelFall4Teil1(23) = New Double() {1.74, 1.7, 1.67, 1.64, 1.59, 1.51}
        ' The fifth block of case 4 is nearly constant across columns: 2.66 to 2.53 in row 24, a
        ' spread of 0.13.
        StuetzweitenTafelFall4Teil1(24) = New Double() {2.66, 2.63, 2.61, 2.59, 2.57, 2.53}
        StuetzweitenTafelFall4Teil1(25) = New Double() {2.38, 2.35, 2.33, 2.32, 2.3, 2.27}
        StuetzweitenTafelFall4Teil1(26) = New Double() {2.17, 2.15, 2.13, 2.12, 2.1, 2.07}
        StuetzweitenTafelFall4Teil1(27) = New Double() {2.01, 1.99, 1.97, 1.96, 1.94, 1.91}
        StuetzweitenTafelFall4Teil1(28) = New Double() {1.88, 1.86, 1.84, 1.83, 1.82, 1.79}
        StuetzweitenTafelFall4Teil1(29) = New Double() {1.77, 1.75, 1.74, 1.73, 1.71, 1.69}
        ' The last block of case 4 runs from 2.7 down to 1.8. These are the lowest last-block
        ' values of the four cases.
        StuetzweitenTafelFall4Teil1(30) = New Double() {2.7, 2.7, 2.7, 2.7, 2.7, 2.7}
        StuetzweitenTafelFall4Teil1(31) = New Double() {2.41, 2.41, 2.41, 2.41, 2.41, 2.41}
        StuetzweitenTafelFall4Teil1(32) = New Double() {2.2, 2.2, 2.2, 2.2, 2.2, 2.2}
        StuetzweitenTafelFall4Teil1(33) = New Double() {2.04, 2.04, 2.04, 2.04, 2.04, 2.04}
        StuetzweitenTafelFall4Teil1(34) = New Double() {1.91, 1.91, 1.91, 1.91, 1.91, 1.91}
        StuetzweitenTafelFall4Teil1(35) = New Double() {1.8, 1.8, 1.8, 1.8, 1.8, 1.8}

        ' Case 4, second part: 36 row slots, the last table the constructor fills.
        StuetzweitenTafelFall4Teil2 = New Double(35)() {}
        ' Row 0 runs 2.35 down to 1.87. Its steps of 0.08 to 0.12 match the even fall seen in the
        ' other second parts.
        StuetzweitenTafelFall4Teil2(0) = New Double() {2.35, 2.23, 2.12, 2.03, 1.95, 1.87}
        StuetzweitenTafelFall4Teil2(1) = New Double() {2.1, 1.99, 1.9, 1.81, 1.74, 1.68}
        StuetzweitenTafelFall4Teil2(2) = New Double() {1.92, 1.82, 1.73, 1.66, 1.59, 1.53}
        StuetzweitenTafelFall4Teil2(3) = New Double() {1.78, 1.68, 1.6, 1.53, 1.47, 1.42}
        StuetzweitenTafelFall4Teil2(4) = New Double() {1.66, 1.58, 1.5, 1.43, 1.38, 1.33}
        StuetzweitenTafelFall4Teil2(5) = New Double() {1.57, 1.49, 1.41, 1.35, 1.3, 1.25}
        StuetzweitenTafelFall4Teil2(6) = New Double() {2.07, 1.97, 1.88, 1.8, 1.73, 1.66}
        StuetzweitenTafelFall4Teil2(7) = New Double() {1.85, 1.76, 1.68, 1.61, 1.54, 1.49}
        StuetzweitenTafelFall4Teil2(8) = New Double() {1.69, 1.61, 1.53, 1.47, 1.41, 1.36}
        StuetzweitenTafelFall4Teil2(9) = New Double() {1.57, 1.49, 1.42, 1.36, 1.3, 1.26}
        StuetzweitenTafelFall4Teil2(10) = New Double() {1.47, 1.39, 1.33, 1.27, 1.22, 1.18}
        StuetzweitenTafelFall4Teil2(11) = New Double() {1.38, 1.31, 1.25, 1.2, 1.15, 1.11}
        StuetzweitenTafelFall4Teil2(12) = New Double() {1.91, 1.82, 1.74, 1.67, 1.61, 1.55}
        StuetzweitenTafelFall4Teil2(13) = New Double() {1.71, 1.63, 1.56, 1.49, 1.44, 1.39}
        StuetzweitenTafelFall4Teil2(14) = New Double() {1.56, 1.49, 1.42, 1.36, 1.31, 1.27}
        StuetzweitenTafelFall4Teil2(15) = New Double() {1.45, 1.38, 1.32, 1.26, 1.22, 1.17}
        StuetzweitenTafelFall4Teil2(16) = New Double() {1.35, 1.29, 1.23, 1.18, 1.14, 1.1}
        StuetzweitenTafelFall4Teil2(17) = New Double() {1.27, 1.21, 1.16, 1.11, 1.07, 1.03}
        StuetzweitenTafelFall4Teil2(18) = New Double() {2.16, 2.07, 1.99, 1.92, 1.86, 1.8}
        StuetzweitenTafelFall4Teil2(19) = New Double() {1.93, 1.85, 1.78, 1.72, 1.66, 1.61}
        StuetzweitenTafelFall4Teil2(20) = New Double() {1.76, 1.69, 1.63, 1.57, 1.52, 1.47}
        StuetzweitenTafelFall4Teil2(21) = New Double() {1.63, 1.56, 1.5, 1.45, 1.4, 1.36}
        StuetzweitenTafelFall4Teil2(22) = New Double() {1.53, 1.46, 1.41, 1.36, 1.31, 1.27}
        StuetzweitenTafelFall4Teil2(23) = New Double() {1.44, 1.38, 1.33, 1.28, 1.24, 1.2}
        ' Row 24 starts the fifth block of the second part: 2.5 to 2.29 across the columns.
        StuetzweitenTafelFall4Teil2(24) = New Double() {2.5, 2.47, 2.43, 2.4, 2.34, 2.29}
        StuetzweitenTafelFall4Teil2(25) = New Double() {2.23, 2.2, 2.18, 2.14, 2.09, 2.04}
        StuetzweitenTafelFall4Teil2(26) = New Double() {2.04, 2.01, 1.99, 1.96, 1.91, 1.87}
        StuetzweitenTafelFall4Teil2(27) = New Double() {1.89, 1.86, 1.84, 1.81, 1.77, 1.73}
        StuetzweitenTafelFall4Teil2(28) = New Double() {1.77, 1.74, 1.72, 1.69, 1.65, 1.62}
        StuetzweitenTafelFall4Teil2(29) = New Double() {1.67, 1.64, 1.62, 1.6, 1.56, 1.52}
        ' Rows 30 to 35 repeat the case 4 first part exactly, 2.7 down to 1.8.
        StuetzweitenTafelFall4Teil2(30) = New Double() {2.7, 2.7, 2.7, 2.7, 2.7, 2.7}
        StuetzweitenTafelFall4Teil2(31) = New Double() {2.41, 2.41, 2.41, 2.41, 2.41, 2.41}
        StuetzweitenTafelFall4Teil2(32) = New Double() {2.2, 2.2, 2.2, 2.2, 2.2, 2.2}
        StuetzweitenTafelFall4Teil2(33) = New Double() {2.04, 2.04, 2.04, 2.04, 2.04, 2.04}
        StuetzweitenTafelFall4Teil2(34) = New Double() {1.91, 1.91, 1.91, 1.91, 1.91, 1.91}
        ' This is the last assignment. Once the constructor returns, all 288 rows of the eight
        ' tables are set, each with six values.
        StuetzweitenTafelFall4Teil2(35) = New Double() {1.8, 1.8, 1.8, 1.8, 1.8, 1.8}

    End Sub

End Class

End Namespace
