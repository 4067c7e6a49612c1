Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoSuedAufstaenderung
    Inherits StatischesModulfeld

#Region "Methoden"


    ''' <summary>
    ''' Builds the blue edge zone as a map from row (1-based, from the top) to the column numbers in
    ''' that row. Cells listed in the yellow corner matrix are always left out.
    ''' </summary>
    Private Function getMatrixBlauerRandbereichAlt(md As BasisGestellZenlalio.Modulfelddaten, p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer))) As Dictionary(Of Integer, List(Of Integer))
        Dim matrixBlauerRandbereich As New Dictionary(Of Integer, List(Of Integer))

        ' Only rows 1 to 11 are considered, and never more than the field has rows.
        For i As Integer = 1 To 11
            If (i > md.AnzahlModuleSenkrecht) Then
                Exit For
            End If

            '## 2. Bereich ##'
            'Bestimme die getraeumte Doppelreihe nach oben und unten'
            Dim Doppelreihe = 0
            ' Default-Wert'
            Select Case i
                Case 1
                    Doppelreihe = -1
                    ' Alle
                Case 2
                    Doppelreihe = 7
                Case 3
                    Doppelreihe = 4
                Case 4
                    Doppelreihe = 3
                Case 5 To 11
                    Doppelreihe = 2
            End Select

            '## 3. Bereich ##'
            'Bestimme die getraeumten Module nach rechts und nach links'
            For j As Integer = 1 To md.AnzahlModuleWaagrecht
                Dim einfuegen = True
                ' Wenn wir den gelben Bereich bearbeiten, ignoriere den Wert aus der Matrix'
                If (p_MatrixGelberEckbereich.ContainsKey(i) AndAlso p_MatrixGelberEckbereich(i).Contains(j)) Then
                    einfuegen = False
                End If
                If (einfuegen) Then
                    ' The row key is added as soon as one column is not yellow, even if no column
                    ' then falls inside the edge band. Rows can therefore map to an empty list.
                    If Not matrixBlauerRandbereich.ContainsKey(i) Then
                        matrixBlauerRandbereich.Add(i, New List(Of Integer))
                    End If
                    'Alle Module horizontal anzeigen, wenn die Doppelreihe entweder = -1 ist, 
                    '                                            oder wenn Doppreihe das doppelte oder mehr als die Gesamtzahl von Modulen in der horizontale Richtung sind.'
                    If Doppelreihe = -1 OrElse md.AnzahlModuleWaagrecht <= Doppelreihe * 2 Then
                        matrixBlauerRandbereich(i).Add(j)
                        'Ansonsten, zeige nur Module horizontal an, die im Doppelreihenbereich fallen.'
                        'getraeumte Doppelreihe nach links'
                    Else
                        If j <= Doppelreihe Then
                            matrixBlauerRandbereich(i).Add(j)
                        End If
                        'getraeumte Doppelreihe nach rechts'
                        If j >= md.AnzahlModuleWaagrecht - Doppelreihe + 1 Then
                            matrixBlauerRandbereich(i).Add(j)
                        End If
                    End If
                End If
            Next
        Next
        Return matrixBlauerRandbereich
    End Function

    ''' <summary>
    ''' Builds the red edge zone the same way as the blue one, but from row 2 to the last row. Cells
    ''' already in the yellow or blue matrices are excluded.
    ''' </summary>
    Private Function getMatrixRoterRandbereichAlt(md As BasisGestellZenlalio.Modulfelddaten, p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer)), p_MatrixBlauberEckbereich As Dictionary(Of Integer, List(Of Integer))) As Dictionary(Of Integer, List(Of Integer))
        Dim matrixRoterRandbereich As New Dictionary(Of Integer, List(Of Integer))

        ' An empty field or a single-row field gives an empty map here.
        For i As Integer = 2 To md.AnzahlModuleSenkrecht
            If (i > md.AnzahlModuleSenkrecht) Then
                Exit For
            End If
            '## 2. Bereich ##'
            'Bestimme die Doppelreihe nach oben und unten'
            Dim Doppelreihe = 0
            ' Default-Wert'
            Select Case i
                ' Select Case takes the first matching case. If the last row number also equals 3,
                ' 4 or any earlier value, only the first match applies.
                Case 2, md.AnzahlModuleSenkrecht
                    Doppelreihe = -1
                    ' Alle
                Case 3
                    Doppelreihe = 10
                Case 4
                    Doppelreihe = 7
                Case 5
                    Doppelreihe = 6
                Case 6 To 8
                    Doppelreihe = 5
                Case 9 To 11
                    Doppelreihe = 4
                Case 12
                    Doppelreihe = 3
                ' These two cases are only reached when the row number is not already caught by
                ' the fixed cases above. For example, with 10 rows, row 8 gets 5 from "6 To 8",
                ' not 3.
                Case md.AnzahlModuleSenkrecht - 2
                    Doppelreihe = 3
                Case md.AnzahlModuleSenkrecht - 1
                    Doppelreihe = 4
                Case Else
                    Doppelreihe = 2
            End Select

            '## 3. Bereich ##'
            'Bestimme die getraeumten Module nach rechts und nach links'
            For j As Integer = 1 To md.AnzahlModuleWaagrecht
                Dim einfuegen = True
                ' Wenn wir den gelben Bereich bearbeiten, ignoriere den Wert aus der Matrix'
                If (p_MatrixGelberEckbereich.ContainsKey(i) AndAlso p_MatrixGelberEckbereich(i).Contains(j)) Then
                    einfuegen = False
                End If
                ' Wenn wir den blauen Bereich bearbeiten, ignoriere den Wert aus der Matrix'
                If (p_MatrixBlauberEckbereich.ContainsKey(i) AndAlso p_MatrixBlauberEckbereich(i).Contains(j)) Then
                    einfuegen = False
                End If
                If (einfuegen) Then
                    If Not matrixRoterRandbereich.ContainsKey(i) Then
                        matrixRoterRandbereich.Add(i, New List(Of Integer))
                    End If
                    'Alle Module horizontal anzeigen, wenn die Doppelreihe entweder = -1 ist, 
                    '                                            oder wenn Doppreihe das doppelte oder mehr als die Gesamtzahl von Modulen in der horizontale Richtung sind.'
                    If Doppelreihe = -1 OrElse md.AnzahlModuleWaagrecht <= Doppelreihe * 2 Then
                        matrixRoterRandbereich(i).Add(j)
                        'Ansonsten, zeige nur Module horizontal an, die im Doppelreihenbereich fallen.'
                        'getraeumte Doppelreihe nach links'
                    Else
                        If j <= Doppelreihe Then
                            matrixRoterRandbereich(i).Add(j)
                        End If
                        'getraeumte Doppelreihe nach rechts'
                        If j >= md.AnzahlModuleWaagrecht - Doppelreihe + 1 Then
                            matrixRoterRandbereich(i).Add(j)
                        End If
                    End If
                End If
            Next
        Next
        Return matrixRoterRandbereich
    End Function

    ''' <summary>
    ''' A point already present is overwritten, so the last zone assigned to a coordinate wins.
    ''' </summary>
    Private Sub setzeDatenInUebersichtBereiche(p_Koordinate As Point, p_Bereich As BasisGestellZenlalio.Bereich, p_ModulID As Integer)
        If UebersichtBereiche Is Nothing Then
            UebersichtBereiche = New Dictionary(Of Point, Tuple(Of BasisGestellZenlalio.Bereich, Integer))
        End If

        If Not UebersichtBereiche.ContainsKey(p_Koordinate) Then
            UebersichtBereiche.Add(p_Koordinate, New Tuple(Of BasisGestellZenlalio.Bereich, Integer)(p_Bereich, p_ModulID))
        Else
            UebersichtBereiche(p_Koordinate) = New Tuple(Of BasisGestellZenlalio.Bereich, Integer)(p_Bereich, p_ModulID)
        End If
    End Sub

    ''' <summary>
    ''' Links each module to its neighbours, groups connected modules into fields, and then trims
    ''' each neighbour list to the nearest module per side. Every module in the input ends up in
    ''' exactly one field.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete, p_ToleranzDehnfugeHorizontal_mm As Double, p_ToleranzDehnfugeVertikal_mm As Double) As ICollection(Of IModulFeld)
        ' Schätze die Abweichungen bei Module-Positionierung in p_ListeModule
        Dim ModulAbweichungProzent = 0.01
        ' Example: a gap of 20 mm plus the 5000 mm tolerance gives 5020 mm, and the 1 % margin
        ' makes 5070.2 mm. These widened values only affect the local copies, not the caller's
        ' arguments.
        p_AbstandHorizontal_mm = (p_AbstandHorizontal_mm + p_ToleranzDehnfugeHorizontal_mm) * (1.0 + ModulAbweichungProzent)
        p_AbstandVertikal_mm = (p_AbstandVertikal_mm + p_ToleranzDehnfugeVertikal_mm) * (1.0 + ModulAbweichungProzent)

        ' Resette vorherige Nachbarschaften des enthaltenen Moduls'
        ' und versichere dass wir definitiv eine neue Liste erstellen'
        For Each Modul In p_ListeModule
            ' The lists fill up across pairs in the loop below, so they must start empty. Old
            ' neighbour links from a previous call would otherwise merge fields.
            Modul.LinkeNachbarn = New List(Of PVModul)()
            Modul.RechteNachbarn = New List(Of PVModul)()
            Modul.ObereNachbarn = New List(Of PVModul)()
            Modul.UntereNachbarn = New List(Of PVModul)()
        Next

        ''' #### Pass 1 #### '''
        ' Erstelle eine Nachbar-Liste für jedes eingegebene Module, das nahe genug ist um einen Nachbarn zu haben.

        ' Durchschreite p_ListeModule und überprüfe deren Eigenschaften.'
        For Each Modul In p_ListeModule
            ' Enthält Rechteck für das zu untersuchende Modul'
            Dim modulLinks As Double = Modul.PositionInMM.X
            Dim modulRechts As Double = Modul.PositionInMM.X + Modul.sizeInMM.Width
            Dim modulOben As Double = Modul.PositionInMM.Y
            Dim modulDown As Double = Modul.PositionInMM.Y + Modul.sizeInMM.Height

            '   Durchschreite p_ListeModule um das akltuelle Modul(=Modul) mit jedem weiteren Modul (=anderesModul) zu vergleichen'
            For Each anderesModul In p_ListeModule
                ' Überspringe die Überprüfung wenn wir uns direkt das aktuelle Module ansehen'
                If Modul Is anderesModul Then
                    Continue For
                End If

                ' Enthält Rechteck für die anderenModule'
                Dim andereLinks As Double = anderesModul.PositionInMM.X
                Dim andereRechts As Double = anderesModul.PositionInMM.X + anderesModul.sizeInMM.Width
                Dim andereOben As Double = anderesModul.PositionInMM.Y
                Dim andereUnten As Double = anderesModul.PositionInMM.Y + anderesModul.sizeInMM.Height

                ' Überprüfe, ob das andere Module direkt links von unserem Module liegt'
                If (andereRechts + p_AbstandHorizontal_mm >= modulLinks AndAlso andereRechts < modulLinks) Then
                    ' Prüfe, ob die oberen oder unteren Punkte von anderesModul  sich mit denen von Modul überlappen'
                    If (((andereOben >= modulOben) AndAlso (andereOben <= modulDown)) OrElse ((andereUnten >= modulOben) AndAlso (andereUnten <= modulDown))) Then
                        ' Each pair is visited twice, once from each side, so both lists are
                        ' guarded with Contains to avoid duplicate entries.
                        If Not Modul.LinkeNachbarn.Contains(anderesModul) Then
                            Modul.LinkeNachbarn.Add(anderesModul)
                        End If
                        If Not anderesModul.RechteNachbarn.Contains(Modul) Then
                            anderesModul.RechteNachbarn.Add(Modul)
                        End If
                    End If
                End If
                ' Überprüfe, ob das andereModule direkt rechts von unserem Module liegt'
                If (andereLinks - p_AbstandHorizontal_mm <= modulRechts AndAlso andereLinks > modulRechts) Then
                    ' Prüfe, ob die oberen oder unteren Punkte von anderesModul  sich mit denen von Modul überlappen'
                    If (((andereOben >= modulOben) AndAlso (andereOben <= modulDown)) OrElse ((andereUnten >= modulOben) AndAlso (andereUnten <= modulDown))) Then
                        If Not Modul.RechteNachbarn.Contains(anderesModul) Then
                            Modul.RechteNachbarn.Add(anderesModul)
                        End If
                        If Not anderesModul.LinkeNachbarn.Contains(Modul) Then
                            anderesModul.LinkeNachbarn.Add(Modul)
                        End If
                    End If
                End If

                ' Check if andereModule directly above from ourModule, and within the AbstandVertikal distance'
                If (andereUnten + p_AbstandVertikal_mm >= modulOben AndAlso andereUnten < modulOben) Then
                    ' Prüfe, ob die linken oder rechten Punkte von anderesModule  sich mit denen von Modul überlappen'
                    If (((andereLinks >= modulLinks) AndAlso (andereLinks <= modulRechts)) OrElse ((andereRechts >= modulLinks) AndAlso (andereRechts <= modulRechts))) Then
                        If Not Modul.ObereNachbarn.Contains(anderesModul) Then
                            Modul.ObereNachbarn.Add(anderesModul)
                        End If
                        If Not anderesModul.UntereNachbarn.Contains(Modul) Then
                            anderesModul.UntereNachbarn.Add(Modul)
                        End If
                    End If
                End If
                ' Check if andereModule directly below unserem Module, and within the AbstandVertikal distance'
                If (andereOben - p_AbstandVertikal_mm <= modulDown AndAlso andereOben >= modulDown) Then
                    ' Prüfe, ob die linken oder rechten Punkte von anderesModule  sich mit denen von Modul überlappen'
                    If (((andereLinks >= modulLinks) AndAlso (andereLinks <= modulRechts)) OrElse ((andereRechts >= modulLinks) AndAlso (andereRechts <= modulRechts))) Then
                        If Not Modul.UntereNachbarn.Contains(anderesModul) Then
                            Modul.UntereNachbarn.Add(anderesModul)
                        End If
                        If Not anderesModul.ObereNachbarn.Contains(Modul) Then
                            anderesModul.ObereNachbarn.Add(Modul)
                        End If
                    End If
                End If
            Next anderesModul
        Next Modul

        ''' #### Pass 2 ####
        ' Bestimme, welche Module zusammen ein Feld bilden und erstelle Modulfelder'
        Dim listeModuleResidual = New List(Of PVModul)()
        listeModuleResidual.AddRange(p_ListeModule)
        ' This stays Nothing for an empty input, so the caller must check for Nothing rather than
        ' for an empty collection.
        Dim listeModulFelder As List(Of IModulFeld) = Nothing
        Dim ModuleImFeld As List(Of PVModul)
        Dim modulfeld As IModulFeld
        ' The loop only ends if each pass removes at least one module from the residual list.
        While (listeModuleResidual.Count > 0)
            ModuleImFeld = New List(Of PVModul)()
            ' Each new field starts from the first module still unassigned.
            ModuleImFeld = StatischesModulfeld.erzeugeZusammenhaengendesFeld(listeModuleResidual(0), ModuleImFeld)

            ' Initialisiere, falls noch nicht passiert'
            If listeModulFelder Is Nothing Then
                listeModulFelder = New List(Of IModulFeld)()
            End If
            ' Orientation , Abstand Horizontal, und Vertikal sollte die gleiche sein für alle Module hier
            modulfeld = New TRICFduoSuedAufstaenderung(ModuleImFeld, r_dach.RoofElemente1, r_dach.DatenZeichnung)
            listeModulFelder.Add(modulfeld)

            ' Entferne die zusammengehörenden Module aus den Rechenergebnissen'
            For Each Modul In ModuleImFeld
                listeModuleResidual.Remove(Modul)
            Next
        End While

        'Cleanup, entferne alle Nachbarn außer die nähesten'
        For Each Modul As PVModul In p_ListeModule

            If (Modul.hatLinkenNachbar) Then

                ' Take(1) runs before grouping, so at most one left neighbour survives: the one
                ' with the largest X. For equal X, the first in list order is kept.
                Dim mitnachbarn = (From item As PVModul In Modul.LinkeNachbarn.OrderByDescending(Function(it As PVModul) CSng(it.PositionInMM.X)).Take(1) Group By PositionY = CSng(item.PositionInMM.Y) Into Group Order By PositionY).ToDictionary(Function(it) it.PositionY, Function(it) it.Group.ToList())
                Dim neueNachbarn = New List(Of PVModul)()

                For Each nachbar As KeyValuePair(Of Single, List(Of PVModul)) In mitnachbarn
                    neueNachbarn.AddRange(nachbar.Value)
                Next

                Modul.LinkeNachbarn = neueNachbarn

            End If

            If (Modul.hatRechtenNachbar) Then

                ' At most one right neighbour survives here: the one with the smallest X.
                Dim mitnachbarn = (From item As PVModul In Modul.RechteNachbarn.OrderBy(Function(it As PVModul) CSng(it.PositionInMM.X)).Take(1) Group By PositionY = CSng(item.PositionInMM.Y) Into Group Order By PositionY).ToDictionary(Function(it) it.PositionY, Function(it) it.Group.ToList())
                Dim neueNachbarn = New List(Of PVModul)()

                For Each nachbar As KeyValuePair(Of Single, List(Of PVModul)) In mitnachbarn
                    neueNachbarn.AddRange((From n As PVModul In nachbar.Value Order By CSng(n.PositionInMM.X) Take 1 Select n).ToList())
                Next

                Modul.RechteNachbarn = neueNachbarn

            End If

            If (Modul.hatOberenNachbar) Then

                Dim mitnachbarn = (From item As PVModul In Modul.ObereNachbarn.OrderByDescending(Function(it As PVModul) CSng(it.PositionInMM.Y)).Take(1) Group By PositionX = CSng(item.PositionInMM.X) Into Group Order By PositionX).ToDictionary(Function(it) it.PositionX, Function(it) it.Group.ToList())
                Dim neueNachbarn = New List(Of PVModul)()

                For Each nachbar As KeyValuePair(Of Single, List(Of PVModul)) In mitnachbarn
                    neueNachbarn.AddRange(nachbar.Value)
                Next

                Modul.ObereNachbarn = neueNachbarn

            End If

            If (Modul.hatUnterenNachbar) Then

                Dim mitnachbarn = (From item As PVModul In Modul.UntereNachbarn.OrderBy(Function(it As PVModul) CSng(it.PositionInMM.Y)).Take(1) Group By PositionX = CSng(item.PositionInMM.X) Into Group Order By PositionX).ToDictionary(Function(it) it.PositionX, Function(it) it.Group.ToList())
                Dim neueNachbarn = New List(Of PVModul)()

                For Each nachbar As KeyValuePair(Of Single, List(Of PVModul)) In mitnachbarn
                    neueNachbarn.AddRange(nachbar.Value)
                Next

                Modul.UntereNachbarn = neueNachbarn

            End If

        Next Modul

        Return listeModulFelder
    End Function

    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim ListeVerarbeitungQuer = New List(Of PVModul)()
        Dim ListeVerarbeitungHochkant = New List(Of PVModul)()

        ' Modules are split by orientation so that portrait and landscape modules are never joined
        ' into the same field.
        For Each Modul As PVModul In PVscout.Gestellsystem.Zenlalio.Helper.erzeugePVModulTRICFSued(p_ListeModule)
            If Modul.Hochkant Then
                ListeVerarbeitungHochkant.Add(Modul)
            Else
                ListeVerarbeitungQuer.Add(Modul)
            End If
        Next Modul

        Dim ergebnis = New List(Of IModulFeld)()

        'Bestimme erst die hochkant Felder'
        'NOTE: with a conscious decision, Zenlalio has a hochkant and quer tolerance slot orientation, not in the X,Y direction'
        Dim toleranzDehnfugeHorizontalHochkant_mm As Double = 5000
        Dim toleranzDehnfugeVertikalHochkant_mm As Double = 5000
        Dim ergebnisHochkant = erzeugeZusammenGefassteModulFelder(CType(ListeVerarbeitungHochkant, ICollection(Of PVModul)), p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach, toleranzDehnfugeHorizontalHochkant_mm, toleranzDehnfugeVertikalHochkant_mm)
        If ergebnisHochkant IsNot Nothing Then
            ergebnis.AddRange(ergebnisHochkant)
        End If

        'dann die Querfelder'
        Dim toleranzDehnfugeHorizontalQuer_mm As Double = 5000
        Dim toleranzDehnfugeVertikalQuer_mm As Double = 5000
        Dim ergebnisQuer = erzeugeZusammenGefassteModulFelder(CType(ListeVerarbeitungQuer, ICollection(Of PVModul)), p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach, toleranzDehnfugeHorizontalHochkant_mm, toleranzDehnfugeVertikalHochkant_mm)

        If ergebnisQuer IsNot Nothing Then
            ergebnis.AddRange(ergebnisQuer)
        End If

        ' Portrait fields come first in the result, then landscape fields.
        Return CType(ergebnis, ICollection(Of IModulFeld))
    End Function

#End Region


End Class
End Namespace
