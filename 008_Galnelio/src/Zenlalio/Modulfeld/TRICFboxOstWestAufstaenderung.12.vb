' Sorts the modules of this field into zones. Neighbours are found by row and column index, or by
' measured position within one module pitch. A module that lacks a neighbour on any side becomes a
' Stoer module, and a missing neighbour above or below also pulls the nearby Normal modules above
' and below into Stoer. Each module checked this way is recorded in UebersichtBereiche under its
' grid point (column, row). Separate functions return the 1-based column numbers of the corner and
' edge strips for a given number of modules per row. Corner and edge modules are only spared from
' the Stoer check if their Bereich is already Eck or Rand when the check runs.
Imports System.Drawing
Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    #Region "Abhängige Modulelemente ermitteln (ModulOben, ModulUnten, ModulLinks, ModulRechts)"
    ''' <summary>
    ''' Ermittelt die darüberliegenden Module auf der gleiche X-Achse der gleichzeitig größer ist als das Bezugsmodul 
    ''' </summary>
    ''' <param name="p_listeModule">Liste mit allen Modulen der Dachgeometrie</param>
    ''' <param name="p_referenzModul">Modul, um das herum gesucht werden soll</param>
    ''' <returns>Liste der Module OBEN</returns>
    Private Function ModuleOben(p_listeModule As List(Of PVModul), p_referenzModul As PVModul) As List(Of PVModul)
        Dim listeModuleOben As New List(Of PVModul)
        ' Keeps modules in the same column with a lower row index; the strict comparison drops the
        ' reference module itself, and the result is empty when nothing matches.
        listeModuleOben = (From m In p_listeModule Where (m.IndexSpalte = p_referenzModul.IndexSpalte And m.IndexReihe < p_referenzModul.IndexReihe) Select m).ToList
        Return listeModuleOben
    End Function
    ''' <summary>
    ''' Ermittelt die darunterliegenden Module, die auf der gleichen X-Achse sind und kleiner als das Bezugsmodul sind 
    ''' </summary>
    ''' <param name="p_listeModule">Liste mit allen Modulen der Dachgeometrie</param>
    ''' <param name="p_referenzModul">Modul, um das herum gesucht werden soll</param>
    ''' <returns>Liste der darunterliegenden Module</returns>
    Private Function ModuleUnten(p_listeModule As List(Of PVModul), p_referenzModul As PVModul) As List(Of PVModul)
        Dim listeModuleUnten As New List(Of PVModul)
        ' Same column with a higher row index; the caller uses only the count of this list to
        ' decide whether to search below by position.
        listeModuleUnten = (From m In p_listeModule Where (m.IndexSpalte = p_referenzModul.IndexSpalte And m.IndexReihe > p_referenzModul.IndexReihe) Select m).ToList
        Return listeModuleUnten
    End Function
    ''' <summary>
    ''' Ermittelt die linksliegenden Module die auf der gleichen Y-Ache liegen und kleiner sind als das Bezugsmodul 
    ''' </summary>
    ''' <param name="p_listeModule">Liste mit allen Modulen der Dachgeometrie</param>
    ''' <param name="p_referenzModul">Modul, um das herum gesucht werden soll</param>
    ''' <returns>Liste der Module LINKS</returns>
    Private Function ModuleLinks(p_listeModule As List(Of PVModul), p_referenzModul As PVModul) As List(Of PVModul)
        Dim listeModuleLinks As New List(Of PVModul)
        ' Same row with a lower column index, again excluding the reference through the strict
        ' comparison.
        listeModuleLinks = (From m In p_listeModule
                            Where (m.IndexReihe = p_referenzModul.IndexReihe And
                                   m.IndexSpalte < p_referenzModul.IndexSpalte)).ToList
        Return listeModuleLinks
    End Function
    ''' <summary>
    ''' Ermittelt die rechtsliegenden Module die auf der gleichen Y-Ache liegen und kleiner sind als das Bezugsmodul 
    ''' </summary>
    ''' <param name="p_listeModule">Liste mit allen Modulen der Dachgeometrie</param>
    ''' <param name="p_referenzModul">Modul, um das herum gesucht werden soll</param>
    ''' <returns>Liste der Module RECHTS</returns>
    Private Function ModuleRechts(p_listeModule As List(Of PVModul), p_referenzModul As PVModul) As List(Of PVModul)
        Dim listeModuleRechts As List(Of PVModul) = New List(Of PVModul)

        ' Same row with a higher column index; empty for the last module in a row.
        listeModuleRechts = (From m In p_listeModule
                             Where (m.IndexReihe = p_referenzModul.IndexReihe And
                                    m.IndexSpalte > p_referenzModul.IndexSpalte)).ToList
        Return listeModuleRechts

    End Function
    #End Region

    #Region "Bereiche"
    Private Sub setzeDatenInUebersichtBereiche(p_Koordinate As Point, p_Bereich As Bereich, p_ModulID As Integer)
        ' Creates the dictionary on first use; the key is the grid point (column, row), so a later
        ' call for the same point overwrites the earlier zone and module ID.
        If (UebersichtBereiche Is Nothing) Then
            UebersichtBereiche = New Dictionary(Of Point, Tuple(Of Bereich, Integer))
        End If
        If (Not UebersichtBereiche.ContainsKey(p_Koordinate)) Then
            UebersichtBereiche.Add(p_Koordinate, New Tuple(Of Bereich, Integer)(p_Bereich, p_ModulID))
        Else
            UebersichtBereiche(p_Koordinate) = New Tuple(Of Bereich, Integer)(p_Bereich, p_ModulID)
        End If
    End Sub

    ''' <summary>
    ''' Finds the modules above and below the given one by measured position rather than by grid
    ''' index, and turns those still in Bereich.Normal into Bereich.Stoer. Corner, edge and already
    ''' Stoer modules keep their zone. These neighbours are not written to UebersichtBereiche.
    ''' </summary>
    Private Sub BenachbartePVModuleAlsStoerBereichDefinieren(p_AusgangsPvModul As PVModulTRICF)
        If p_AusgangsPvModul Is Nothing Then
            Return
        End If
        Dim alleBenachbartenPvModule As New Dictionary(Of Single, List(Of PVModul))
        Dim listeStoerModule As New List(Of PVModul)
        Dim modulGroesse As SizeF
        Dim momentaneModulBreiteHoehe As Double
        Dim momentaneModulBreite As Double
        'Moduldaten mit 100% (Originaldaten) Ermitteln
        modulGroesse = Me.Gestellsystem.PVModulSize(True)
        ' Vertical search distance is one module height plus the module gap, scaled by 100, plus
        ' 10; for example, a height of 1.7 and a gap of 0.02 give 172 + 10 = 182.
        momentaneModulBreiteHoehe = (modulGroesse.Height + Me.Gestellsystem.AbstandsDatenFuerModulabstandFaktor100(True).zusatzAbstandZwischenAllenModulen) * 100 + 10
        modulGroesse = Me.Gestellsystem.PVModulSize(True)
        ' Horizontal tolerance is one module width plus the horizontal gap, scaled by 100, plus 1.
        ' Only modules whose PositionX lies within this distance of the reference count as
        ' vertically adjacent.
        momentaneModulBreite = (modulGroesse.Width + Me.Gestellsystem.AbstandsDatenFuerModulabstandHorizontalFaktor100(True).zusatzAbstandZwischenAllenModulen) * 100 + 1

        'Alle Werte sind mit dem Faktor 100 % einzusetzen
        'MODULE UNTEN
        If ModuleUnten(Me.PvModule, p_AusgangsPvModul).Count > 0 Then
            ' Groups the candidate modules below by their exact PositionY, so each dictionary key
            ' is one physical row of modules.
            alleBenachbartenPvModule = (From m In Me.PvModule
                                        Where Math.Abs(m.PositionX - p_AusgangsPvModul.PositionX) <= momentaneModulBreite AndAlso
                                              m.PositionY > p_AusgangsPvModul.PositionY
                                        Order By m.PositionY
                                        Group By m.PositionY Into Group
                                        Order By PositionY).ToDictionary(Function(g) g.PositionY, Function(g) g.Group.ToList)
            Dim untereGrenze As Double = p_AusgangsPvModul.PositionY - momentaneModulBreiteHoehe
            Dim obereGrenze As Double = p_AusgangsPvModul.PositionY + momentaneModulBreiteHoehe
            ' Only rows within one vertical pitch of the reference are used. Because the
            ' candidates were already filtered to PositionY greater than the reference, in effect
            ' this keeps the rows directly below it.
            Dim reihenUnten = (From k In alleBenachbartenPvModule.Keys
                               Where k >= untereGrenze AndAlso k <= obereGrenze
                               Select k).ToList
            ' Mögliche Übereinstimmungen weiter in den Stör-Bereich (Bereich 3) aufnehmen
            For Each reihe As Single In reihenUnten
                For Each mod1 As PVModul In alleBenachbartenPvModule(reihe)
                    If mod1.ModulID <> p_AusgangsPvModul.ModulID Then
                        listeStoerModule.Add(mod1)
                    End If
                Next
            Next
        End If

        'MODULE OBEN
        If ModuleOben(Me.PvModule, p_AusgangsPvModul).Count > 0 Then
            ' Mirror of the search below: candidates have a smaller PositionY, and the dictionary
            ' built for the lower side is replaced here.
            alleBenachbartenPvModule = (From m In Me.PvModule
                                        Where Math.Abs(m.PositionX - p_AusgangsPvModul.PositionX) <= momentaneModulBreite AndAlso
                                              m.PositionY < p_AusgangsPvModul.PositionY
                                        Order By m.PositionY
                                        Group By m.PositionY Into Group
                                        Order By PositionY).ToDictionary(Function(g) g.PositionY, Function(g) g.Group.ToList)
            Dim untereGrenze As Double = p_AusgangsPvModul.PositionY - momentaneModulBreiteHoehe
            Dim obereGrenze As Double = p_AusgangsPvModul.PositionY + momentaneModulBreiteHoehe
            Dim reihenOben = (From k In alleBenachbartenPvModule.Keys
                              Where k >= untereGrenze AndAlso k <= obereGrenze
                              Select k).ToList
            ' Mögliche Übereinstimmungen weiter in den Stör-Bereich (Bereich 3) aufnehmen
            For Each reihe As Single In reihenOben
                For Each mod1 As PVModul In alleBenachbartenPvModule(reihe)
                    If mod1.ModulID <> p_AusgangsPvModul.ModulID Then
                        listeStoerModule.Add(mod1)
                    End If
                Next
            Next
        End If

        ' A module cannot be both above and below, so each appears at most once. Only modules of
        ' type PVModulTRICF carry a Bereich, and other types are skipped.
        For Each stoerModul As PVModulTRICF In listeStoerModule.OfType(Of PVModulTRICF)()
            If stoerModul.ModulID <> p_AusgangsPvModul.ModulID Then
                If stoerModul.Bereich = Bereich.Normal Then
                    stoerModul.Bereich = Bereich.Stoer
                End If
            End If
        Next
        alleBenachbartenPvModule.Clear()

    End Sub
    ''' <summary>
    ''' Decides whether one module belongs to the Stoer zone and returns True if it does. A module
    ''' that is already Stoer starts as True, while Eck and Rand modules always return False and are
    ''' left unchanged.
    ''' </summary>
    Private Function PruefeUndSetzeStoerBereich(p_pvm As PVModulTRICF, p_Modulfeldaten As Modulfelddaten) As Boolean
        Dim Stoerbereich As Boolean = False
        Dim pkt As Point
        If p_pvm.Bereich = Bereich.Stoer Then
            Stoerbereich = True
        End If
        ' Modulpositionsspeicher erstellen 
        pkt = New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)
        If p_pvm.Bereich = Bereich.Eck Then
            Stoerbereich = False
        ElseIf p_pvm.Bereich = Bereich.Rand Then
            Stoerbereich = False
        Else
            ' A missing neighbour on either side marks only the module itself. A missing neighbour
            ' above or below also reclassifies the modules adjacent to it.
            If hatReferenzModulRechtsModule(Me.PvModule, p_pvm) = False Then
                p_pvm.Bereich = Bereich.Stoer
                Stoerbereich = True
                Me.setzeDatenInUebersichtBereiche(pkt, p_pvm.Bereich, p_pvm.ModulID)
            End If
            If hatReferenzModulLinksModule(Me.PvModule, p_pvm) = False Then
                p_pvm.Bereich = Bereich.Stoer
                Stoerbereich = True
                Me.setzeDatenInUebersichtBereiche(pkt, p_pvm.Bereich, p_pvm.ModulID)
            End If
            If Me.hatReferenzModulObenModule(Me.PvModule, p_pvm) = False Then
                ' Neighbours are marked before the module's own zone changes. This order has no
                ' effect on the module itself, because it is excluded by ModulID.
                Me.BenachbartePVModuleAlsStoerBereichDefinieren(p_pvm)
                p_pvm.Bereich = Bereich.Stoer
                Stoerbereich = True
                Me.setzeDatenInUebersichtBereiche(pkt, p_pvm.Bereich, p_pvm.ModulID)
            End If
            If Me.hatReferenzModulUntenModule(Me.PvModule, p_pvm) = False Then
                Me.BenachbartePVModuleAlsStoerBereichDefinieren(p_pvm)
                p_pvm.Bereich = Bereich.Stoer
                Stoerbereich = True
                Me.setzeDatenInUebersichtBereiche(pkt, p_pvm.Bereich, p_pvm.ModulID)
            End If
        End If
        Return Stoerbereich
    End Function
    #End Region

    ''' <summary>
    ''' Outer corner columns: all of them for up to 4 modules per row, otherwise the first two and
    ''' last two. For example, 10 gives 1, 2, 9, 10, and 0 or less gives an empty list.
    ''' </summary>
    Public Function getSpaltenLinkerUndRechterEckbereichAussen(p_AnzahlModuleWaagrecht As Integer) As List(Of Integer)
        Dim list1 As New List(Of Integer)
        'Bis zu 4 Module
        If (p_AnzahlModuleWaagrecht <= 4) Then
            For x As Integer = 1 To p_AnzahlModuleWaagrecht
                list1.Add(x)
            Next
        Else
            For x As Integer = 1 To 2
                list1.Add(x)
            Next
            For x = p_AnzahlModuleWaagrecht - 1 To p_AnzahlModuleWaagrecht
                list1.Add(x)
            Next
        End If
        Return list1
    End Function
    ''' <summary>
    ''' Inner corner columns, next to the outer ones. For 5 to 8 modules it returns 3 to n-2, so 5
    ''' gives only 3 and, together with the outer list, covers every column. Above 8 it returns 3,
    ''' 4, n-3 and n-2, so 10 gives 3, 4, 7, 8. For 4 or fewer it returns an empty list.
    ''' </summary>
    Public Function getSpaltenLinkerUndRechterEckbereichInnen(p_AnzahlModuleWaagrecht As Integer) As List(Of Integer)
        Dim list1 As New List(Of Integer)
        If (p_AnzahlModuleWaagrecht > 4 And p_AnzahlModuleWaagrecht <= 8) Then
            For x As Integer = 3 To p_AnzahlModuleWaagrecht - 2
                list1.Add(x)
            Next
        ElseIf (p_AnzahlModuleWaagrecht > 8) Then
            For x As Integer = 3 To 4
                list1.Add(x)
            Next
            For x = p_AnzahlModuleWaagrecht - 3 To p_AnzahlModuleWaagrecht - 2
                list1.Add(x)
            Next
        End If
        Return list1
    End Function
    ''' <summary>
    ''' Edge columns: all of them for up to 6 modules per row, otherwise the first three and last
    ''' three. For example, 7 gives 1, 2, 3, 5, 6, 7, and the two halves never overlap because n-2
    ''' is at least 5.
    ''' </summary>
    Public Function getSpaltenLinkerUndRechterRandbereich(p_AnzahlModuleWaagrecht As Integer) As List(Of Integer)
        Dim list1 As New List(Of Integer)
        'Bis zu 6 Module
        If (p_AnzahlModuleWaagrecht <= 6) Then
            For x As Integer = 1 To p_AnzahlModuleWaagrecht
                list1.Add(x)
            Next
        Else
            For x As Integer = 1 To 3
                list1.Add(x)
            Next
            For x = p_AnzahlModuleWaagrecht - 2 To p_AnzahlModuleWaagrecht
                list1.Add(x)
            Next
        End If
        Return list1
    End Function

End Class
End Namespace
