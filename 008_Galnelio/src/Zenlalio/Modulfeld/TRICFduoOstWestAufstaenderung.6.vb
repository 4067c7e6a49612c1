' Marks the modules of one specially treated group of generator units as corner, edge or
' interference zone modules, based on where each module sits in the grid the group forms.
' GesondertenBereichSetzen builds rows from the units' positions and gives each unit and module
' 1-based grid data. For every module it asks three matrix builders which zone the module is in.
' The builders run in a fixed chain: the blue matrix leaves out the yellow corner cells, and the
' red matrix leaves out both. The four side flags decide which sides of the field get zones at
' all.
Imports PVscout.Gestellsystem.Zenlalio
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "New"
    ''' <summary>
    ''' Only units whose IDfuerGesonderteBehandlung equals the given ID are placed in the grid and
    ''' marked; the grid is rebuilt from the current Left_cm and Top_cm values on every call.
    ''' </summary>
    Private Sub GesondertenBereichSetzen(ByVal p_IDGesonderteBehandlung As Integer, ByVal p_Links As Boolean, ByVal p_Rechts As Boolean, ByVal p_Oben As Boolean, ByVal p_Unten As Boolean)
        ' Units form a row only if their Top_cm values are exactly equal. Sorting by Left_cm before
        ' grouping keeps each row's units left to right, and rows are added in ascending Y.
        Dim _Zeilen = (From _Generator In PVGeneratorEinheiten
                       Where TypeOf _Generator Is GeneratorEinheitControl AndAlso DirectCast(_Generator, GeneratorEinheitControl).IDfuerGesonderteBehandlung = p_IDGesonderteBehandlung
                       Order By _Generator.Left_cm
                       Group By _ZeileY = _Generator.Top_cm Into Group
                       Order By _ZeileY).ToDictionary(Function(_Item) _Item._ZeileY, Function(_Item) _Item.Group.ToList())

        ' Rows are read by position from the dictionary's values, which come out in the
        ' ascending-Y order they were added, so index 0 is the top row.
        For _iteratorZeile As Integer = 0 To _Zeilen.Count - 1
            Dim _Zeile = _Zeilen.Values.ElementAtOrDefault(_iteratorZeile)

            For _iteratorGen As Integer = 0 To _Zeile.Count - 1
                Dim _GeneratorEinheit = TryCast(_Zeile(_iteratorGen), GeneratorEinheitControl)

                If _GeneratorEinheit Is Nothing Then Continue For

                ' Unit-level data counts rows across the whole group but units only in this row,
                ' so rows of different length get their own column counts.
                Dim _ModulfeldDatenGenerator As New Modulfelddaten With {
                    .AnzahlModuleSenkrecht = _Zeilen.Count,
                    .AnzahlModuleWaagrecht = _Zeile.Count,
                    .IndexReihe = _iteratorZeile + 1,
                    .IndexSpalte = _iteratorGen + 1}

                _GeneratorEinheit.ModulfeldDaten = _ModulfeldDatenGenerator

                ' Counts the modules of this unit from left to right, in Left_cm order.
                Dim _IteratorSpalte As Integer = 0
                For Each _Modul In (From _ItemModule In _GeneratorEinheit.PV_Module Order By _ItemModule.Left_cm)
                    ' Each unit spans two module columns, so the grid is twice as wide as the row
                    ' has units. The column is (unit index + 1) * 2 minus the module's position in
                    ' the unit. For the second unit (index 1), the leftmost module gets column 4
                    ' and the next one gets column 3.
                    Dim _ModulfeldDaten As New Modulfelddaten With {
                        .AnzahlModuleSenkrecht = _Zeilen.Count,
                        .AnzahlModuleWaagrecht = _Zeile.Count * 2,
                        .IndexReihe = _iteratorZeile + 1,
                        .IndexSpalte = (_iteratorGen + 1) * 2 - _IteratorSpalte}

                    ' The matrices depend only on grid size and flags, so they are equal for every
                    ' module of a row; they are rebuilt here for each module.
                    Dim _Matrix_Gelber_Eckbereich = getMatrixGelberEckbereich(_ModulfeldDaten, p_Links, p_Rechts, p_Oben, p_Unten)

                    Dim _Matrix_Blauber_Eckbereich = getMatrixBlauerRandbereich(_ModulfeldDaten, _Matrix_Gelber_Eckbereich, p_Links, p_Rechts, p_Oben, p_Unten)

                    Dim _Matrix_Roter_Randbereich = getMatrixRoterRandbereich(_ModulfeldDaten, _Matrix_Gelber_Eckbereich, _Matrix_Blauber_Eckbereich, p_Links, p_Rechts, p_Oben, p_Unten)

                    ' A cell can be in at most one matrix, because blue skips yellow cells and red
                    ' skips both. A module found in none gets no SetzeModulDerart call.
                    If _Matrix_Gelber_Eckbereich.ContainsKey(_ModulfeldDaten.IndexReihe) AndAlso _Matrix_Gelber_Eckbereich(_ModulfeldDaten.IndexReihe).Contains(_ModulfeldDaten.IndexSpalte) Then
                        Me.SetzeModulDerart(_Modul, Bereich.Eck)
                    ElseIf _Matrix_Blauber_Eckbereich.ContainsKey(_ModulfeldDaten.IndexReihe) AndAlso _Matrix_Blauber_Eckbereich(_ModulfeldDaten.IndexReihe).Contains(_ModulfeldDaten.IndexSpalte) Then
                        Me.SetzeModulDerart(_Modul, Bereich.Rand)
                    ElseIf _Matrix_Roter_Randbereich.ContainsKey(_ModulfeldDaten.IndexReihe) AndAlso _Matrix_Roter_Randbereich(_ModulfeldDaten.IndexReihe).Contains(_ModulfeldDaten.IndexSpalte) Then
                        Me.SetzeModulDerart(_Modul, Bereich.Stoer)
                    End If
                    _IteratorSpalte += 1
                Next

            Next
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Returns the 1-based corner columns for each row. Every row gets a key, possibly with an
    ''' empty list, whenever there is at least one column.
    ''' </summary>
    Private Function getMatrixGelberEckbereich(ByVal md As Modulfelddaten, Optional ByVal p_linksHinzufuegen As Boolean = True, Optional ByVal p_rechtsHinzufuegen As Boolean = True, Optional ByVal p_obenHinzufuegen As Boolean = True, Optional ByVal p_untenHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
        Dim _Matrix As New Dictionary(Of Integer, List(Of Integer))

        For _Reihe As Integer = 1 To md.AnzahlModuleSenkrecht
            If _Reihe > md.AnzahlModuleSenkrecht Then Exit For

            Dim _AnzahlModule As Integer = 0
            ' Select Case takes the first matching case. In a field of two or three rows, the top
            ' cases win, so the top flag alone decides the shared rows. A matched row whose flag
            ' is off keeps 0 columns.
            Select Case _Reihe
                Case 1
                    If p_obenHinzufuegen Then _AnzahlModule = 6
                Case 2
                    If p_obenHinzufuegen Then _AnzahlModule = 2
                Case md.AnzahlModuleSenkrecht - 1
                    If p_untenHinzufuegen Then _AnzahlModule = 2
                Case md.AnzahlModuleSenkrecht
                    If p_untenHinzufuegen Then _AnzahlModule = 6
                Case Else
                    _AnzahlModule = 0
            End Select

            For _Spalte As Integer = 1 To md.AnzahlModuleWaagrecht
                If Not _Matrix.ContainsKey(_Reihe) Then
                    _Matrix.Add(_Reihe, New List(Of Integer))
                End If

                ' If both sides are on and the two blocks would meet or overlap, the whole row is
                ' taken instead, so no column is added twice. With 20 columns, row 1 (count 6)
                ' gives columns 1–6 and 15–20. With 10 columns, 10 <= 12, so all ten columns are
                ' taken.
                If p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= _AnzahlModule * 2 Then
                    _Matrix(_Reihe).Add(_Spalte)
                Else
                    If p_linksHinzufuegen AndAlso _Spalte <= _AnzahlModule Then
                        _Matrix(_Reihe).Add(_Spalte)
                    End If
                    ' The right block is the last _AnzahlModule columns: for 20 columns and a
                    ' count of 2, that is columns 19 and 20. With a count of 0 the bound is one
                    ' past the last column, so nothing is added.
                    If p_rechtsHinzufuegen AndAlso _Spalte >= md.AnzahlModuleWaagrecht - (_AnzahlModule - 1) Then
                        _Matrix(_Reihe).Add(_Spalte)
                    End If
                End If
            Next
        Next

        Return _Matrix
    End Function

    ''' <summary>
    ''' Returns the blue edge zone for each row and leaves out every cell already in the corner
    ''' matrix. A row gets a key only if it has a non-corner cell.
    ''' </summary>
    Private Function getMatrixBlauerRandbereich(ByVal md As Modulfelddaten, ByVal p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer)), Optional ByVal p_linksHinzufuegen As Boolean = True, Optional ByVal p_rechtsHinzufuegen As Boolean = True, Optional ByVal p_obenHinzufuegen As Boolean = True, Optional ByVal p_untenHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
        Dim _Matrix As New Dictionary(Of Integer, List(Of Integer))

        For _Reihe As Integer = 1 To md.AnzahlModuleSenkrecht
            If _Reihe > md.AnzahlModuleSenkrecht Then Exit For

            ' A value of -1 means the rest of the row. Rows 1 and N take whatever the corners
            ' leave. Rows 2 and N-1 take six columns per side, rows 3, 4, N-3 and N-2 take four,
            ' and all other rows take two. A row that matches a case with its flag off stays at 0
            ' and gets nothing.
            Dim _AnzahlModule As Double = 0
            Select Case _Reihe
                Case 1
                    If p_obenHinzufuegen Then _AnzahlModule = -1
                Case 2
                    If p_obenHinzufuegen Then _AnzahlModule = 6
                Case 3
                    If p_obenHinzufuegen Then _AnzahlModule = 4
                Case 4
                    If p_obenHinzufuegen Then _AnzahlModule = 4
                Case md.AnzahlModuleSenkrecht - 3
                    If p_untenHinzufuegen Then _AnzahlModule = 4
                Case md.AnzahlModuleSenkrecht - 2
                    If p_untenHinzufuegen Then _AnzahlModule = 4
                Case md.AnzahlModuleSenkrecht - 1
                    If p_untenHinzufuegen Then _AnzahlModule = 6
                Case md.AnzahlModuleSenkrecht
                    If p_untenHinzufuegen Then _AnzahlModule = -1
                Case Else
                    _AnzahlModule = 2
            End Select

            For _Spalte As Integer = 1 To md.AnzahlModuleWaagrecht
                Dim _Hinzufuegen As Boolean = True
                If p_MatrixGelberEckbereich.ContainsKey(_Reihe) AndAlso p_MatrixGelberEckbereich(_Reihe).Contains(_Spalte) Then
                    _Hinzufuegen = False
                End If

                If _Hinzufuegen Then
                    If Not _Matrix.ContainsKey(_Reihe) Then
                        _Matrix.Add(_Reihe, New List(Of Integer))
                    End If

                    ' With 20 columns and the top flag on, row 1 gives columns 7–14, because 1–6
                    ' and 15–20 are corner cells. Row 2 gives 3–6 and 15–18. A middle row gives 1,
                    ' 2, 19 and 20.
                    If _AnzahlModule = -1 OrElse (p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= _AnzahlModule * 2) Then
                        _Matrix(_Reihe).Add(_Spalte)
                    Else
                        If p_linksHinzufuegen AndAlso _Spalte <= _AnzahlModule Then
                            _Matrix(_Reihe).Add(_Spalte)
                        End If
                        If p_rechtsHinzufuegen AndAlso _Spalte >= md.AnzahlModuleWaagrecht - (_AnzahlModule - 1) Then
                            _Matrix(_Reihe).Add(_Spalte)
                        End If
                    End If
                End If
            Next
        Next

        Return _Matrix
    End Function

    ''' <summary>
    ''' Returns the red interference zone and skips cells in either earlier matrix. Row 1 is never
    ''' visited, so it can only be corner or edge.
    ''' </summary>
    Private Function getMatrixRoterRandbereich(ByVal md As Modulfelddaten, ByVal p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer)), ByVal p_MatrixBlauberEckbereich As Dictionary(Of Integer, List(Of Integer)), Optional ByVal p_linksHinzufuegen As Boolean = True, Optional ByVal p_rechtsHinzufuegen As Boolean = True, Optional ByVal p_obenHinzufuegen As Boolean = True, Optional ByVal p_untenHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
        Dim _Matrix As New Dictionary(Of Integer, List(Of Integer))

        For _Reihe As Integer = 2 To md.AnzahlModuleSenkrecht
            If _Reihe > md.AnzahlModuleSenkrecht Then Exit For

            Dim _AnzahlModule As Integer = 0
            ' Rows 2 and N-1 take the rest of the row, and rows 3 and N-2 take six columns per
            ' side. Every other row takes four per side, including row N when it matches no listed
            ' case.
            Select Case _Reihe
                Case 2
                    If p_obenHinzufuegen Then _AnzahlModule = -1
                Case 3
                    If p_obenHinzufuegen Then _AnzahlModule = 6
                Case md.AnzahlModuleSenkrecht - 2
                    If p_untenHinzufuegen Then _AnzahlModule = 6
                Case md.AnzahlModuleSenkrecht - 1
                    If p_untenHinzufuegen Then _AnzahlModule = -1
                Case Else
                    _AnzahlModule = 4
            End Select

            For _Spalte As Integer = 1 To md.AnzahlModuleWaagrecht
                Dim _Hinzufuegen As Boolean = True
                If p_MatrixGelberEckbereich.ContainsKey(_Reihe) AndAlso p_MatrixGelberEckbereich(_Reihe).Contains(_Spalte) Then
                    _Hinzufuegen = False
                End If
                If p_MatrixBlauberEckbereich.ContainsKey(_Reihe) AndAlso p_MatrixBlauberEckbereich(_Reihe).Contains(_Spalte) Then
                    _Hinzufuegen = False
                End If

                If _Hinzufuegen Then
                    If Not _Matrix.ContainsKey(_Reihe) Then
                        _Matrix.Add(_Reihe, New List(Of Integer))
                    End If

                    ' With 20 columns in a middle row, the four-column blocks are 1–4 and 17–20.
                    ' Columns 1, 2, 19 and 20 are already blue, so red gets 3, 4, 17 and 18. In
                    ' row 3 it gets 5, 6, 15 and 16.
                    If _AnzahlModule = -1 OrElse (p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= _AnzahlModule * 2) Then
                        _Matrix(_Reihe).Add(_Spalte)
                    Else
                        If p_linksHinzufuegen AndAlso _Spalte <= _AnzahlModule Then
                            _Matrix(_Reihe).Add(_Spalte)
                        End If
                        If p_rechtsHinzufuegen AndAlso _Spalte >= md.AnzahlModuleWaagrecht - (_AnzahlModule - 1) Then
                            _Matrix(_Reihe).Add(_Spalte)
                        End If
                    End If
                End If
            Next
        Next

        Return _Matrix
    End Function

End Class

End Namespace
