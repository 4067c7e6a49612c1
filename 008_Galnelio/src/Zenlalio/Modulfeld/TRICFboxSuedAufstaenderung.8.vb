' Assigns load zones (Bereich Eck, Rand or Stoer) to TRICF modules of a module field. One routine
' moves storm-exposed modules that are still in the Normal zone into Stoer.
' GesondertenBereichVermerken tags the modules inside a bounded area with a new ID and returns
' that ID with the left and right flags. GesondertenBereichSetzen then takes that ID and flags,
' numbers the tagged modules by row and column, and builds yellow, blue and red matrices in that
' order, each leaving out cells taken by the ones before. A module gets the zone of the first
' matrix that contains its own row and column.
Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Eigenschaften & Konstruktor"

#End Region

#Region "Methoden"

#Region "Sturmgefaehrdete Bereiche"

    ''' <summary>
    ''' Stellt die Bereiche im Modulfeld, die der Sturmgefaehrdung ausgesetzt sind, als Stoerbereich dar.
    ''' </summary>
    ''' <param name="p_AusgangsModul">An dieses Modul wird der Stoerbereich gesetzt</param>
    Private Sub BereiheImModulfeldAlsStoerbereichSetzen(ByVal p_AusgangsModul As Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
        Dim lst_startwert As List(Of Galnelio.Dachzeichnung.Controls.Dachobjekt) = (From o In Me.RoofElemente.ListeStoerObjekte Select o).ToList
        Dim dbl_AbstandErstreckungSued_cm As Double = (CType(p_AusgangsModul.Dachelement, Galnelio.Dachzeichnung.Controls.PVModuleField.PVModulfeld).dRandabstand_m * 10 / 10 + CInt(Me.Gestellsystem.dBefestigungsbereichStehbolzen * 10 * 100) / 100) * 1.25
        If lst_startwert.Count = 0 Then
            dbl_AbstandErstreckungSued_cm = ((CInt(Me.Gestellsystem.dBefestigungsbereichStehbolzen * 10 * 100) / 100) * 100) * 1.25
        End If
        Dim dbl_AbstandBefestigungsbereich_cm As Double = CType(Me.Gestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung).dBefestigungsbereichStehbolzen * 100 * 1.25

        ' Only TRICF modules still in the plain (Normal) zone are taken, so storm exposure never overwrites
        ' a corner, edge or earlier obstacle assignment. Modules in InitPhase or with a nonzero
        ' NurModulvorgabe are skipped.
        Dim lst_Module = (From m In PvModule.OfType(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)() Where Not m.InitPhase AndAlso
                                                       m.NurModulvorgabe = 0 AndAlso
                                                       m.Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Normal AndAlso
                                                       m.IstSturmgefaehrdet).ToList

        ' lst_Module was built with ToList before the loop, so setting Bereich to Stoer here
        ' cannot change which modules are visited. Every module that passed the filter ends up in
        ' Stoer.
        For Each obj_Modul As Galnelio.Dachzeichnung.Controls.PVModul In lst_Module
            Dim ptrn_Modul As Zenlalio.Dachzeichnung.Controls.PVModulTRICF = TryCast(obj_Modul, Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            If ptrn_Modul IsNot Nothing Then
                ptrn_Modul.Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer
            End If
        Next

    End Sub

#Region "Randbereiche"

    ''' <summary>
    ''' Teilt dem Modul mit, dass es zu einem gesonderten Bereich gehört.
    ''' </summary>
    Private Function GesondertenBereichVermerken(
                                  ByVal p_GesonderteModulbereiche As List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean))),
                                  ByVal p_ObereBegrenzung_cm As Double,
                                  ByVal p_LinkeBegrenzung_cm As Double,
                                  ByVal p_RechteBegrenzung_cm As Double,
                                  ByVal p_Links As Boolean,
                                  ByVal p_Rechts As Boolean
                                          ) As KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean))
        ' The comparisons are strict, so a module lying exactly on the upper, left or right bound
        ' is left out. Rows are formed by the exact Single value of Top_cm, so modules whose
        ' Top_cm differs even slightly fall into separate rows. Inside each row the modules keep
        ' their ascending Left_cm order, and the rows are added in ascending Top_cm order.
        Dim lst_ausgewaehlteModule As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.PVModul)) = (From m In PvModule
                                                                                                       Where m.Top_cm > p_ObereBegrenzung_cm AndAlso
                                                                                                             m.Left_cm > p_LinkeBegrenzung_cm AndAlso
                                                                                                             m.Left_cm < p_RechteBegrenzung_cm
                                                                                                       Order By m.Left_cm
                                                                                                       Group By zeile = m.Top_cm Into g = Group
                                                                                     Order By zeile).ToDictionary(Function(S) S.zeile, Function(M) M.g.ToList)


        ' The new ID is the number of entries already in p_GesonderteModulbereiche. If each
        ' returned pair is appended to that list, the IDs run 0, 1, 2 and so on. The list itself
        ' is not changed here.
        Dim int_IDGesonderteBehandlung As Integer = p_GesonderteModulbereiche.Count
        For l_Zeilen As Integer = 0 To lst_ausgewaehlteModule.Count - 1
            ' Values(l_Zeilen) takes the l_Zeilen-th row of the dictionary, so the rows are
            ' visited in the order in which they were added.
            Dim lst_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = lst_ausgewaehlteModule.Values(l_Zeilen)
            For l_Spalten As Integer = 0 To lst_Module.Count - 1
                Dim ptrn_Modul As Zenlalio.Dachzeichnung.Controls.PVModulTRICF = TryCast(lst_Module(l_Spalten), Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
                If ptrn_Modul IsNot Nothing Then
                    ptrn_Modul.IDfuerGesonderteBehandlung = int_IDGesonderteBehandlung
                End If
            Next
            ' The test runs after the row has been tagged. Rows 0 to 8 are therefore marked and
            ' the loop stops after the ninth. With 12 matching rows, rows 9 to 11 keep their
            ' previous IDfuerGesonderteBehandlung.
            If l_Zeilen > 7 Then
                Exit For
            End If
        Next

        ' The returned pair holds the new ID and the (links, rechts) flags. These are the three
        ' values that GesondertenBereichSetzen expects for this area.
        Dim tpl_Inhalt As New Tuple(Of Boolean, Boolean)(p_Links, p_Rechts)
        Return New KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean))(int_IDGesonderteBehandlung, tpl_Inhalt)
    End Function

    ''' <summary>
    ''' Setzt den ausgewählten Bereich im Modulfeld als gesondert vorzusehend.
    ''' </summary>
    ''' <param name="p_IDGesonderteBehandlung">Die ID des gesonderten Bereiches</param>
    ''' <param name="p_Links">Obgleich die Randbereichsberechnungen für linke Bereiche geringere Abstände zulassen, erfolgt bei so gesondert gesetzten Bereichen automatisch die Vorgabe des Kleinstmöglichen.</param>
    ''' <param name="p_Rechts">Obgleich die Randbereichsberechnungen für rechte Bereiche geringere Abstände zulassen, erfolgt bei so gesondert gesetzten Bereichen automatisch die Vorgabe des Kleinstmöglichen.</param>
    Private Sub GesondertenBereichSetzen(ByVal p_IDGesonderteBehandlung As Integer, ByVal p_Links As Boolean, ByVal p_Rechts As Boolean)
        Dim md As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
        ' Only TRICF modules that carry this exact ID are taken. Rows and columns are then counted
        ' from 1 within this group, not within the whole module field.
        Dim lst_ausgewaehlteModule As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.PVModul)) = (From m In PvModule
                                                                                                       Where TypeOf m Is Zenlalio.Dachzeichnung.Controls.PVModulTRICF AndAlso
                                                                                                             CType(m, Zenlalio.Dachzeichnung.Controls.PVModulTRICF).IDfuerGesonderteBehandlung = p_IDGesonderteBehandlung
                                                                                                       Order By m.Left_cm
                                                                                                       Group By zeile = m.Top_cm Into g = Group
                                                                                     Order By zeile).ToDictionary(Function(S) S.zeile, Function(M) M.g.ToList)

        For zeile As Integer = 0 To lst_ausgewaehlteModule.Count - 1
            Dim lst_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul) = lst_ausgewaehlteModule.Values(zeile)
            Dim ptrn As Zenlalio.Dachzeichnung.Controls.PVModulTRICF
            Dim pnt_Standort As Point

            For l_Spalte As Integer = 0 To lst_Module.Count - 1
                ptrn = TryCast(lst_Module(l_Spalte), Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
                If ptrn IsNot Nothing Then
                    ' A fresh Modulfelddaten is built for each module. AnzahlModuleWaagrecht is
                    ' the length of this module's own row, so in a row of 5 modules, under a group
                    ' 10 rows deep, the module at index 2 gets 5 columns, 10 rows, row 1 and
                    ' column 3.
                    md = New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten()
                    md.AnzahlModuleWaagrecht = lst_Module.Count
                    md.AnzahlModuleSenkrecht = lst_ausgewaehlteModule.Count
                    md.IndexReihe = zeile + 1
                    md.IndexSpalte = l_Spalte + 1
                    md.IndexReiheModulfeld = zeile + 1
                    md.IndexSpalteModulfeld = l_Spalte + 1

                    Dim mx_GelberEckbereich As Dictionary(Of Integer, List(Of Integer)) = Nothing
                    ' The three matrices are rebuilt for each module, because their left and right
                    ' tests depend on md.IndexSpalteModulfeld. They must be built in this order:
                    ' blue leaves out the yellow cells, and red leaves out both yellow and blue.
                    mx_GelberEckbereich = getMatrixGelberEckbereich(md, p_Links, p_Rechts)
                    Dim mx_BlauerEckbereich As Dictionary(Of Integer, List(Of Integer)) = getMatrixBlauerRandbereich(md, mx_GelberEckbereich, p_Links, p_Rechts)
                    Dim mx_RoterEckbereich As Dictionary(Of Integer, List(Of Integer)) = getMatrixRoterRandbereich(md, mx_GelberEckbereich, mx_BlauerEckbereich, p_Links, p_Rechts)

                    ' Eck takes precedence over Rand, and Rand over Stoer. A module whose row and
                    ' column appear in none of the three matrices keeps the Bereich it had before.
                    If mx_GelberEckbereich.ContainsKey(md.IndexReihe) AndAlso mx_GelberEckbereich(md.IndexReihe).Contains(md.IndexSpalte) Then
                        ptrn.Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck
                    ElseIf mx_BlauerEckbereich.ContainsKey(md.IndexReihe) AndAlso mx_BlauerEckbereich(md.IndexReihe).Contains(md.IndexSpalte) Then
                        ptrn.Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Rand
                    ElseIf mx_RoterEckbereich.ContainsKey(md.IndexReihe) AndAlso mx_RoterEckbereich(md.IndexReihe).Contains(md.IndexSpalte) Then
                        ptrn.Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer
                    End If

                    pnt_Standort = New Point(ptrn.IndexSpalte, ptrn.IndexReihe)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds the yellow corner matrix, which covers only row 1. The result maps row 1 to the
    ''' column numbers that belong to the corner zone.
    ''' </summary>
    Private Function getMatrixGelberEckbereich(ByVal md As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten, _
                                          Optional ByVal p_linksHinzufuegen As Boolean = True, Optional p_rechtsHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
        Dim mtx_RandbereicheModulfeld As New Dictionary(Of Integer, List(Of Integer))
        ' Only row 1 is checked. The Exit For keeps an empty field (0 rows) from getting a row-1
        ' entry.
        For l_zeile As Integer = 1 To 1
            If l_zeile > md.AnzahlModuleSenkrecht Then
                Exit For
            End If
            Dim int_RandAnzahlSpalten As Integer = 6 ' Minimale Anzahl an Spalten in einer Randzeile 
            Dim int_RandAnzahlReihen As Integer = 12 ' Minimale Anzahl an Reihen in einer Randspalte
            For l_spalte As Integer = 1 To md.AnzahlModuleWaagrecht
                If Not mtx_RandbereicheModulfeld.ContainsKey(l_zeile) Then
                    Call mtx_RandbereicheModulfeld.Add(l_zeile, New List(Of Integer))
                End If
                ' In VB '=' binds tighter than AndAlso, so this reads p_links AndAlso (p_rechts =
                ' True) AndAlso width ≤ 12. With both sides set and at most 12 columns, the whole
                ' of row 1 becomes corner.
                If p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= int_RandAnzahlSpalten * 2 Then
                    mtx_RandbereicheModulfeld(l_zeile).Add(l_spalte)
                Else
                    ' Example with 20 columns and the current module in column 10. The left test
                    ' (10 ≤ 12) adds columns 1–6, and the right test (10 ≥ 20 − 11 = 9) adds
                    ' columns 15–20. For a module in column 3, only columns 1–6 are added.
                    If p_linksHinzufuegen AndAlso l_spalte <= int_RandAnzahlSpalten AndAlso md.IndexSpalteModulfeld <= int_RandAnzahlReihen Then
                        mtx_RandbereicheModulfeld(l_zeile).Add(l_spalte)
                    End If
                    If p_rechtsHinzufuegen AndAlso l_spalte >= md.AnzahlModuleWaagrecht - (int_RandAnzahlSpalten - 1) AndAlso md.IndexSpalteModulfeld >= md.AnzahlModuleWaagrecht - (int_RandAnzahlReihen - 1) Then
                        mtx_RandbereicheModulfeld(l_zeile).Add(l_spalte)
                    End If
                End If
            Next
        Next
        Return mtx_RandbereicheModulfeld
    End Function

    ''' <summary>
    ''' Builds the blue edge matrix for rows 1 to 11, capped at the number of rows. Any cell already
    ''' in the yellow matrix is skipped.
    ''' </summary>
    Private Function getMatrixBlauerRandbereich(ByVal md As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten, _
                                                ByVal p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer)), _
                                                  Optional ByVal p_linksHinzufuegen As Boolean = True, Optional p_rechtsHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
        Dim mtx_Randbereiche As New Dictionary(Of Integer, List(Of Integer))
        For l_zeile As Integer = 1 To 11
            If l_zeile > md.AnzahlModuleSenkrecht Then
                Exit For
            End If
            Dim int_RandAnzahlSpalten As Integer = 0
            Dim int_RandAnzahlReihen As Integer = 0
            ' Row 1 takes every column (−1). Rows 2 to 6 use a side width of 6/6/6/4/4 columns,
            ' gated by the current module's column limit of 12/7/7/7/7. Rows 7 to 11 keep 0, which
            ' matches no column on either side, so they get empty lists.
            Select Case l_zeile
                Case 1
                    int_RandAnzahlSpalten = -1
                    int_RandAnzahlReihen = -1
                Case 2
                    int_RandAnzahlSpalten = 6 ' Maximale Anzahl an Spalten, die in einer Randzeile dieser Art (1. Randzeile) vorkommt
                    int_RandAnzahlReihen = 12 ' Maximale Anzahl an Reihen, die in einer Randspalte dieser Art (1. Randspalte) vorkommt
                Case 3, 4
                    int_RandAnzahlSpalten = 6
                    int_RandAnzahlReihen = 7
                Case 5, 6
                    int_RandAnzahlSpalten = 4
                    int_RandAnzahlReihen = 7
            End Select
            For l_spalte As Integer = 1 To md.AnzahlModuleWaagrecht
                ' Yellow holds only row 1, so this check only matters there. With 20 columns and
                ' yellow {1..6}, blue row 1 becomes {7..20}.
                Dim blnHinzufuegen As Boolean = True
'sicherstellen, dass keine Felder aus dem Eckbereich in den Randbereich kommen
                If p_MatrixGelberEckbereich.ContainsKey(l_zeile) AndAlso _
                    p_MatrixGelberEckbereich(l_zeile).Contains(l_spalte) Then
                    blnHinzufuegen = False
                End If
                If CBool(blnHinzufuegen) Then
                    If Not mtx_Randbereiche.ContainsKey(l_zeile) Then
                        Call mtx_Randbereiche.Add(l_zeile, New List(Of Integer))
                    End If
                    ' AndAlso binds tighter than OrElse. The row is therefore filled completely
                    ' when its width is −1, or when both sides are set and the row has at most
                    ' twice the side width. For example, rows 5 and 6 are filled completely with
                    ' both sides set and at most 8 columns.
                    If int_RandAnzahlSpalten = -1 OrElse p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= int_RandAnzahlSpalten * 2 Then
                        mtx_Randbereiche(l_zeile).Add(l_spalte)
                    Else
                        If p_linksHinzufuegen AndAlso l_spalte <= int_RandAnzahlSpalten AndAlso md.IndexSpalteModulfeld <= int_RandAnzahlReihen Then
                            mtx_Randbereiche(l_zeile).Add(l_spalte)
                        End If
                        ' The right block starts at column N − (width − 1). With 20 columns and
                        ' width 6 that is columns 15–20, added only when the current module's
                        ' column is at least N − (limit − 1), for example 20 − 11 = 9 in row 2.
                        If p_rechtsHinzufuegen AndAlso l_spalte >= md.AnzahlModuleWaagrecht - (int_RandAnzahlSpalten - 1) AndAlso md.IndexSpalteModulfeld >= md.AnzahlModuleWaagrecht - (int_RandAnzahlReihen - 1) Then
                            mtx_Randbereiche(l_zeile).Add(l_spalte)
                        End If
                    End If
                End If
            Next
        Next
        Return mtx_Randbereiche
    End Function

    ''' <summary>
    ''' Gibt eine Matrix mit roten Rändern bei gesetzten Modulen auf einem Gestell zurück.
    ''' </summary>
    ''' <param name="md">Modulfelddaten</param>
    ''' <returns>Matrix als Dictionary(Of Integer, List(Of Integer))</returns>
    Private Function getMatrixRoterRandbereich(ByVal md As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten, _
                                               ByVal p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer)), _
                                               ByVal p_MatrixBlauberEckbereich As Dictionary(Of Integer, List(Of Integer)), Optional p_linksHinzufuegen As Boolean = True, Optional p_rechtsHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
        ' Builds the red matrix from row 2 to the last row, leaving out yellow and blue cells.
        ' Unlike yellow and blue, its side tests do not depend on the current module's column.
        Dim mtx_Randbereiche As New Dictionary(Of Integer, List(Of Integer))
        For l_zeile As Integer = 2 To md.AnzahlModuleSenkrecht
            If l_zeile > md.AnzahlModuleSenkrecht Then
                Exit For
            End If
            Dim int_RandAnzahlSpalten As Integer = 0
            ' Select Case stops at the first match. The last row therefore takes every column (−1)
            ' only if it is row 9 or later. A last row between 2 and 8 keeps its fixed width. Rows
            ' 9 and beyond, other than the last, take 2 columns per side.
            Select Case l_zeile
                Case 2
                    int_RandAnzahlSpalten = 14
                Case 3
                    int_RandAnzahlSpalten = 12
                Case 4, 5
                    int_RandAnzahlSpalten = 8
                Case 6, 7
                    int_RandAnzahlSpalten = 6
                Case 8
                    int_RandAnzahlSpalten = 4
                Case md.AnzahlModuleSenkrecht
                    int_RandAnzahlSpalten = -1
                Case Else
                    int_RandAnzahlSpalten = 2
            End Select
            For l_spalte As Integer = 1 To md.AnzahlModuleWaagrecht
                Dim blnHinzufuegen As Boolean = True
                'sicherstellen, dass keine Felder aus dem Eckbereich in den Randbereich kommen
                If p_MatrixGelberEckbereich.ContainsKey(l_zeile) AndAlso _
                    p_MatrixGelberEckbereich(l_zeile).Contains(l_spalte) Then
                    blnHinzufuegen = False
                End If
                ' A cell that is already yellow or blue is never added here. The zone test in
                ' GesondertenBereichSetzen would have picked the earlier zone anyway.
                If p_MatrixBlauberEckbereich.ContainsKey(l_zeile) AndAlso
                    p_MatrixBlauberEckbereich(l_zeile).Contains(l_spalte) Then
                    blnHinzufuegen = False
                End If
                If CBool(blnHinzufuegen) Then
                    If Not mtx_Randbereiche.ContainsKey(l_zeile) Then
                        Call mtx_Randbereiche.Add(l_zeile, New List(Of Integer))
                    End If
                    If int_RandAnzahlSpalten = -1 OrElse p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= int_RandAnzahlSpalten * 2 Then
                        mtx_Randbereiche(l_zeile).Add(l_spalte)
                    Else
                        ' Example with 10 rows and 20 columns. Row 2 (width 14) adds columns 1–14
                        ' from the left and 7–20 from the right, so columns 7–14 appear twice,
                        ' which does not affect Contains. Row 9 adds 1, 2, 19 and 20. Row 10, as
                        ' the last row, adds every column that is not blue.
                        If p_linksHinzufuegen AndAlso l_spalte <= int_RandAnzahlSpalten Then
                            mtx_Randbereiche(l_zeile).Add(l_spalte)
                        End If
                        If p_rechtsHinzufuegen AndAlso l_spalte >= md.AnzahlModuleWaagrecht - (int_RandAnzahlSpalten - 1) Then
                            mtx_Randbereiche(l_zeile).Add(l_spalte)
                        End If
                    End If
                End If
            Next
        Next
        Return mtx_Randbereiche
    End Function

#End Region

#End Region

#End Region

End Class
End Namespace
