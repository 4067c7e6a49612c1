' Assigns each TRICF module of a static module field to a zone (corner, edge or disturbed) and
' records its grid data and position. Modules are first numbered by their distinct column and row
' coordinates, then grouped into rows from top to bottom, each row sorted left to right. For every
' TRICF module, a Modulfelddaten record is built and stored, the distance statuses on its sides
' decide a first Bereich, and three zone tests that run afterwards may override it. Runs that need
' separate treatment are collected during the pass and applied only after every module is handled.
Imports PVScout.Auslegung
Imports PVScout.Auslegung.Gestellsystem
Imports System.Windows.Forms
Imports System.Drawing
Imports PVScout.Sprache
Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Walks all modules once, row by row. Modulfelddaten is assigned before the zone tests that
    ''' receive it, and the special-area entries in rplus are applied only at the end.
    ''' </summary>
    Private Sub setzeBereicheDerModule()
        Dim b, c As List(Of Single)
        ' Each entry pairs whatever GesondertenBereichVermerken returns with two flags: (True,
        ' False) when a run was extended to the right, (False, True) when it was extended to the
        ' left.
        Dim rplus As List(Of KeyValuePair(Of Integer, System.Tuple(Of Boolean, Boolean)))
        Dim PvModGrund As Dictionary(Of Integer, PVModul)
        Dim reihe As Dictionary(Of Single, List(Of PVModul))
        Dim spaltenDic, reihenDic As Dictionary(Of Single, Integer)
        Dim spaltenNr, reihenNr As Integer
        Dim reihenliste As List(Of PVModul)
        Dim i, j As Integer
        Dim px As Drawing.Point
        Dim daten As Modulfelddaten
        Dim pvmTRICF As PVModulTRICF
        Dim randbereich As Boolean
        Dim oben, links, rechts As Double
        Dim reihenlisteRechts As List(Of PVModul)
        Dim indexRechts As Integer
        Dim pvmNachRechts As PVModulTRICF
        Dim oben2, links2, rechts2 As Double
        Dim reihenlisteLinks As List(Of PVModul)
        Dim indexLinks As Integer
        Dim pvmNachLinks As PVModulTRICF
        Dim pvmRech As PVModul
        Dim pvmRechTRICF As PVModulTRICF
        Dim pvmLink As PVModul
        Dim pvmLinkTRICF As PVModulTRICF
        Dim rplusEintrag As KeyValuePair(Of Integer, System.Tuple(Of Boolean, Boolean))

        ' Maps each distinct Left_cm*10 value to a 1-based column number in ascending order, so
        ' modules in different rows with the same left coordinate share a column. Example: left
        ' edges 0, 170, 0 and 340 give keys 0, 1700 and 3400, numbered 1, 2 and 3.
        spaltenDic = New Dictionary(Of Single, Integer)
        b = (From m In PvModule
             Group By spaltenPos = m.Left_cm * 10 Into Group
             Order By spaltenPos
             Select spaltenPos).ToList()
        For spaltenNr = 1 To b.Count
            If Not spaltenDic.ContainsKey(b(spaltenNr - 1)) Then
                spaltenDic.Add(b(spaltenNr - 1), spaltenNr)
            End If
        Next

        ' Same numbering for rows, keyed by Top_cm*10, so the topmost distinct coordinate is row
        ' 1; modules whose tops differ even slightly land in separate rows.
        reihenDic = New Dictionary(Of Single, Integer)
        c = (From m In PvModule
             Group By reihenPos = m.Top_cm * 10 Into Group
             Order By reihenPos
             Select reihenPos).ToList()
        For reihenNr = 1 To c.Count
            If Not reihenDic.ContainsKey(c(reihenNr - 1)) Then
                reihenDic.Add(c(reihenNr - 1), reihenNr)
            End If
        Next

        rplus = New List(Of KeyValuePair(Of Integer, System.Tuple(Of Boolean, Boolean)))
        PvModGrund = New Dictionary(Of Integer, PVModul)
        ' Sorting by left before grouping keeps each row's list ordered left to right, because
        ' grouping keeps the source order, and the groups themselves are sorted by top. Every
        ' module type is included, so row lengths and positions count non-TRICF modules too.
        reihe = (From m In PvModule
                 Order By m.Left_cm * 10
                 Group By reihenPos = m.Top_cm * 10 Into Group
                 Order By reihenPos).ToDictionary(Function(grp) grp.reihenPos, Function(grp) grp.Group.ToList())

        For i = 0 To reihe.Count - 1
            ' Relies on the dictionary's values being enumerated in insertion order, which here is
            ' top to bottom.
            reihenliste = reihe.Values.ElementAtOrDefault(i)
            For j = 0 To reihenliste.Count - 1
                ' Only PVModulTRICF modules get data, a zone or a position here; other types still
                ' count in row lengths and indices and are passed over in the walks below.
                If TypeOf reihenliste(j) Is PVModulTRICF Then
                    pvmTRICF = DirectCast(reihenliste(j), PVModulTRICF)
                    If Not PvModGrund.ContainsKey(pvmTRICF.ModulId) Then
                        daten = New Modulfelddaten
                        ' AnzahlModuleSenkrecht is the number of rows in the field, and
                        ' AnzahlModuleWaagrecht is the number of modules in this module's own row.
                        daten.AnzahlModuleSenkrecht = reihe.Count
                        daten.AnzahlModuleWaagrecht = reihenliste.Count
                        ' IndexReihe and IndexSpalte are 1-based positions within the row
                        ' grouping, while the Modulfeld indices come from the field-wide
                        ' numbering. Example: a row whose first module sits in the field's third
                        ' column gives IndexSpalte 1 but IndexSpalteModulfeld 3.
                        daten.IndexReihe = i + 1
                        daten.IndexSpalte = j + 1
                        daten.IndexSpalteModulfeld = spaltenDic(pvmTRICF.Left_cm * 10)
                        daten.IndexReiheModulfeld = reihenDic(pvmTRICF.Top_cm * 10)
                        ' The row's horizontal extent is the smallest left edge and the largest
                        ' right edge of its modules, while the vertical edges are this module's
                        ' own.
                        daten.ModulfeldLinkeKante_cm = reihenliste.Select(Function(m) m.Left_cm * 10).Min()
                        daten.ModulfeldRechteKante_cm = reihenliste.Select(Function(m) m.Right_cm * 10).Max()
                        daten.ModulfeldObereKante_cm = pvmTRICF.Top_cm * 10
                        daten.ModulfeldUntereKante_cm = pvmTRICF.Bottom_cm * 10
                        ' sizeInMM is divided by 10, so a width of 1000 mm becomes 100.
                        daten.Modulbreite_cm = CSng(pvmTRICF.sizeInMM.Width / 10)
                        pvmTRICF.Modulfelddaten = daten

                        ' Only the first and last module of the top row stay outside this check;
                        ' every module in a lower row, and every inner module of the top row, is
                        ' examined. Example: in a top row of four, j = 0 and j = 3 are skipped,
                        ' and j = 1 and 2 are checked.
                        randbereich = False
                        If i <> 0 Then
                            randbereich = True
                        ElseIf j <> 0 AndAlso j <> reihenliste.Count - 1 Then
                            randbereich = True
                        End If

                        If randbereich Then
                            ' The over-5 m branch takes precedence, so the 1–5 m branch below runs
                            ' only when no side reaches over 5 m.
                            If pvmTRICF.StatusAbstandKumunliert.Contains(EnumStatusAbstaende.Groesser5Meter) Then
                                ' The two corner tests are independent, and either one is enough
                                ' to set Eck; the value can still be replaced further down.
                                If (pvmTRICF.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter OrElse pvmTRICF.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter) _
                                    AndAlso pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                                    pvmTRICF.Bereich = Bereich.Eck
                                End If
                                If pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter _
                                    AndAlso (pvmTRICF.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse pvmTRICF.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter) Then
                                    pvmTRICF.Bereich = Bereich.Eck
                                End If

                                ' With a bottom gap over 5 m, the side gaps decide whether a run
                                ' is recorded for separate treatment. Otherwise, the side gaps
                                ' alone decide which neighbours are updated.
                                If pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter Then
                                    If pvmTRICF.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter AndAlso Not pvmTRICF.IstGesondertBehandelt Then
                                        oben = pvmTRICF.Top_cm * 10
                                        links = pvmTRICF.Left_cm * 10
                                        rechts = pvmTRICF.Right_cm * 10
                                        ' Walks the row from the module after this one.
                                        ' It widens rechts over each PVModulTRICF whose bottom gap
                                        ' is also over 5 m and stops at the first one that isn't.
                                        ' Other module types are passed over without stopping.
                                        reihenlisteRechts = reihe.Values.ElementAtOrDefault(i)
                                        For indexRechts = j + 1 To reihenlisteRechts.Count - 1
                                            pvmNachRechts = TryCast(reihenlisteRechts(indexRechts), PVModulTRICF)
                                            If pvmNachRechts IsNot Nothing Then
                                                If pvmNachRechts.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter Then
                                                    rechts = pvmNachRechts.Right_cm * 10
                                                Else
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        ' rplus is both passed in and extended, so each call sees
                                        ' the entries recorded before it.
                                        rplus.Add(GesondertenBereichVermerken(rplus, oben, links, rechts, True, False))
                                    End If

                                    ' This is not an ElseIf, so a module with over 5 m on both
                                    ' sides records both a rightward and a leftward run; the flag
                                    ' is read again after the rightward entry was recorded.
                                    If pvmTRICF.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso Not pvmTRICF.IstGesondertBehandelt Then
                                        oben2 = pvmTRICF.Top_cm * 10
                                        links2 = pvmTRICF.Left_cm * 10
                                        rechts2 = pvmTRICF.Right_cm * 10
                                        reihenlisteLinks = reihe.Values.ElementAtOrDefault(i)
                                        ' Same walk towards the left, starting at the
                                        ' module before this one.
                                        For indexLinks = j - 1 To 0 Step -1
                                            pvmNachLinks = TryCast(reihenlisteLinks(indexLinks), PVModulTRICF)
                                            If pvmNachLinks IsNot Nothing Then
                                                If pvmNachLinks.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter Then
                                                    links2 = pvmNachLinks.Left_cm * 10
                                                Else
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        rplus.Add(GesondertenBereichVermerken(rplus, oben2, links2, rechts2, False, True))
                                    End If

                                    ' Compares the enum's underlying numbers, so Stoer is set only
                                    ' when the statuses on both sides have a value below 4.
                                    If CInt(pvmTRICF.StatusAbstandRechts) < 4 AndAlso CInt(pvmTRICF.StatusAbstandLinks) < 4 AndAlso Not pvmTRICF.IstGesondertBehandelt Then
                                        pvmTRICF.Bereich = Bereich.Stoer
                                    End If
                                ElseIf pvmTRICF.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter Then
                                    AktualisiereNachbarModule(pvmTRICF)
                                    'Alle Nachbarn gestört , für überprüfungen uninteressant
                                    For Each pvmRech In pvmTRICF.RechteNachbarn
                                        pvmRechTRICF = TryCast(pvmRech, PVModulTRICF)
                                        If pvmRechTRICF IsNot Nothing Then
                                            pvmRechTRICF.Bereich = Bereich.Stoer
                                        End If
                                    Next pvmRech
                                ElseIf pvmTRICF.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter Then
                                    AktualisiereNachbarModule(pvmTRICF)
                                    'Alle Nachbarn gestört , für überprüfungen uninteressant
                                    For Each pvmLink In pvmTRICF.LinkeNachbarn
                                        pvmLinkTRICF = TryCast(pvmLink, PVModulTRICF)
                                        If pvmLinkTRICF IsNot Nothing Then
                                            pvmLinkTRICF.Bereich = Bereich.Stoer
                                        End If
                                    Next pvmLink
                                ElseIf pvmTRICF.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter _
                                    OrElse pvmTRICF.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                                    ' This branch updates the neighbours but sets no Bereich
                                    ' itself.
                                    AktualisiereNachbarModule(pvmTRICF)
                                End If
                            ElseIf pvmTRICF.StatusAbstandKumunliert.Contains(EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter) Then
                                ' A bottom gap of 1–5 m gives Eck when a side gap is also 1–5 m,
                                ' and Stoer otherwise.
                                If pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                                    If pvmTRICF.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter _
                                        OrElse pvmTRICF.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                                        pvmTRICF.Bereich = Bereich.Eck
                                    Else
                                        pvmTRICF.Bereich = Bereich.Stoer
                                    End If
                                End If

                                ' A neighbour update needs the side gap to be 1–5 m while both the
                                ' top and bottom gaps are Normal, under 1 m or equal to a module
                                ' unit. When both sides qualify, AktualisiereNachbarModule is
                                ' called twice.
                                If pvmTRICF.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter _
                                    AndAlso (pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Normal OrElse pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Kleiner1Meter OrElse pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung) _
                                    AndAlso (pvmTRICF.StatusAbstandOben = EnumStatusAbstaende.Normal OrElse pvmTRICF.StatusAbstandOben = EnumStatusAbstaende.Kleiner1Meter OrElse pvmTRICF.StatusAbstandOben = EnumStatusAbstaende.GleichModulEinheitAbmessung) Then
                                    AktualisiereNachbarModule(pvmTRICF)
                                End If
                                If pvmTRICF.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter _
                                    AndAlso (pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Normal OrElse pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.Kleiner1Meter OrElse pvmTRICF.StatusAbstandUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung) _
                                    AndAlso (pvmTRICF.StatusAbstandOben = EnumStatusAbstaende.Normal OrElse pvmTRICF.StatusAbstandOben = EnumStatusAbstaende.Kleiner1Meter OrElse pvmTRICF.StatusAbstandOben = EnumStatusAbstaende.GleichModulEinheitAbmessung) Then
                                    AktualisiereNachbarModule(pvmTRICF)
                                End If
                            End If
                        End If

                        ' These tests run for every TRICF module, whether or not it passed the
                        ' randbereich check, and the first one that holds overrides any Bereich
                        ' set above. If none holds, the earlier value stays. Corner is tried
                        ' before blue edge, and blue edge before red.
                        If istPvmInGelberEckbereich(daten, pvmTRICF, True, True) Then
                            pvmTRICF.Bereich = Bereich.Eck
                        ElseIf istPvmInBlauerRandbereich(daten, pvmTRICF, True, True) Then
                            pvmTRICF.Bereich = Bereich.Rand
                        ElseIf istPvmInRoterRandbereich(daten, pvmTRICF, True, True) Then
                            pvmTRICF.Bereich = Bereich.Stoer
                        End If

                        ' X is the module's 1-based position in its row and Y is its row number,
                        ' not the field-wide column and row.
                        px = New Drawing.Point(daten.IndexSpalte, daten.IndexReihe)
                        setzeModulposition(px, pvmTRICF.Ausrichtung, pvmTRICF.ModulId)
                    End If
                End If
            Next j
        Next i

        ' Applied after the loop, so that nothing later in this method reassigns what these calls
        ' change; each entry passes its key and the two direction flags.
        For Each rplusEintrag In rplus
            GesondertenBereichSetzen(rplusEintrag.Key, rplusEintrag.Value.Item1, rplusEintrag.Value.Item2)
        Next
    End Sub
End Class
End Namespace
