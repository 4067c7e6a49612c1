' Sorts the TRICF modules of a field into corner, edge, disturbed or normal zones, then raises the
' zone of modules that lie in their generator units or in neighbouring units. Modules are grouped
' into columns by their Left position. A module's column index and its position within the column
' feed the corner, blue and red matrix builders, and the first matrix that matches sets the
' module's Bereich, which is also written into the zone overview. The modules of each TRICF
' module's generator unit, and of its lower, right, upper and left neighbour units, are then
' collected keyed by Top. Each collected module is raised one step: Normal to Stoer, Stoer to
' Rand.
#Region "Imports"

Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Zenlalio
Imports Zenlalio.Dachzeichnung.Controls

#End Region ' Imports

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoOstWestAufstaenderung
    Inherits StatischesModulfeld


#Region "Methods"

    ''' <summary>
    ''' The three stages must run in this order: matrix zoning, collection of generator-unit
    ''' modules, then raising. The raising step reads the Bereich values that the zoning step wrote.
    ''' </summary>
    Private Sub setzeBereicheDerModuleAlt()
        Dim vertikalModuleGruppiertNachSpaltenAbstaenden As Dictionary(Of Single, List(Of PVModul))
        Dim generatorEinheitenModule As SortedDictionary(Of Integer, PVModul)
        Dim pvModulliste As List(Of PVModul)
        Dim pointModulgrenze As Point
        Dim blauerRandbereich, roterRandbereich, gelberEckbereich As Dictionary(Of Integer, List(Of Integer))
        Dim BasisInfoFuerBereichsloopSpeichern As BasisGestellZenlalio.Modulfelddaten
        Dim pvModul As PVModulTRICF

        'gehe vertikale Module nach X durch und erstelle Dict
        vertikalModuleGruppiertNachSpaltenAbstaenden = PvModule.
            OrderBy(Function(modul) CSng(modul.Left)).
            GroupBy(Function(modul) CSng(modul.Left), Function(abstand, gruppe) New With {.Abstand = abstand, .Gruppe = gruppe}).
            OrderBy(Function(spalte) spalte.Abstand).
            ToDictionary(Function(spalte) spalte.Abstand, Function(spalte) spalte.Gruppe.ToList())

        ' Columns come from grouping every PvModule, TRICF or not, by Left as Single. OrderBy is
        ' stable and GroupBy keeps source order, so modules within a column stay in PvModule order
        ' and are not sorted by Top. The column for zaehlerX is taken by position from Values,
        ' which were inserted in ascending Left.
        For zaehlerX As Integer = 0 To vertikalModuleGruppiertNachSpaltenAbstaenden.Count - 1
            pvModulliste = vertikalModuleGruppiertNachSpaltenAbstaenden.Values.ElementAtOrDefault(zaehlerX)
            ' zaehlerY counts every module in the column, so a non-TRICF module still uses up an
            ' index and the TRICF modules after it get a higher IndexSpalte.
            For zaehlerY As Integer = 0 To pvModulliste.Count - 1
                If TypeOf pvModulliste(zaehlerY) Is PVModulTRICF Then
                    pvModul = CType(pvModulliste(zaehlerY), PVModulTRICF)
                    ' Example: modules at Left 0, 0 and 50 make two columns. The two at Left 0 get
                    ' IndexReihe 1, IndexSpalte 1 and 2, and AnzahlModuleWaagrecht 2. The one at
                    ' Left 50 gets IndexReihe 2, IndexSpalte 1 and AnzahlModuleWaagrecht 1. All
                    ' three get AnzahlModuleSenkrecht 2.
                    BasisInfoFuerBereichsloopSpeichern = New BasisGestellZenlalio.Modulfelddaten()
                    BasisInfoFuerBereichsloopSpeichern.AnzahlModuleSenkrecht = vertikalModuleGruppiertNachSpaltenAbstaenden.Count
                    BasisInfoFuerBereichsloopSpeichern.AnzahlModuleWaagrecht = pvModulliste.Count
                    BasisInfoFuerBereichsloopSpeichern.IndexReihe = zaehlerX + 1
                    BasisInfoFuerBereichsloopSpeichern.IndexSpalte = zaehlerY + 1

                    ' Each matrix maps an IndexReihe to the IndexSpalte values inside that zone.
                    ' The matrices are rebuilt for every module from its own counts, and the blue
                    ' and red builders take the earlier matrices as input, so this call order
                    ' matters.
                    gelberEckbereich = getMatrixGelberEckbereichAlt(BasisInfoFuerBereichsloopSpeichern)
                    blauerRandbereich = getMatrixBlauerRandbereichAlt(BasisInfoFuerBereichsloopSpeichern, gelberEckbereich)
                    roterRandbereich = getMatrixRoterRandbereichAlt(BasisInfoFuerBereichsloopSpeichern, gelberEckbereich, blauerRandbereich)

                    ' Checked in the order corner, edge, disturbed, so the first match wins. A
                    ' module in none of the three keeps its current Bereich.
                    If gelberEckbereich.ContainsKey(BasisInfoFuerBereichsloopSpeichern.IndexReihe) AndAlso gelberEckbereich(BasisInfoFuerBereichsloopSpeichern.IndexReihe).Contains(BasisInfoFuerBereichsloopSpeichern.IndexSpalte) Then
                        pvModul.Bereich = BasisGestellZenlalio.Bereich.Eck
                    ElseIf blauerRandbereich.ContainsKey(BasisInfoFuerBereichsloopSpeichern.IndexReihe) AndAlso blauerRandbereich(BasisInfoFuerBereichsloopSpeichern.IndexReihe).Contains(BasisInfoFuerBereichsloopSpeichern.IndexSpalte) Then
                        pvModul.Bereich = BasisGestellZenlalio.Bereich.Rand
                    ElseIf roterRandbereich.ContainsKey(BasisInfoFuerBereichsloopSpeichern.IndexReihe) AndAlso roterRandbereich(BasisInfoFuerBereichsloopSpeichern.IndexReihe).Contains(BasisInfoFuerBereichsloopSpeichern.IndexSpalte) Then
                        pvModul.Bereich = BasisGestellZenlalio.Bereich.Stoer
                    End If

                    ' The overview point uses IndexSpalte as X and IndexReihe as Y. It records the
                    ' Bereich decided above, which may be one the module already had before this
                    ' method ran.
                    pointModulgrenze = New Point(BasisInfoFuerBereichsloopSpeichern.IndexSpalte, BasisInfoFuerBereichsloopSpeichern.IndexReihe)
                    setzeDatenInUebersichtBereiche(pointModulgrenze, pvModul.Bereich, pvModul.Top)
                End If
            Next
        Next

        ' Keyed by Top, so the first module seen for a given Top value is the one kept, and the
        ' values come out in ascending Top order. Modules in other columns with the same Top are
        ' not added.
        generatorEinheitenModule = New SortedDictionary(Of Integer, PVModul)

        ' Regrouped with TRICF modules only. Zoning does not change Left, so these columns match
        ' the first pass, without the other module types.
        vertikalModuleGruppiertNachSpaltenAbstaenden = PvModule.
            Where(Function(modul) TypeOf modul Is PVModulTRICF).
            OrderBy(Function(modul) CSng(modul.Left)).
            GroupBy(Function(modul) CSng(modul.Left), Function(abstand, gruppe) New With {.Abstand = abstand, .Gruppe = gruppe}).
            OrderBy(Function(spalte) spalte.Abstand).
            ToDictionary(Function(spalte) spalte.Abstand, Function(spalte) spalte.Gruppe.ToList())

        For Each pvModulListeSpalte In vertikalModuleGruppiertNachSpaltenAbstaenden.Values
            For Each pvModulSpalte In pvModulListeSpalte
                ' Each TRICF module's GeneratorEinheit must be a set GeneratorEinheitControl;
                ' CType throws on any other type.
                Dim generatorEinheitControl As GeneratorEinheitControl = CType(pvModulSpalte.GeneratorEinheit, GeneratorEinheitControl)
                ' Adds every module of the module's own generator unit, including modules that sit
                ' in other columns.
                For Each pvModulEinheit In generatorEinheitControl.PV_Module
                    If Not generatorEinheitenModule.ContainsKey(pvModulEinheit.Top) Then
                        generatorEinheitenModule.Add(pvModulEinheit.Top, pvModulEinheit)
                    End If
                Next
            Next
        Next

        ' Second collection pass: for each column, take its own units plus their lower and right
        ' neighbours, then the upper neighbours of those.
        vertikalModuleGruppiertNachSpaltenAbstaenden = PvModule.
            Where(Function(modul) TypeOf modul Is PVModulTRICF).
            OrderBy(Function(modul) CSng(modul.Left)).
            GroupBy(Function(modul) CSng(modul.Left), Function(abstand, gruppe) New With {.Abstand = abstand, .Gruppe = gruppe}).
            OrderBy(Function(spalte) spalte.Abstand).
            ToDictionary(Function(spalte) spalte.Abstand, Function(spalte) spalte.Gruppe.ToList())

        For Each pvModulListeSpalte In vertikalModuleGruppiertNachSpaltenAbstaenden.Values
            ' The SortedList by unit ID holds each unit once per column. The ContainsKey guards
            ' are needed because Add throws on a duplicate key.
            Dim generatorEinheitList As New SortedList(Of Integer, GeneratorEinheitControl)
            For Each pvModulSpalte In pvModulListeSpalte
                Dim generatorEinheitStartControl As GeneratorEinheitControl = CType(pvModulSpalte.GeneratorEinheit, GeneratorEinheitControl)
                If Not generatorEinheitList.ContainsKey(generatorEinheitStartControl.ID) Then
                    generatorEinheitList.Add(generatorEinheitStartControl.ID, generatorEinheitStartControl)
                End If
                If generatorEinheitStartControl.hatUnterenNachbar AndAlso Not generatorEinheitList.ContainsKey(generatorEinheitStartControl.UntererNachbar.ID) Then
                    generatorEinheitList.Add(generatorEinheitStartControl.UntererNachbar.ID, CType(generatorEinheitStartControl.UntererNachbar, GeneratorEinheitControl))
                End If
                If generatorEinheitStartControl.hatRechtenNachbar AndAlso Not generatorEinheitList.ContainsKey(generatorEinheitStartControl.RechterNachbar.ID) Then
                    generatorEinheitList.Add(generatorEinheitStartControl.RechterNachbar.ID, CType(generatorEinheitStartControl.RechterNachbar, GeneratorEinheitControl))
                End If
            Next
            ' The loop runs over a copy because adding to generatorEinheitList while enumerating
            ' its Values would throw. As a result, upper neighbours found here are not expanded
            ' further, so only one step upward is followed.
            Dim generatorEinheitControlList As New List(Of GeneratorEinheitControl)
            generatorEinheitControlList.AddRange(generatorEinheitList.Values)
            For Each generatorEinheitEndControl In generatorEinheitControlList
                If generatorEinheitEndControl.hatOberenNachbar AndAlso Not generatorEinheitList.ContainsKey(generatorEinheitEndControl.ObererNachbar.ID) Then
                    generatorEinheitList.Add(generatorEinheitEndControl.ObererNachbar.ID, CType(generatorEinheitEndControl.ObererNachbar, GeneratorEinheitControl))
                End If
            Next
            ' Modules of all collected units are added by Top; any Top already present keeps its
            ' earlier module.
            For Each zweite In generatorEinheitList.Values
                For Each pv_modul In zweite.PV_Module
                    If Not generatorEinheitenModule.ContainsKey(pv_modul.Top) Then
                        generatorEinheitenModule.Add(pv_modul.Top, pv_modul)
                    End If
                Next
            Next
        Next

        ' Third pass repeats the second, but the expansion step follows the left neighbour instead
        ' of the upper one.
        vertikalModuleGruppiertNachSpaltenAbstaenden = PvModule.
            Where(Function(modul) TypeOf modul Is PVModulTRICF).
            OrderBy(Function(modul) CSng(modul.Left)).
            GroupBy(Function(modul) CSng(modul.Left), Function(abstand, gruppe) New With {.Abstand = abstand, .Gruppe = gruppe}).
            OrderBy(Function(spalte) spalte.Abstand).
            ToDictionary(Function(spalte) spalte.Abstand, Function(spalte) spalte.Gruppe.ToList())

        For Each pvModulListeSpalte In vertikalModuleGruppiertNachSpaltenAbstaenden.Values
            Dim generatorEinheitControlDictionary As New SortedList(Of Integer, GeneratorEinheitControl)
            For Each pvModulkey In pvModulListeSpalte
                Dim generatorEinheitStartControl As GeneratorEinheitControl = CType(pvModulkey.GeneratorEinheit, GeneratorEinheitControl)
                If Not generatorEinheitControlDictionary.ContainsKey(generatorEinheitStartControl.ID) Then
                    generatorEinheitControlDictionary.Add(generatorEinheitStartControl.ID, generatorEinheitStartControl)
                End If
                ' Lower and right neighbours are taken directly. The left neighbour is added
                ' afterwards from a snapshot of the units gathered so far.
                If generatorEinheitStartControl.hatUnterenNachbar AndAlso Not generatorEinheitControlDictionary.ContainsKey(generatorEinheitStartControl.UntererNachbar.ID) Then
                    generatorEinheitControlDictionary.Add(generatorEinheitStartControl.UntererNachbar.ID, CType(generatorEinheitStartControl.UntererNachbar, GeneratorEinheitControl))
                End If
                If generatorEinheitStartControl.hatRechtenNachbar AndAlso Not generatorEinheitControlDictionary.ContainsKey(generatorEinheitStartControl.RechterNachbar.ID) Then
                    generatorEinheitControlDictionary.Add(generatorEinheitStartControl.RechterNachbar.ID, CType(generatorEinheitStartControl.RechterNachbar, GeneratorEinheitControl))
                End If
            Next
            Dim generatorEinheitControlList As New List(Of GeneratorEinheitControl)
            generatorEinheitControlList.AddRange(generatorEinheitControlDictionary.Values)
            ' A copy is used for the same reason as above, so only one step to the left is
            ' followed.
            For Each generatorEinheitEndControl In generatorEinheitControlList
                If generatorEinheitEndControl.hatLinkenNachbar AndAlso Not generatorEinheitControlDictionary.ContainsKey(generatorEinheitEndControl.LinkerNachbar.ID) Then
                    generatorEinheitControlDictionary.Add(generatorEinheitEndControl.LinkerNachbar.ID, CType(generatorEinheitEndControl.LinkerNachbar, GeneratorEinheitControl))
                End If
            Next
            For Each generatorEinheitControlTemp In generatorEinheitControlDictionary.Values
                For Each pvModulemSpalte In generatorEinheitControlTemp.PV_Module
                    If Not generatorEinheitenModule.ContainsKey(pvModulemSpalte.Top) Then
                        generatorEinheitenModule.Add(pvModulemSpalte.Top, pvModulemSpalte)
                    End If
                Next
            Next
        Next

        ' Visited in ascending Top. Each collected module is looked up again through its own
        ' IndexSpalte and IndexReihe properties and raised one step, while Eck and Rand stay
        ' unchanged. Example: a module left Normal by the matrices but lying in a neighbouring
        ' unit ends as Stoer, and one the matrices marked Stoer ends as Rand.
        For Each randModul In generatorEinheitenModule.Values
            ' The module found at that position must be a PVModulTRICF, or CType throws.
            Dim pvModulRand As PVModulTRICF = CType(getModulAnPosition(randModul.IndexSpalte, randModul.IndexReihe), PVModulTRICF)
            If pvModulRand.Bereich = BasisGestellZenlalio.Bereich.Normal Then
                pvModulRand.Bereich = BasisGestellZenlalio.Bereich.Stoer
            ElseIf pvModulRand.Bereich = BasisGestellZenlalio.Bereich.Stoer Then
                pvModulRand.Bereich = BasisGestellZenlalio.Bereich.Rand
            End If
        Next
    End Sub

#End Region ' Methods
End Class
End Namespace
