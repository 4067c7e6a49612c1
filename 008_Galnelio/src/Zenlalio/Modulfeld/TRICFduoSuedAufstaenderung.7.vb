' Sorts the TRICF modules of a mounting field into corner, edge or disturbance zones (Bereich). A
' module's zone depends on its 1-based row and column within rows formed by equal midpoint Y.
' setzeBereicheDerModuleAlt builds these rows and fills a Modulfelddaten for each module. It then
' asks the yellow, blue and red matrix builders which zone holds that position, with corner taking
' precedence over edge and edge over red, and reports each position through
' setzeDatenInUebersichtBereiche. Afterwards it turns modules still Normal, and their side
' neighbours, into Stoer. istPvmInRoterRandbereich answers the red question for one module by a
' per-row rule instead of a matrix, using istZwischen for its inclusive column tests.
Option Explicit On
Option Strict On

Imports Galnelio.Typ.Zenlalio.TRICF
Imports PVscout.Gestellsystem.Zenlalio
Imports PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung
Imports Auflast = Galnelio.Statik.Zenlalio.Auflast

Imports System.Linq

Imports Galnelio.Typ.Zenlalio.TRICF.Aufstaenderung
Imports Galnelio.Interface
Imports Galnelio.Serialisation
Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio

Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFduoSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' CHANGEHISTORY
        ''' </summary>
        ''' <history>
        ''' 170714 Kommentararbeiten
        ''' </history> 
        <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
        Private Function istPvmInRoterRandbereich(ByVal md As Modulfelddaten, ByVal pvmTF As PVModulTRICF, Optional ByVal p_linksHinzufuegen As Boolean = True, Optional ByVal p_rechtsHinzufuegen As Boolean = True) As Boolean
            ' Red is what remains after the corner and edge zones, so a module in either of them
            ' is never reported red here.
            If istPvmInGelberEckbereich(md, pvmTF, p_linksHinzufuegen, p_rechtsHinzufuegen) Then Return False

            'blauen Bereich checken
            If istPvmInBlauerRandbereich(md, pvmTF, p_linksHinzufuegen, p_rechtsHinzufuegen) Then Return False

            ' spalte holds how many columns from each side count as red in this row; 0 means no
            ' red column and -1 means the whole row is red.
            Dim spalte As Integer = 0
            Dim reihe As Integer = md.IndexReihe

            ' Cases are tested in order, so the fixed row numbers 1 to 9 win over the last-row
            ' case, and Case md.AnzahlModuleSenkrecht only catches a last row numbered 10 or
            ' higher. With 6 rows, for example, row 6 takes Case 6 and gets 5 columns, not -1.
            Select Case reihe
                Case 1
                    spalte = 0
                Case 2
                    spalte = -1
                Case 3
                    spalte = 9
                Case 4
                    spalte = 7
                Case 5
                    spalte = 6
                Case 6
                    spalte = 5
                Case 7
                    spalte = 4
                Case 8
                    spalte = 4
                Case 9
                    spalte = 3
                Case md.AnzahlModuleSenkrecht
                    spalte = -1
                ' Rows from 10 up to the second last use two columns on each side.
                Case Else
                    spalte = 2
            End Select

            ' A zero row has no red module and a -1 row is red throughout, before any column test.
            ' Otherwise, with both sides enabled, a row no wider than twice spalte is fully red;
            ' else the left band is columns 1 to spalte and the right band is the last spalte
            ' columns. For example, row 3 (spalte 9) in a 20-wide row gives columns 1–9 and 12–20,
            ' while an 18-wide row is red throughout.
            If spalte = 0 Then Return False
            If spalte = -1 Then Return True

            'Pvmodule von links bis rechts aufnehmen
            If p_linksHinzufuegen AndAlso p_rechtsHinzufuegen AndAlso md.AnzahlModuleWaagrecht <= (spalte * 2) Then Return True

            'links
            If istZwischen(1, spalte, md.IndexSpalte) AndAlso p_linksHinzufuegen Then Return True

            'rechts
            If istZwischen(md.AnzahlModuleWaagrecht - (spalte - 1), md.AnzahlModuleWaagrecht, md.IndexSpalte) AndAlso p_rechtsHinzufuegen Then Return True

            ' Reached when the column lies between the two bands, or its band was switched off
            ' through p_linksHinzufuegen or p_rechtsHinzufuegen.
            Return False

        End Function

        ''' <summary>
        ''' setzt die Bereiche der Module im Modulfeld
        ''' </summary>
        ''' <history>
        ''' 09.07.2012 Inbetriebnahme
        ''' </history>
        Private Sub setzeBereicheDerModuleAlt()
            'reihe . spalte . verschachtelte liste aller module der reihe und spalte
            Dim reihenliste = PvModule.
                                OrderBy(Function(m_) m_.Mittelpunkt.Y).
                                GroupBy(Function(m_) m_.Mittelpunkt.Y).
                                OrderBy(Function(gq_) gq_.Key).ToDictionary(Function(gq_) gq_.Key, Function(gq_) gq_.ToList())

            ' reihenliste keys are the distinct midpoint Y values in ascending order, each holding
            ' its modules in PvModule order. A column index is therefore the position within that
            ' list, not a position sorted by X.
            Dim spaltenliste As List(Of PVModul)
            Dim pvm As PVModul
            Dim pvmTF As PVModulTRICF

            'reihe . Spalte . pvm
            Dim mindex As Modulfelddaten
            Dim position As System.Drawing.Point
            ' Rebuilt for every module because AnzahlModuleWaagrecht is the count of the current
            ' row, which can differ between rows.
            Dim matrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer))
            Dim matrixBlauerRandbereich As Dictionary(Of Integer, List(Of Integer))
            Dim matrixRoterRandbereich As Dictionary(Of Integer, List(Of Integer))

            ' Rows are numbered from the lowest Y value as IndexReihe 1.
            For reihencount As Integer = 0 To reihenliste.Count - 1
                spaltenliste = reihenliste.Values.ElementAtOrDefault(reihencount)

                'reihenweise checken
                For spaltencount As Integer = 0 To spaltenliste.Count - 1

                    ' Only TRICF modules get a zone, but other module types in the row still take
                    ' up a column index.
                    If TypeOf spaltenliste(spaltencount) Is PVModulTRICF Then
                        pvmTF = CType(spaltenliste(spaltencount), PVModulTRICF)

                        mindex = New Modulfelddaten
                        With mindex
                            .AnzahlModuleSenkrecht = reihenliste.Count
                            .AnzahlModuleWaagrecht = spaltenliste.Count
                            .IndexReihe = reihencount + 1
                            .IndexSpalte = spaltencount + 1
                        End With

                        ' Each builder receives the matrices built before it.
                        matrixGelberEckbereich = getMatrixGelberEckbereichAlt(mindex)
                        matrixBlauerRandbereich = getMatrixBlauerRandbereichAlt(mindex, matrixGelberEckbereich)
                        matrixRoterRandbereich = getMatrixRoterRandbereichAlt(mindex, matrixGelberEckbereich, matrixBlauerRandbereich)

                        ' A position found in none of the three matrices keeps whatever Bereich it
                        ' already had.
                        If matrixGelberEckbereich.ContainsKey(mindex.IndexReihe) AndAlso matrixGelberEckbereich(mindex.IndexReihe).Contains(mindex.IndexSpalte) Then
                            pvmTF.Bereich = BasisGestellZenlalio.Bereich.Eck
                        ElseIf matrixBlauerRandbereich.ContainsKey(mindex.IndexReihe) AndAlso matrixBlauerRandbereich(mindex.IndexReihe).Contains(mindex.IndexSpalte) Then
                            pvmTF.Bereich = BasisGestellZenlalio.Bereich.Rand
                        ElseIf matrixRoterRandbereich.ContainsKey(mindex.IndexReihe) AndAlso matrixRoterRandbereich(mindex.IndexReihe).Contains(mindex.IndexSpalte) Then
                            pvmTF.Bereich = BasisGestellZenlalio.Bereich.Stoer
                        End If

                        ' The Point stores the column as X and the row as Y.
                        position = New System.Drawing.Point(mindex.IndexSpalte, mindex.IndexReihe)
                        setzeDatenInUebersichtBereiche(position, pvmTF.Bereich, pvmTF.MittelpunktX)
                    End If

                Next

            Next

            ' Second pass: the Where(True) filter keeps every module, and any TRICF module still
            ' Normal after the matrix pass becomes Stoer.
            reihenliste = PvModule.
                                Where(Function(m) True).
                                OrderBy(Function(m_) m_.Mittelpunkt.Y).
                                GroupBy(Function(m_) m_.Mittelpunkt.Y).
                                OrderBy(Function(gq_) gq_.Key).ToDictionary(Function(gq_) gq_.Key, Function(gq_) gq_.ToList())

            For Each spaltenliste In reihenliste.Values
                For Each pvm In spaltenliste
                    If TypeOf pvm Is PVModulTRICF Then
                        pvmTF = CType(pvm, PVModulTRICF)
                        If pvmTF.Bereich = BasisGestellZenlalio.Bereich.Normal Then
                            pvmTF.Bereich = BasisGestellZenlalio.Bereich.Stoer
                        End If
                    End If
                Next
            Next

            reihenliste = PvModule.
                                Where(Function(m) True).
                                OrderBy(Function(m_) m_.Mittelpunkt.Y).
                                GroupBy(Function(m_) m_.Mittelpunkt.Y).
                                OrderBy(Function(gq_) gq_.Key).ToDictionary(Function(gq_) gq_.Key, Function(gq_) gq_.ToList())

            ' Third pass: collects each row's modules plus their left and right neighbours, keyed
            ' by MittelpunktX. A module whose X is already present is skipped, so among modules
            ' sharing one X only the first one reached is checked.
            Dim moduleImRoterBereich As New SortedList(Of Integer, PVModul)

            For Each spaltenliste In reihenliste.Values

                Dim kopie As New List(Of PVModul)
                kopie.AddRange(spaltenliste)

                For Each pvm In spaltenliste
                    kopie.AddRange(pvm.LinkeNachbarn)
                    kopie.AddRange(pvm.RechteNachbarn)
                Next

                For Each pvm In kopie
                    If Not moduleImRoterBereich.ContainsKey(pvm.MittelpunktX) Then
                        moduleImRoterBereich.Add(pvm.MittelpunktX, pvm)
                    End If
                Next
            Next

            ' TRICF members of PvModule are no longer Normal after the second pass, so this step
            ' only changes reached neighbours that are still Normal.
            For Each pvm In moduleImRoterBereich.Values
                If TypeOf pvm Is PVModulTRICF Then
                    pvmTF = CType(pvm, PVModulTRICF)
                    If pvmTF.Bereich = BasisGestellZenlalio.Bereich.Normal Then
                        pvmTF.Bereich = BasisGestellZenlalio.Bereich.Stoer
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Builds the corner zone as a map from row number to a list of 1-based columns, for rows 1
        ''' to 4 only (fewer if the field has fewer rows). Rows 1 to 4 take 5, 3, 2 and 1 columns
        ''' from each side. In a 12-wide row 1 this gives columns 1–5 and 8–12, while a 10-wide row
        ''' 1 is no wider than 2×5 and takes all its columns. A field with no rows yields an empty
        ''' dictionary, and a row key is only added when the row has at least one column.
        ''' </summary>
        <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
        Private Function getMatrixGelberEckbereichAlt(ByVal md As Modulfelddaten) As Dictionary(Of Integer, List(Of Integer))
            'reihe => spalten (1,2,3,4)

            Dim rueckgabe As New Dictionary(Of Integer, List(Of Integer))
            Dim reihencount = 1

            Do
                ' This exit stops a field with fewer than four rows from getting keys past its
                ' last row.
                If reihencount > md.AnzahlModuleSenkrecht Then Exit Do

                Dim abstand As Integer = 0
                Select Case reihencount
                    Case 1
                        abstand = 5
                    Case 2
                        abstand = 3
                    Case 3
                        abstand = 2
                    Case 4
                        abstand = 1
                End Select

                For spaltencount = 1 To md.AnzahlModuleWaagrecht

                    If Not rueckgabe.ContainsKey(reihencount) Then
                        rueckgabe.Add(reihencount, New List(Of Integer))
                    End If

                    If md.AnzahlModuleWaagrecht <= abstand * 2 Then 'Pvmodule von links bis rechts in eckmatrix aufnehmen
                        rueckgabe(reihencount).Add(spaltencount)
                    Else
                        If spaltencount <= abstand Then
                            rueckgabe(reihencount).Add(spaltencount)
                        End If
                        If spaltencount >= md.AnzahlModuleWaagrecht - (abstand - 1) Then 'rechten Bereich
                            rueckgabe(reihencount).Add(spaltencount)
                        End If
                    End If
                Next

                reihencount += 1
            Loop While reihencount <= 4

            Return rueckgabe

        End Function

        ''' <summary>
        ''' True, wenn p_Wert zwischen p_Von und p_Bis liegt (beide Grenzen eingeschlossen), z.B. die
        ''' Spalten 1 bis spalte von links.
        ''' </summary>
        Private Shared Function istZwischen(ByVal p_Von As Integer, ByVal p_Bis As Integer, ByVal p_Wert As Integer) As Boolean
            ' If p_Von is greater than p_Bis the range is empty and the result is False.
            Return p_Wert >= p_Von AndAlso p_Wert <= p_Bis
        End Function

    End Class

End Namespace
