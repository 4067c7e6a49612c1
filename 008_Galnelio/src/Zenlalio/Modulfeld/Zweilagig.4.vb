' Lays out the insert rails (Einlegeschienen) of a two-layer module field from the drawn PV
' modules and roof constructions, appending the resulting Rail objects to the caller's list. One
' procedure places rail lines on a thinned-out subset of the roof constructions themselves. The
' other spaces rail lines freely across the field width or height. Both collect, for each rail
' position in cm, the stretches of that line covered by modules and merge them with
' Strecke.bildeStrecken. They then scale position and stretches by 10 to mm and hand each line to
' SchieneNachDehungsfugeBauen together with Gestellsystem.Dehnungsfuge. The Schienen list is only
' appended to, so rails already in it are kept.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
Partial Public Class Zweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Places one rail line on each selected roof construction: at its leftInCM when constructions
    ''' run vertically, and at top_cm(True) otherwise. Modules count for a construction only if they
    ''' straddle it strictly, so a module edge lying exactly on the construction does not count. Two
    ''' selected constructions with the same key position make Dictionary.Add throw
    ''' ArgumentException.
    ''' </summary>
    Public Sub setzeGrundSchienenParalellZurDk(ByRef Schienen As List(Of Rail),
                                            ByVal PvModule As List(Of PVModul),
                                            ByVal DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion),
                                            ByVal MaximaleBreite_m As Decimal,
                                            ByVal MaximaleHoehe_m As Decimal,
                                            ByVal MaximalerBefestigungsMittelabstandErsteDimension_m As Decimal,
                                            ByVal schienenbreite_m As Decimal,
                                            ByVal BreiteDachkonstruktion_m As Decimal,
                                            ByVal skalierungsFaktor As Single,
                                            ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente,
                                            ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                            ByVal p_OffsetEinlegeschienen_cm As Double)

        'Abbruch wenn keine DKs übergeben werden
        If DachKonstruktionen.Count = 0 Then Exit Sub

        'Dictionary mit Startpositionen der Schiene als Key. Values sind die Start- und Endezahlen der "Segmente" der U-Eisen.
        Dim UEisenStartUndEndHorizontal As New Dictionary(Of Double, List(Of Strecke))
        Dim UEisenStartUndEndVertikal As New Dictionary(Of Double, List(Of Strecke))

        'alle Dachkonstruktionen
        Dim alleDris As New List(Of Dachkonstruktion)(DachKonstruktionen)
        'nur die, die Belegt sind
        Dim dris As New List(Of Dachkonstruktion)

        'wie viele DKs benötigen wir
        Dim benoetigteAnzahlDris As Integer = 0
        ' Minimum count so that no gap exceeds the allowed spacing, plus one for the closing end.
        ' For example, 5 m width at 1.2 m spacing gives Ceiling(4.17) + 1 = 6. The operands are
        ' Decimal, so a spacing of zero throws DivideByZeroException.
        If DachKonstruktionenAusrichtungVertikal Then
            benoetigteAnzahlDris = Math.Ceiling(MaximaleBreite_m / MaximalerBefestigungsMittelabstandErsteDimension_m) + 1
        Else
            benoetigteAnzahlDris = Math.Ceiling(MaximaleHoehe_m / MaximalerBefestigungsMittelabstandErsteDimension_m) + 1
        End If

        'wenn wir was rausschmeißen können
        If benoetigteAnzahlDris < alleDris.Count Then
            ' Thinning loop: each pass picks benoetigteAnzahlDris constructions evenly by list
            ' index and checks the largest real gap between them. If the gap is too large, one
            ' more construction is added and the pick is redone. The loop ends at the latest when
            ' the count reaches the list size.
            Dim fertig As Boolean = False
            While Not fertig
                'auf so und so viele passt die Breite
                Dim maximaleBreite As Double = alleDris.Count - 1
                Dim steps As Double = maximaleBreite / (benoetigteAnzahlDris - 1)
                Dim tempDKs As New List(Of Dachkonstruktion)

                ' The index step is a Double and each pick is rounded with Math.Round, which
                ' rounds halves to even. With 7 constructions and 3 needed, the step is 3 and the
                ' indexes are 0, 3, 6. With 5 needed, the step is 1.5, giving 0, 1.5, 3, 4.5, 6,
                ' rounded to 0, 2, 3, 4, 6. The +0.01 keeps the last index from being lost to
                ' floating error in the summed steps.
                For fuer As Double = 0 To maximaleBreite + 0.01 Step steps
                    dris.Add(alleDris(Math.Round(fuer)))
                Next

                ' Each position is taken from topInCM or leftInCM according to that construction's
                ' own istHorizontal flag, then sorted. This makes the gap check correct even if
                ' the list is not ordered by position.
                Dim leftSortierenTemp As New List(Of Double)
                For Each item In dris
                    If item.istHorizontal Then
                        leftSortierenTemp.Add(item.topInCM)
                    Else
                        leftSortierenTemp.Add(item.leftInCM)
                    End If
                Next
                leftSortierenTemp.Sort()
                Dim groessterAbstand As Double = GestellsystemFunktionen.findeGroesstenArrayAbstand(leftSortierenTemp.ToArray)
                ' The gap is in cm and the limit in m, hence the division by 100. Once the count
                ' has grown to the list size, every construction is used.
                If groessterAbstand / 100 <= MaximalerBefestigungsMittelabstandErsteDimension_m OrElse benoetigteAnzahlDris >= alleDris.Count Then
                    fertig = True

                    If benoetigteAnzahlDris >= alleDris.Count Then
                        dris = alleDris
                    End If

                Else
                    'noch eine aufnehmen
                    benoetigteAnzahlDris += 1
                    'zurücksetzen
                    dris = New List(Of Dachkonstruktion)
                End If
            End While
        Else
            ' No construction can be dropped, so every one becomes a rail position.
            dris = alleDris

        End If


        If DachKonstruktionenAusrichtungVertikal Then
            ' Walking backwards only changes the order in which columns enter the dictionaries,
            ' and with it the order of the appended rails.
            For i As Integer = dris.Count - 1 To 0 Step -1
                Dim missbrauch = dris(i)

                Dim streckenHorizontal As New List(Of Strecke)
                Dim streckenVertikal As New List(Of Strecke)

                Dim moduleInSpaltenGruppe As List(Of PVModul) = PvModule.FindAll(Function(pv) ((pv.Right_cm > missbrauch.leftInCM AndAlso pv.Left_cm < missbrauch.leftInCM))) 'Module finden, die zur gerade zu bearbeitenden Spalte gehören.

                'Für die Spalte muss eine Liste mit Strecken gebildet werden, die erklären, welche Bereiche der Spalte ein Modul bedeckt.
                If moduleInSpaltenGruppe.Count <> 0 Then
                    Dim EndeUEisen As Double
                    Dim startUEisen As Double
                    For Each Modul In moduleInSpaltenGruppe
                        ' The vertical stretch is the module itself. The horizontal one runs on to
                        ' the bottom of the first lower neighbour found in the same column. For
                        ' example, modules at 0–170 and 172–342 give 0–342 and 172–342, so the 2
                        ' cm seam between them is covered by a stretch.
                        startUEisen = Modul.Top_cm
                        EndeUEisen = Modul.Bottom_cm
                        streckenVertikal.Add(New Strecke(startUEisen, EndeUEisen))

                        For Each pvNachbar In Modul.UntereNachbarn
                            If moduleInSpaltenGruppe.Contains(pvNachbar) Then
                                EndeUEisen = pvNachbar.Bottom_cm
                                Exit For
                            End If
                        Next

                        streckenHorizontal.Add(New Strecke(startUEisen, EndeUEisen))
                    Next
                    streckenHorizontal = Strecke.bildeStrecken(streckenHorizontal)

                    streckenVertikal = Strecke.bildeStrecken(streckenVertikal) 'verschmelzen aller Strecken, die ein zusammenhängendes Intervall beschreiben, auch wenn es bisher durch mehrere Module bedeckt wurde.
                    ' Only columns with at least one module get an entry. Rails are built from the
                    ' horizontal dictionary alone.
                    UEisenStartUndEndHorizontal.Add(missbrauch.leftInCM, streckenHorizontal)
                    UEisenStartUndEndVertikal.Add(missbrauch.leftInCM, streckenVertikal)
                End If
            Next

            Dim versch As Double = BreiteDachkonstruktion_m * 50
            For Each Spalte In UEisenStartUndEndHorizontal
                Dim streckenTempAngepasst As New List(Of Strecke)
                For Each item In Spalte.Value
                    ' The key and its stretches go from cm to mm together, so a column at 250 cm
                    ' becomes 2500 mm.
                    streckenTempAngepasst.Add(New Strecke(item.Start * 10, item.Ende * 10)) 'hier werden cm in mm umgerechnet

                Next
                ' Not DachKonstruktionenAusrichtungVertikal is False in this branch and True in
                ' the row branch. It is passed as the orientation flag of
                ' SchieneNachDehungsfugeBauen.
                Schienen.AddRange(SchieneNachDehungsfugeBauen(Spalte.Key * 10, streckenTempAngepasst, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not DachKonstruktionenAusrichtungVertikal, enumArtDerSchiene.Einlegeschiene))
            Next
        Else
            For Each DK In dris
                Dim missbrauch = DK

                Dim streckenVertikal As New List(Of Strecke)
                ' Row variant: modules must straddle the construction's topInCM strictly.
                ' Stretches run from Left to Right, extended to the right edge of the first right
                ' neighbour in the same row.
                Dim modulePlusOffsetInZeileGruppe As List(Of PVModul) = PvModule.FindAll(Function(pv) (pv.Bottom_cm > (missbrauch.topInCM) AndAlso pv.Top_cm < (missbrauch.topInCM)))
                Dim streckeOffsetGesamt As New List(Of Strecke)
                ' The dictionary key comes from top_cm(True), while module selection uses topInCM,
                ' so the rail line and the selection line can differ.
                Dim offsetVerschiebung As Double = missbrauch.top_cm(True)

                If modulePlusOffsetInZeileGruppe.Count <> 0 Then
                    Dim startuntereUeisenhorizontal As Double
                    Dim EndeuntereUeisenhorizontal As Double
                    For Each Modul In modulePlusOffsetInZeileGruppe
                        startuntereUeisenhorizontal = Modul.Left_cm
                        EndeuntereUeisenhorizontal = Modul.Right_cm
                        streckeOffsetGesamt.Add(New Strecke(startuntereUeisenhorizontal, EndeuntereUeisenhorizontal)) 'eine Strecke wird hinzugefügt, auch wenn später verschmilzt!
                        For Each nachbar In Modul.RechteNachbarn 'prüfen, ob Nachbar im selben Bereich liegt.
                            If modulePlusOffsetInZeileGruppe.Contains(nachbar) Then
                                EndeuntereUeisenhorizontal = nachbar.Right_cm
                                Exit For
                            End If
                        Next
                        streckenVertikal.Add(New Strecke(startuntereUeisenhorizontal, EndeuntereUeisenhorizontal))

                    Next
                    streckenVertikal = Strecke.bildeStrecken(streckenVertikal)

                    streckeOffsetGesamt = Strecke.bildeStrecken(streckeOffsetGesamt) 'verschmelzen aller Strecken, die ein zusammenhängendes Intervall beschreiben, auch wenn es bisher durch mehrere Module bedeckt wurde
                    'Dictionary befüllen, in das Key = StartY des U-Eisens und denen ihre Offsetstrecke übergeben wird.
                    UEisenStartUndEndHorizontal.Add(offsetVerschiebung, streckenVertikal)
                    ' Keyed by the construction's position, so two constructions giving the same
                    ' top_cm(True) value make Add throw.
                    UEisenStartUndEndVertikal.Add(offsetVerschiebung, streckeOffsetGesamt)
                End If
            Next

            Dim versch As Double = BreiteDachkonstruktion_m * 50
            For Each Zeile In UEisenStartUndEndHorizontal
                Dim streckenTempAngepasst As New List(Of Strecke)
                For Each item In Zeile.Value
                    streckenTempAngepasst.Add(New Strecke(item.Start * 10, item.Ende * 10)) 'hier werden cm in mm umgerechnet
                Next
                Schienen.AddRange(SchieneNachDehungsfugeBauen(Zeile.Key * 10, streckenTempAngepasst, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not DachKonstruktionenAusrichtungVertikal, enumArtDerSchiene.Einlegeschiene))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Places rail lines independently of the construction positions. For upright modules they are
    ''' spread from Links_m across MaximaleBreite_m; otherwise from Oben_m down MaximaleHoehe_m. The
    ''' rail count is raised until rails times columns reach the required fixing count. In the row
    ''' case, extra lines are also added along the top and bottom module edges.
    ''' </summary>
    Public Sub setzeGrundSchienenFrei(ByRef Schienen As List(Of Rail),
                                      ByVal PvModule As List(Of PVModul),
                                      ByVal DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion),
                                      ByVal MaximaleBreite_m As Decimal,
                                      ByVal MaximaleHoehe_m As Decimal,
                                      ByVal MaximalerBefestigungsMittelabstandErsteDimension_m As Decimal,
                                      ByVal KragarmEindimensional_m As Decimal,
                                      ByVal GeneratorFlaeche_m2 As Decimal,
                                      ByVal getHakenProQmTheoretisch As Decimal,
                                      ByVal schienenbreite_m As Decimal,
                                      ByVal Links_m As Decimal,
                                      ByVal Oben_m As Decimal,
                                      ByVal BreiteDachkonstruktion_m As Decimal,
                                      ByVal skalierungsFaktor As Single,
                                      ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente,
                                      ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                      ByVal ModulausrichtungHochkant As Boolean,
                                      ByVal p_JedeXDK As Integer,
                                      ByVal p_OffsetEinlegeschienen_cm As Double)

        'Ansatz: alle Dachkonstruktionen als verfügbare Positionen (in cm). Die Einlegschienen je zur Hälfte auf das Modulfeld-Ende und Anfang bauen und dazwischen verteilen. Maximalabstand zur Dachkonstruktion ist Mittenabstand bezogen. Also maximal die halbe Modulgröße in cm.
        Dim MaximalerMittenAbstandInCM As Double = (MaximalerBefestigungsMittelabstandErsteDimension_m * 100)
        Dim spalten As Integer
        ' A value of 1 or -1 means every construction counts as a column. Otherwise every
        ' p_JedeXDK-th one counts, rounded up: 7 constructions with 3 give Ceiling(2.33) = 3.
        If p_JedeXDK = 1 OrElse p_JedeXDK = -1 Then
            spalten = DachKonstruktionen.Count
        Else
            spalten = Math.Ceiling(DachKonstruktionen.Count / p_JedeXDK)
        End If

        '1. U-Eisen senkrecht zu Dachkonstruktionen ("Standschienen")
        If ModulausrichtungHochkant Then
            ' The start count follows the minimum spacing rule, e.g. 10 m width at 1.2 m spacing
            ' gives Ceiling(8.33) + 1 = 10.
            Dim anzahlUEisen As Integer = Math.Ceiling((MaximaleBreite_m * 100 / MaximalerMittenAbstandInCM)) + 1
            Dim UEisenStartUndEndHorizontal As New Dictionary(Of Double, List(Of Strecke))
            Dim UEisenStartUndEndVertikal As New Dictionary(Of Double, List(Of Strecke))
            Dim vsatzTemp As Single = KragarmEindimensional_m * 100

            Dim vsatz As Single = Links_m * 100 + vsatzTemp
            Dim anzahlNichtWendigeUEisen As Integer = anzahlUEisen * spalten

            ' Required fixings are area times hooks per m², rounded up. Rails are added one at a
            ' time until rails times columns reach that number. For example, 50 m² at 0.8 gives
            ' 40: with 4 columns, 10 rails already reach it; with 3 columns, the count grows to 14
            ' (42). The spalten > 0 test stops the loop from running forever on an empty
            ' construction list.
            Dim anzahlNichtWendigeModulen As Integer = Math.Ceiling(GeneratorFlaeche_m2 * getHakenProQmTheoretisch)
            While spalten > 0 AndAlso anzahlNichtWendigeUEisen < anzahlNichtWendigeModulen

                anzahlUEisen += 1
                anzahlNichtWendigeUEisen = anzahlUEisen * spalten

            End While

            ' The spacing is recomputed so the first rail sits at Links_m and the last at Links_m
            ' plus the width minus one rail width. For 10 m, a 0.04 m rail and 10 rails, that is
            ' 996 / 9 = 110.67 cm.
            MaximalerMittenAbstandInCM = (MaximaleBreite_m - schienenbreite_m) * 100 / (anzahlUEisen - 1)

            For sparren As Integer = 0 To anzahlUEisen - 1
                ' Despite its name, this is a horizontal position in cm, held as a Single.
                Dim YUEisen As Single = Links_m * 100 + (sparren * MaximalerMittenAbstandInCM)
                Dim streckenHorizontal As New List(Of Strecke)
                Dim streckenVertikal As New List(Of Strecke)
                ' Modules whose span contains the rail position, with the left edge exclusive and
                ' the right edge inclusive. A rail lying exactly on a seam is therefore counted
                ' for the left module only.
                Dim UEisenGruppe As List(Of PVModul) = PvModule.FindAll(
                Function(pv) (pv.Left_cm < YUEisen AndAlso pv.Right_cm >= YUEisen))

                If UEisenGruppe.Count <> 0 Then
                    Dim startUEisen As Double
                    Dim EndeUEisen As Double
                    For Each Modul In UEisenGruppe
                        startUEisen = Modul.Top_cm
                        EndeUEisen = Modul.Bottom_cm
                        streckenVertikal.Add(New Strecke(startUEisen, EndeUEisen))

                        For Each pvNachbar In Modul.UntereNachbarn
                            If UEisenGruppe.Contains(pvNachbar) Then
                                EndeUEisen = pvNachbar.Bottom_cm
                                Exit For
                            End If
                        Next

                        ' The stretch is extended to the bottom of the first lower neighbour in
                        ' the group, as in the construction-based variant.
                        streckenHorizontal.Add(New Strecke(startUEisen, EndeUEisen))
                    Next
                    streckenHorizontal = Strecke.bildeStrecken(streckenHorizontal)
                    streckenVertikal = Strecke.bildeStrecken(streckenVertikal)
                    UEisenStartUndEndHorizontal.Add(YUEisen, streckenHorizontal)
                    UEisenStartUndEndVertikal.Add(YUEisen, streckenVertikal)
                End If
            Next

            Dim BreiteDKcm As Double = BreiteDachkonstruktion_m * 100
            For Each Spalte In UEisenStartUndEndHorizontal
                Dim streckenTempAngepasst As New List(Of Strecke)
                For Each item In Spalte.Value
                    streckenTempAngepasst.Add(New Strecke(item.Start * 10, item.Ende * 10))
                Next
                ' Not ModulausrichtungHochkant is False here and True in the row branch.
                Schienen.AddRange(SchieneNachDehungsfugeBauen(Spalte.Key * 10, streckenTempAngepasst, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not ModulausrichtungHochkant, enumArtDerSchiene.Einlegeschiene))

            Next
        Else
            '2. U-Eisen parallel zu Dachkonstruktionen ("Querschienen")
            Dim anzahlUEisen As Integer = Math.Ceiling((MaximaleHoehe_m * 100 / MaximalerMittenAbstandInCM)) + 1
            Dim UEisenStartUndEndHorizontal As New Dictionary(Of Double, List(Of Strecke))
            Dim vsatzTemp As Single = KragarmEindimensional_m * 100
            Dim vsatz As Single = Oben_m * 100 + vsatzTemp
            ' Starts at spalten, not rails times columns, so the first check counts one rail per
            ' column; later passes use the product. For example, with 4 columns, 40 required and 4
            ' rails, the first check is 4 < 40. The count then rises to 5 (20) and so on up to 10
            ' (40).
            Dim anzahlNichtWendigeUEisen As Integer = spalten 'muss ja nur 1 pro Reihe liegen
            Dim anzahlNichtWendigeModulen As Integer = Math.Ceiling(GeneratorFlaeche_m2 * getHakenProQmTheoretisch)
            While spalten > 0 AndAlso anzahlNichtWendigeUEisen < anzahlNichtWendigeModulen
                anzahlUEisen += 1
                anzahlNichtWendigeUEisen = anzahlUEisen * spalten
            End While
            ' Forces at least two rails, so the spacing division below is never by zero.
            If anzahlUEisen = 1 Then
                anzahlUEisen += 1
            End If
            ' Same end-to-end spacing as for columns: 3 m height, a 0.04 m rail and 4 rails give
            ' 296 / 3 = 98.67 cm.
            MaximalerMittenAbstandInCM = (MaximaleHoehe_m - schienenbreite_m) * 100 / (anzahlUEisen - 1)

            For sparren As Integer = 0 To anzahlUEisen - 1
                Dim Yuntereueisen As Single = Oben_m * 100 + (sparren * MaximalerMittenAbstandInCM)
                Dim streckenHorizontal As New List(Of Strecke)
                Dim UEisenGruppe As List(Of PVModul) = PvModule.FindAll(
                Function(Modul) ((Modul.Top_cm < (Yuntereueisen + 10)) AndAlso Modul.Bottom_cm >= Yuntereueisen))
                UEisenGruppe.Clear()

                ' The group is rebuilt here with an inclusive test. A module counts if its top is
                ' at most the rail position plus 10 cm and its bottom is at least the rail
                ' position.
                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    If pv.Top_cm <= Yuntereueisen + 10 AndAlso pv.Bottom_cm >= Yuntereueisen Then
                        UEisenGruppe.Add(pv)
                    End If
                Next

                If UEisenGruppe.Count <> 0 Then
                    Dim startUEisen As Double
                    Dim EndeUEisen As Double
                    For Each Modul In UEisenGruppe
                        startUEisen = Modul.Left_cm
                        EndeUEisen = Modul.Right_cm
                        ' The stretch runs to the right edge of the first right neighbour in the
                        ' group, bridging the seam before bildeStrecken merges the stretches.
                        For Each pvNachbar In Modul.RechteNachbarn
                            If UEisenGruppe.Contains(pvNachbar) Then
                                EndeUEisen = pvNachbar.Right_cm
                                Exit For
                            End If
                        Next

                        streckenHorizontal.Add(New Strecke(startUEisen, EndeUEisen))
                    Next
                    streckenHorizontal = Strecke.bildeStrecken(streckenHorizontal)
                    UEisenStartUndEndHorizontal.Add(Yuntereueisen, streckenHorizontal)
                End If
            Next

            ' linksO and linksU are handed to streckenSetzenY with each top or bottom edge line.
            ' They are also checked before a module is handled, so module IDs they contain are
            ' skipped for that edge.
            Dim linksO As New List(Of Integer)
            Dim linksU As New List(Of Integer)

            For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                Dim pvTop As Double = pv.Top_cm
                ' The bottom edge line is placed one construction width short of the module
                ' bottom, with the width passed through Single.
                Dim pvBottom As Double = pv.Bottom_cm - CSng(BreiteDachkonstruktion_m * 100)


                'oben
                If Not pv.hatOberenNachbar AndAlso Not linksO.Contains(pv.ID) Then
                    Dim bereitsTop As Double = -1
                    For Each ms As KeyValuePair(Of Double, List(Of Strecke)) In UEisenStartUndEndHorizontal
                        ' An edge line within one construction width of an existing line joins
                        ' that line instead of getting its own. For example, with a 0.06 m width,
                        ' a module top at 305 cm joins a rail at 300 cm. Exact matches fall inside
                        ' this tolerance, so the Add below never meets an existing key. A value of
                        ' -1 marks "no match found".
                        If Math.Abs(ms.Key - pvTop) <= BreiteDachkonstruktion_m * 100 Then
                            bereitsTop = ms.Key
                            Exit For
                        End If
                    Next

                    If bereitsTop = -1 Then 'wurde noch nicht eingebaut
                        UEisenStartUndEndHorizontal.Add(pvTop, GestellsystemFunktionen.streckenSetzenY(PvModule, pvTop, True, linksO))
                    Else 'Dies wurde bereits analog beim oberen Modul eingefügt --> nun die Neuen hinzufügen und wieder bilden
                        ' The new stretches are appended to the existing line and the whole list
                        ' is merged again, so overlaps with the spaced rail collapse.
                        UEisenStartUndEndHorizontal(bereitsTop).AddRange(GestellsystemFunktionen.streckenSetzenY(PvModule, pvTop, True, linksO))
                        UEisenStartUndEndHorizontal(bereitsTop) = Strecke.bildeStrecken(UEisenStartUndEndHorizontal(bereitsTop))
                    End If
                End If


                'unten
                If Not pv.hatUnterenNachbar AndAlso Not linksU.Contains(pv.ID) Then
                    Dim bereitsBottom As Double = -1
                    For Each ms As KeyValuePair(Of Double, List(Of Strecke)) In UEisenStartUndEndHorizontal
                        If Math.Abs(ms.Key - pvBottom) <= BreiteDachkonstruktion_m * 100 Then
                            bereitsBottom = ms.Key
                            Exit For
                        End If
                    Next

                    If bereitsBottom = -1 Then 'wurde noch nicht eingebaut
                        ' The bottom edge is handled like the top, with False and linksU.
                        UEisenStartUndEndHorizontal.Add(pvBottom, GestellsystemFunktionen.streckenSetzenY(PvModule, pvBottom, False, linksU))
                    Else 'Dies wurde bereits analog beim unteren Modul eingefügt --> nun die Neuen hinzufügen und wieder bilden
                        UEisenStartUndEndHorizontal(bereitsBottom).AddRange(GestellsystemFunktionen.streckenSetzenY(PvModule, pvBottom, False, linksU))
                        UEisenStartUndEndHorizontal(bereitsBottom) = Strecke.bildeStrecken(UEisenStartUndEndHorizontal(bereitsBottom))
                    End If
                End If

            Next

            ' Spaced rows and edge lines go through the same cm-to-mm conversion and rail
            ' building, here with the orientation flag True.
            For Each Zeile In UEisenStartUndEndHorizontal
                Dim streckenTempAngepasst As New List(Of Strecke)
                For Each item In Zeile.Value
                    streckenTempAngepasst.Add(New Strecke(item.Start * 10, item.Ende * 10)) 'hier werden cm in mm umgerechnet
                Next
                Schienen.AddRange(SchieneNachDehungsfugeBauen(Zeile.Key * 10, streckenTempAngepasst, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not ModulausrichtungHochkant, enumArtDerSchiene.Einlegeschiene))
            Next
        End If


    End Sub


End Class
End Namespace
