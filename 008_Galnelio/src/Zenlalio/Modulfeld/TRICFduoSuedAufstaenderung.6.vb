' Sorts the modules of a TRICF-duo Süd field into special corner and edge areas so that
' overhanging outer modules can be handled apart from the rest of the field.
' GesondertenBereichVermerken walks the rows from the upper limit downward and stamps a shared ID
' on each TRICF module of a row as long as the outer modules allow it. GesondertenBereichSetzen
' then collects the modules carrying that ID, builds row and column data for each one, and assigns
' Eck, Rand or Stoer through the istPvmIn… checks. Marking must happen before setting, because
' setting only finds modules by their ID.
Imports System.Drawing
Imports System.Linq
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio
Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFduoSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Sucht nach "überstehenden" Modulen im TRICF-duo Süd-System
        ''' </summary>
        ''' <remarks>
        ''' Bei TRICF-duo Süd überhand Module sind nicht störend, spart aber sehr viel Systemmaterial
        ''' !!!ACHTUNG!!! Modul Nummerierung ab 1
        ''' </remarks>
        Private Function GesondertenBereichVermerken(ByVal p_GesonderteModulbereiche As Generic.List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean))),
                                            ByVal p_ObereBegrenzung_cm As Double,
                                            ByVal p_LinkeBegrenzung_cm As Double,
                                            ByVal p_RechteBegrenzung_cm As Double,
                                            ByVal p_Links As Boolean,
                                            ByVal p_Rechts As Boolean
                                            ) As KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean))

            'Module vom Rand aufsteigend sortieren (Niedrigste Modulkante Y zuerst) und in eine Liste mappen
            Dim gruppen = PvModule.Where(Function(pim) pim.Top_cm >= p_ObereBegrenzung_cm).OrderBy(Function(pim) pim.Top_cm).GroupBy(Function(pim) pim.Top_cm, Function(oberkante, pims) New With {oberkante, pims}).OrderBy(
                Function(gr)
                    ' Rows are formed by exactly equal Top_cm values and ordered ascending, so the
                    ' first entry is the row nearest the upper limit.
                    Return gr.oberkante
                End Function).ToDictionary(Function(gr) gr.oberkante, Function(gr) gr.pims.ToList)
            'Jetzt nach Links laufend die Autoindizierten/gelben/Eckpvm suchen und jeweils darin die Aussenliegendste Ecke hernehmen
            Dim IDnextGesonderteBehandlung As Integer = p_GesonderteModulbereiche.Count
            Dim tempTuples As Tuple(Of Boolean, Boolean)
            Dim EvtlGerenderteEck, EvtlGerenderteEck_OS As PVModulTRICF
            Dim GruppierteModuleAndererArt As Generic.List(Of PVModul)
            Dim EvtlGesondertesModul As PVModulTRICF
            ' The new ID is the number of entries already in the passed list, so each call gets
            ' the next free index.
            For z As Integer = 0 To gruppen.Count - 1 Step 1
                GruppierteModuleAndererArt = gruppen.Values(z)
                ' The modules with the smallest and the largest Bottom_cm stand for the left and
                ' right outer module; TryCast gives Nothing for non-TRICF modules, and then that
                ' side cannot stop the loop.
                EvtlGerenderteEck = TryCast(GruppierteModuleAndererArt.OrderBy(Function(pim) pim.Bottom_cm).First, PVModulTRICF)
                EvtlGerenderteEck_OS = TryCast(GruppierteModuleAndererArt.OrderByDescending(Function(pim) pim.Bottom_cm).First, PVModulTRICF)
                ' Marking stops at the first row whose checked outer module has a distance status
                ' other than Groesser5Meter on an enabled side; that row and all later rows stay
                ' unmarked.
                If (p_Links AndAlso EvtlGerenderteEck IsNot Nothing AndAlso EvtlGerenderteEck.StatusAbstandLinks <> EnumStatusAbstaende.Groesser5Meter) OrElse
                        (p_Rechts AndAlso EvtlGerenderteEck_OS IsNot Nothing AndAlso EvtlGerenderteEck_OS.StatusAbstandRechts <> EnumStatusAbstaende.Groesser5Meter) Then
                    Exit For
                End If

                'Damit das Rand-/Eckmodul-Feld ganz rausgenommen werden kann diese auch markieren für Export und Warning messages (Anzahl Module angeben)
                For u As Integer = 0 To GruppierteModuleAndererArt.Count - 1 Step 1
                    EvtlGesondertesModul = TryCast(GruppierteModuleAndererArt(u), PVModulTRICF)
                    If EvtlGesondertesModul IsNot Nothing Then
                        ' Only TRICF modules get the ID, but the whole row is stamped, so the area
                        ' can later be removed as a block and its modules counted.
                        EvtlGesondertesModul.IDfuerGesonderteBehandlung = IDnextGesonderteBehandlung
                    End If
                Next
                ' This test runs after the row is marked, so rows z = 0 to 8 can be marked, which
                ' is at most nine rows.
                If z > 7 Then
                    Exit For
                End If
            Next
            ' The result pairs the ID with the side flags; the passed list is only read for its
            ' count and is not extended here.
            tempTuples = New Tuple(Of Boolean, Boolean)(p_Links, p_Rechts)
            Return New KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean))(IDnextGesonderteBehandlung, tempTuples)
        End Function

        ''' <summary>
        ''' Rebuilds row and column positions inside the marked area only and classifies each TRICF
        ''' module; rows are again grouped by exact Top_cm, so row 1 is the top row of the area.
        ''' </summary>
        Private Sub GesondertenBereichSetzen(ByVal p_IDGesonderteBehandlung As Integer,
                                                             ByVal p_Links As Boolean,
                                                             ByVal p_Rechts As Boolean)

            'Module des gesonderten Bereichs zeilenweise gruppieren
            Dim gruppen = PvModule.Where(Function(pim) TypeOf pim Is PVModulTRICF AndAlso DirectCast(pim, PVModulTRICF).IDfuerGesonderteBehandlung = p_IDGesonderteBehandlung).OrderBy(
                                                       Function(pim) pim.Top_cm
                                                   ).GroupBy(
                                                       Function(pim) pim.Top_cm, Function(oberkante, pims) New With {oberkante, pims}
                                                   ).OrderBy(
                                                       Function(gr)
                                                           Return gr.oberkante
                                                       End Function
                                                   ).ToDictionary(
                                                       Function(gr) gr.oberkante, Function(gr) gr.pims.ToList
                                                   )

            Dim ModuleDieserZeile As Generic.List(Of PVModul)
            Dim pvmTF As PVModulTRICF
            Dim md As Modulfelddaten
            Dim position As Point

            For index As Integer = 0 To gruppen.Count - 1 Step 1
                ModuleDieserZeile = gruppen.Values(index)
                For o As Integer = 0 To ModuleDieserZeile.Count - 1 Step 1
                    If Not TypeOf ModuleDieserZeile(o) Is PVModulTRICF Then Continue For

                    pvmTF = DirectCast(ModuleDieserZeile(o), PVModulTRICF)
                    md = New Modulfelddaten()
                    ' The horizontal count and the edges come from the whole row, including
                    ' non-TRICF modules, while IndexSpalte is the module's 1-based position in the
                    ' row list.
                    md.AnzahlModuleSenkrecht = gruppen.Count
                    md.AnzahlModuleWaagrecht = ModuleDieserZeile.Count
                    md.IndexReihe = index + 1
                    md.IndexSpalte = o + 1
                    md.ModulfeldLinkeKante_cm = ModuleDieserZeile.Select(Function(pm) pm.Left_cm).Min
                    md.ModulfeldRechteKante_cm = ModuleDieserZeile.Select(Function(pm) pm.Right_cm).Max
                    md.ModulfeldObereKante_cm = pvmTF.Top_cm
                    md.ModulfeldUntereKante_cm = pvmTF.Bottom_cm
                    ' sizeInMM is in millimetres, so dividing by 10 gives centimetres; a width of
                    ' 1000 mm becomes 100 cm.
                    md.Modulbreite_cm = CSng(pvmTF.sizeInMM.Width / 10)

                    ' The yellow corner is checked first and takes precedence; a module matching
                    ' none of the three checks keeps its previous GesonderterBereich.
                    If istPvmInGelberEckbereich(md, pvmTF, p_Links, p_Rechts) Then
                        pvmTF.GesonderterBereich = Bereich.Eck
                    ElseIf istPvmInBlauerRandbereich(md, pvmTF, p_Links, p_Rechts) Then
                        pvmTF.GesonderterBereich = Bereich.Rand
                    ElseIf istPvmInRoterRandbereich(md, pvmTF, p_Links, p_Rechts) Then
                        pvmTF.GesonderterBereich = Bereich.Stoer
                    End If

                    ' The point holds the column as X and the row as Y, read from the module's own
                    ' Modulfelddaten.
                    position = New Point(pvmTF.Modulfelddaten.IndexSpalte, pvmTF.Modulfelddaten.IndexReihe)
                    setzeDatenInUebersichtBereiche(position, pvmTF.GesonderterBereich, pvmTF.IDfuerGesonderteBehandlung)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Only row 1 has corners; the outer four columns on each enabled side count if their left
        ''' or right edge lies within ten module pitches of the field edge, plus a 10 % margin.
        ''' </summary>
        Private Function istPvmInGelberEckbereich(ByVal md As Modulfelddaten,
                                                  ByVal pvmTF As PVModulTRICF,
                                                  Optional ByVal p_linksHinzufuegen As Boolean = True,
                                                  Optional ByVal p_rechtsHinzufuegen As Boolean = True) As Boolean

            'Eckbereiche gibt es nur in der ersten Reihe
            If md.IndexReihe = 1 Then
                Dim anzahlEckmodule As Integer = 4
                Dim faktorEckbreite As Integer = 10
                ' With a 100 cm module and a 2 cm gap, eckbreite is 10 × 102 = 1020 cm, and the
                ' tested span is 1122 cm.
                Dim eckbreite As Single = faktorEckbreite * (md.Modulbreite_cm + md.ModulAbstandHorizontal_cm)

                ' With both sides enabled, a row of at most 8 modules is entirely corner, because
                ' the two four-module corners would meet or overlap.
                If p_linksHinzufuegen AndAlso p_rechtsHinzufuegen AndAlso md.AnzahlModuleWaagrecht <= anzahlEckmodule * 2 Then
                    Return True
                End If

                If liegtZwischen(1, anzahlEckmodule, md.IndexSpalte) AndAlso p_linksHinzufuegen Then
                    ' For columns 1 to 4 the module's left edge must lie between the field's left
                    ' edge and that edge plus the widened corner width.
                    Return liegtZwischen(md.ModulfeldLinkeKante_cm, md.ModulfeldLinkeKante_cm + eckbreite * 1.1, pvmTF.Left_cm)
                ElseIf liegtZwischen(md.AnzahlModuleWaagrecht - (anzahlEckmodule - 1), md.AnzahlModuleWaagrecht, md.IndexSpalte) AndAlso p_rechtsHinzufuegen Then
                    ' With 12 modules the right corner covers columns 9 to 12, and the module's
                    ' right edge is measured back from the field's right edge.
                    Return liegtZwischen(md.ModulfeldRechteKante_cm - eckbreite * 1.1, md.ModulfeldRechteKante_cm, pvmTF.Right_cm)
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Rows 1 to 8 of the area get a row-specific edge strip; modules already in a corner are
        ''' excluded first so that each module gets only one class.
        ''' </summary>
        Private Function istPvmInBlauerRandbereich(ByVal md As Modulfelddaten,
                                                   ByVal pvmTF As PVModulTRICF,
                                                   Optional ByVal p_linksHinzufuegen As Boolean = True,
                                                   Optional ByVal p_rechtsHinzufuegen As Boolean = True) As Boolean

            If istPvmInGelberEckbereich(md, pvmTF, p_linksHinzufuegen, p_rechtsHinzufuegen) Then
                Return False
            End If

            Dim anzahlRandmodule As Integer = 0
            Dim faktorRandbreite As Integer = 0

            ' The value −1 for the count means the whole row, and −1 for the factor means no width
            ' limit; row 1 is then edge wherever it is not corner.
            Select Case md.IndexReihe
                Case 1
                    anzahlRandmodule = -1
                    faktorRandbreite = -1
                Case 2
                    anzahlRandmodule = 7
                    faktorRandbreite = 10
                Case 3, 4, 5
                    anzahlRandmodule = 4
                    faktorRandbreite = 5
                Case 6
                    anzahlRandmodule = 4
                    faktorRandbreite = 5
                Case 7, 8
                    anzahlRandmodule = 2
                    faktorRandbreite = -1
                ' Rows beyond 8 have no edge strip and return False.
                Case Else
                    anzahlRandmodule = 0
            End Select

            If anzahlRandmodule = 0 Then
                Return False
            End If
            'Die ganze Reihe gehört zum Randbereich
            If anzahlRandmodule = -1 Then
                Return True
            End If

            Dim randbreite As Single = 0
            If faktorRandbreite > 0 Then
                randbreite = faktorRandbreite * (md.Modulbreite_cm + md.ModulAbstandHorizontal_cm)
            End If

            ' Unlike the corner check this uses strict less-than: in rows 3 to 6 a row of up to 7
            ' modules is fully edge, but 8 modules are tested column by column.
            If p_linksHinzufuegen AndAlso p_rechtsHinzufuegen AndAlso md.AnzahlModuleWaagrecht < anzahlRandmodule * 2 Then
                Return True
            End If

            If liegtZwischen(1, anzahlRandmodule, md.IndexSpalte) AndAlso p_linksHinzufuegen Then
                ' Without a width factor, as in rows 7 and 8, the column position alone decides;
                ' with 10 modules, columns 1, 2, 9 and 10 are edge.
                If faktorRandbreite <= 0 Then
                    Return True
                End If
                ' In rows 3 to 6, a 100 cm module with a 2 cm gap gives randbreite = 5 × 102 = 510
                ' cm, and the left edge must lie within 561 cm of the field edge.
                Return liegtZwischen(md.ModulfeldLinkeKante_cm, md.ModulfeldLinkeKante_cm + randbreite * 1.1, pvmTF.Left_cm)
            ElseIf liegtZwischen(md.AnzahlModuleWaagrecht - (anzahlRandmodule - 1), md.AnzahlModuleWaagrecht, md.IndexSpalte) AndAlso p_rechtsHinzufuegen Then
                If faktorRandbreite <= 0 Then
                    Return True
                End If
                Return liegtZwischen(md.ModulfeldRechteKante_cm - randbreite * 1.1, md.ModulfeldRechteKante_cm, pvmTF.Right_cm)
            End If

            Return False
        End Function

    End Class
End Namespace
