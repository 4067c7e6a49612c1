' Lays out ground rails and supports for a module field. setzeBodenschienen collects vertical rail
' lines from the module columns and keys each line by its x position in mm. It merges each line's
' y segments, cuts them at expansion joints into Rail controls via SchieneNachDehungsfugeBauen,
' and adds one support rail per segment that may be tied to a module. findeKeyLinks snaps
' left-edge x values onto existing keys, and FindeModulWelchesMehrAufStuezteLiegt picks between
' two modules. The parameterless wrappers feed the instance's rails, columns or rows, rail width,
' half module width and scale into the public overloads. Millimetre positions are divided by 10
' for Rail, and metre widths are multiplied by 100, which matches the _cm members compared against
' _mm values below.
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Zenlalio
Imports PVscout.Artikelverwaltung
Imports Galnelio.Dachzeichnung
Imports Zenlalio.Dachzeichnung
Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld
    ''' <summary>
    ''' Builds one or more Rail controls per segment; p_Referenzkante is the fixed cross coordinate
    ''' in mm (y for horizontal rails when p_schienenrichtung_quer is True, x otherwise), and each
    ''' segment supplies the running start and length in mm; every created rail is marked Selected.
    ''' </summary>
    Private Function SchieneNachDehungsfugeBauen(ByVal p_Referenzkante As Double, ByVal p_strecken As List(Of Strecke), ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge, ByVal p_Schienenbreite_m As Decimal, ByVal p_Skalierungsfaktor As Single, ByVal p_RoofElemente As RoofElemente, ByVal p_schienenrichtung_quer As Boolean, ByVal p_ArtDerSchiene As enumArtDerSchiene) As List(Of Controls.Rail)
        Dim t_rail As New List(Of Controls.Rail)
        If p_schienenrichtung_quer = True Then
            ' Segments go through Strecke.bildeStrecken first, so the rails follow its result
            ' rather than the raw list.
            Dim t_strecken As List(Of Strecke) = Strecke.bildeStrecken(p_strecken)
            For Each t_strecke In t_strecken
                '####### ggf Auftrennung in mehrere Schienen
                If (p_Dehnungsfuge.istXAktiv = True) AndAlso (t_strecke.Laenge > p_Dehnungsfuge.XAbstandBeginnNach_mm) Then
                    Dim t_pt As PointF
                    t_pt = New PointF(t_strecke.Start / 10, p_Referenzkante / 10)
                    Dim t_laenge As New SizeF(t_strecke.Laenge / 10, p_Schienenbreite_m * 100)
                    ' Number of full pieces, using the pitch of spacing plus joint width. Example:
                    ' length 5000, spacing 2000, joint 20 gives pitch 2020, Ceiling(2.475)=3,
                    ' minus 1 is 2 pieces, starting at Start and Start+2020, each 2000 long.
                    Dim t_anztl As Integer = Math.Ceiling(t_strecke.Laenge / CDbl(p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)) - 1
                    ' The remainder shrinks by one pitch per full piece, so the last piece covers
                    ' what is left. Because Ceiling(x)-1 < x, it is always above 0 and at most one
                    ' pitch.
                    Dim t_restlaenge As Double = t_strecke.Laenge
                    For i As Integer = 0 To t_anztl - 1
                        t_pt = New PointF((t_strecke.Start + (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * i) / 10, p_Referenzkante / 10)
                        t_laenge = New SizeF(p_Dehnungsfuge.XAbstandBeginnNach_mm / 10, p_Schienenbreite_m * 100)
                        Dim t_Schiene As New Controls.Rail(t_pt, p_Skalierungsfaktor, p_RoofElemente, t_laenge, New List(Of Integer), p_ArtDerSchiene)
                        t_Schiene.Selected = True
                        t_rail.Add(t_Schiene)
                        t_restlaenge -= (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)
                    Next
                    ' The final piece starts after the last pitch. In the 5000 example it starts
                    ' at Start+4040 and is 960 long, ending exactly at the segment end.
                    t_pt = New PointF((t_strecke.Start + (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * t_anztl) / 10, p_Referenzkante / 10)
                    t_laenge = New SizeF(t_restlaenge / 10, p_Schienenbreite_m * 100)
                    Dim t_Schienef As New Controls.Rail(t_pt, p_Skalierungsfaktor, p_RoofElemente, t_laenge, New List(Of Integer), p_ArtDerSchiene)
                    t_Schienef.Selected = True
                    t_rail.Add(t_Schienef)
                Else
                    Dim t_pt As New PointF(t_strecke.Start / 10, p_Referenzkante / 10)
                    Dim t_laenge As New SizeF(t_strecke.Laenge / 10, p_Schienenbreite_m * 100)
                    Dim t_Schiene As New Controls.Rail(t_pt, p_Skalierungsfaktor, p_RoofElemente, t_laenge, New List(Of Integer), p_ArtDerSchiene)
                    t_Schiene.Selected = True
                    t_rail.Add(t_Schiene)
                End If
            Next
            '############################## Schienenrichtung längs
        Else
            Dim t_strecken As List(Of Strecke) = Strecke.bildeStrecken(p_strecken)
            For Each t_strecke In t_strecken
                '####### ggf Auftrennung in mehrere Schienen
                If (p_Dehnungsfuge.istYAktiv) AndAlso (t_strecke.Laenge > p_Dehnungsfuge.YAbstandBeginnNach_mm) Then
                    Dim t_pt As New PointF(p_Referenzkante / 10, t_strecke.Start / 10)
                    Dim t_laenge As New SizeF(p_Schienenbreite_m * 100, t_strecke.Laenge / 10)
                    Dim t_anztl As Integer = Math.Ceiling(t_strecke.Laenge / CDbl(p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)) - 1
                    Dim t_restlaenge As Double = t_strecke.Laenge
                    For i As Integer = 0 To t_anztl - 1
                        t_pt = New PointF(p_Referenzkante / 10, (t_strecke.Start + (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * i) / 10)
                        t_laenge = New SizeF(p_Schienenbreite_m * 100, p_Dehnungsfuge.YAbstandBeginnNach_mm / 10)
                        Dim t_Schiene As New Controls.Rail(t_pt, p_Skalierungsfaktor, p_RoofElemente, t_laenge, New List(Of Integer), p_ArtDerSchiene)
                        t_Schiene.Selected = True
                        t_rail.Add(t_Schiene)
                        t_restlaenge -= (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)
                    Next
                    ' The remainder is positive whenever the segment length is, by the same
                    ' Ceiling argument as above.
                    If t_restlaenge > 0 Then
                        t_pt = New PointF(p_Referenzkante / 10, (t_strecke.Start + (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * t_anztl) / 10)
                        t_laenge = New SizeF(p_Schienenbreite_m * 100, t_restlaenge / 10)
                        Dim t_Schienef As New Controls.Rail(t_pt, p_Skalierungsfaktor, p_RoofElemente, t_laenge, New List(Of Integer), p_ArtDerSchiene)
                        t_Schienef.Selected = True
                        t_rail.Add(t_Schienef)
                    End If
                Else
                    Dim t_pt As New PointF(p_Referenzkante / 10, t_strecke.Start / 10)
                    Dim t_laenge As New SizeF(p_Schienenbreite_m * 100, t_strecke.Laenge / 10)
                    Dim t_Schiene As New Controls.Rail(t_pt, p_Skalierungsfaktor, p_RoofElemente, t_laenge, New List(Of Integer), p_ArtDerSchiene)
                    t_Schiene.Selected = True
                    t_rail.Add(t_Schiene)
                End If
            Next
        End If
        Return t_rail
    End Function
    ''' <summary>
    ''' Uses half the module width as the horizontal gap, so the right-hand rail offset below
    ''' shrinks by that amount plus the rail width.
    ''' </summary>
    Private Sub setzeBodenschienen()
        setzeBodenschienen(Me.Schienen, Me.ModulSpaltenVonLinks, Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.getModulBreite_m(Me.ModulausrichtungHochkant) / 2, RoofElemente, Me.Skalierungsfaktor, Me.MaximaleBreite_m)
    End Sub
    ''' <summary>
    ''' Collects rail lines per x key in a SortedDictionary, so keys are handled in ascending x.
    ''' Rails and supports are appended to the passed Schienen list; supports also go to the
    ''' instance's Stuetzen list.
    ''' </summary>
    Public Sub setzeBodenschienen(ByRef Schienen As List(Of Controls.Rail), ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of Controls.ModulSpalte)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single, ByVal Modulfeldbreite_m As Double)
        '########## überlagern bzw. überschreiben
        Dim t_kritische_x_abstaende As New List(Of Double)
        Dim t_Schienen As New SortedDictionary(Of Double, List(Of Strecke))
        ' (rail width + gap) in m times 500 is half their sum in mm. It is doubled again below, so
        ' the right-hand line sits (width + gap) × 1000 mm left of the column's right edge.
        Dim t_halbebreite As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500 '#### 1/2 der Breite dazu.
        ' Interior box positions in mm, from the field's left edge at the averaged box spacing,
        ' skipping the first and last box. With fewer than three boxes per row this adds none.
        For i As Integer = 1 To Me.Gestellsystem.getAnzahlBoxenProModulReihe(Modulfeldbreite_m) - 2
            t_kritische_x_abstaende.Add(Links_m * 1000 + Me.Gestellsystem.getBoxenabstandGemittelt(Modulfeldbreite_m) * 1000 * i)
        Next
        '############################# neue Punktelogik
        For Each spaltenliste In ModulSpaltenVonLinks.Values
            For Each modulspalte In spaltenliste
                Dim t_xp_links As Double = 0
                Dim t_xp_rechts As Double = 0
                ' Snaps the left edge onto an existing key within 2 mm, so adjacent columns with
                ' nearly equal edges share one rail line instead of two near-duplicate keys.
                t_xp_links = findeKeyLinks(t_Schienen.Keys.ToList, modulspalte.X_Links_mm, 2)
                ' The right-hand key is not snapped, so it only merges with an existing line on
                ' exact equality.
                t_xp_rechts = modulspalte.X_Rechts_mm - t_halbebreite * 2
                If t_Schienen.ContainsKey(t_xp_links) = False Then
                    t_Schienen.Add(t_xp_links, New List(Of Strecke))
                End If
                If t_Schienen.ContainsKey(t_xp_rechts) = False Then
                    t_Schienen.Add(t_xp_rechts, New List(Of Strecke))
                End If
                ' Each column contributes a segment starting 100 mm above its top edge and ending
                ' at its bottom edge.
                t_Schienen(t_xp_links).Add(New Strecke(modulspalte.Y_Oben_mm - 100, modulspalte.Y_Unten_mm))
                t_Schienen(t_xp_rechts).Add(New Strecke(modulspalte.Y_Oben_mm - 100, modulspalte.Y_Unten_mm))
                ' For each interior box position x1 to the right of the column's left edge, the
                ' middle line lies at x1 minus half the column width. Example: columns 1000 to
                ' 3000 and x1=2500 give 1000+2500-2000 = 1500.
                For Each xwert As Double In From x1 In t_kritische_x_abstaende Where modulspalte.X_Links_mm < x1 Select modulspalte.X_Links_mm + x1 - (modulspalte.X_Rechts_mm + modulspalte.X_Links_mm) / 2
                    Dim t_xp_mitte As Double = xwert
                    ' Non-positive middle positions are dropped.
                    If t_xp_mitte > 0 Then
                        If t_Schienen.ContainsKey(t_xp_mitte) = False Then
                            t_Schienen.Add(t_xp_mitte, New List(Of Strecke))
                        End If
                        t_Schienen(t_xp_mitte).Add(New Strecke(modulspalte.Y_Oben_mm - 100, modulspalte.Y_Unten_mm))
                    End If
                Next
            Next
        Next

        ' For each rail line, sorted segments are chained. A gap of at most
        ' VertikalAbstand_m(True) in mm joins two segments into one; a larger gap starts a new
        ' rail. Example: with a 20 mm limit, 0–1000 and 1015–2000 become 0–2000.
        For Each kvp In t_Schienen
            Dim t_ganzeStrecke As List(Of Strecke) = (From x1 In Strecke.bildeStrecken(kvp.Value) Order By x1.Start).ToList
            Dim t_strecklen As New List(Of Strecke)
            If t_ganzeStrecke.Count > 0 Then
                Dim t_vorhergehendeStrecke As Strecke = t_ganzeStrecke(0)
                Dim t_aktuelleStrecke As Strecke
                For i As Integer = 1 To t_ganzeStrecke.Count - 1
                    t_aktuelleStrecke = t_ganzeStrecke(i)
                    If Math.Abs(t_aktuelleStrecke.Start - t_vorhergehendeStrecke.Ende) <= Gestellsystem.VertikalAbstand_m(True) * 1000 Then
                        t_vorhergehendeStrecke = New Strecke(t_vorhergehendeStrecke.Start, t_aktuelleStrecke.Ende)
                        Continue For
                    Else
                        t_strecklen.Add(t_vorhergehendeStrecke)
                        t_vorhergehendeStrecke = t_aktuelleStrecke
                    End If
                Next
                t_strecklen.Add(t_vorhergehendeStrecke)
            End If
            ' Rails along y at this key, split at expansion joints as Klickbox rails.
            Schienen.AddRange(SchieneNachDehungsfugeBauen(kvp.Key, t_strecklen, Gestellsystem.Dehnungsfuge, SchienenbreiteEindimensional_m, skalierungsFaktor, RoofElemente, False, enumArtDerSchiene.Klickbox))
            ' Supports use the segments before gap-joining, so one joined rail can have several
            ' supports.
            For Each xSchiene As Strecke In t_ganzeStrecke
                ' Support sits 10 cm left of the rail key and is three times the rail width (m ×
                ' 300 gives cm), spanning the segment's y range.
                Dim t_ptStuetze As New PointF(kvp.Key / 10 - 10, xSchiene.Start / 10)
                Dim t_laengeStuetze As New SizeF(SchienenbreiteEindimensional_m * 300, xSchiene.Laenge / 10)
                Dim t_stuetze As New Controls.Rail(t_ptStuetze, skalierungsFaktor, RoofElemente, t_laengeStuetze, New List(Of Integer), enumArtDerSchiene.Stuetze)
                t_stuetze.Selected = True
                Stuetzen.Add(t_stuetze)
                Schienen.Add(t_stuetze)
                ' Groups the converted modules whose Stuetze is this support by their Bereich; the
                ' result decides which single module gets the support assigned.
                Dim t_gruppierungNachReihen As Dictionary(Of BasisGestellZenlalio.Bereich, List(Of Controls.PVModulTRICF)) = (From x1 In convert(PvModule) Where x1.Stuetze Is t_stuetze Group By BereichModulTYP = x1.Bereich Into listemod = Group).ToDictionary(Function(x2) x2.BereichModulTYP, Function(x2) x2.listemod.ToList)
                ' With one Bereich and at least two modules, the modules are sorted by Left_cm and
                ' the helper chooses. With one module, that module is used.
                If t_gruppierungNachReihen.Count = 1 Then
                    For Each bereich In t_gruppierungNachReihen
                        If bereich.Value.Count >= 2 Then
                            Dim t_modul As Controls.PVModulTRICF = FindeModulWelchesMehrAufStuezteLiegt((From x1 In bereich.Value Order By x1.Left_cm).ToList, t_stuetze)
                            If t_modul Is Nothing = False Then
                                t_modul.Stuetze = t_stuetze
                                testmodulsetzen(t_modul)
                            End If
                        Else
                            For Each t_modul As Controls.PVModulTRICF In bereich.Value
                                t_modul.Stuetze = t_stuetze
                                testmodulsetzen(t_modul)
                                Exit For
                            Next
                        End If
                    Next
                ElseIf t_gruppierungNachReihen.Count = 0 Then
                    Continue For
                ElseIf t_gruppierungNachReihen.ContainsKey(BasisGestellZenlalio.Bereich.Eck) Then
                    For Each t_modul As Controls.PVModulTRICF In t_gruppierungNachReihen(BasisGestellZenlalio.Bereich.Eck)
                        t_modul.Stuetze = t_stuetze
                        testmodulsetzen(t_modul)
                        Exit For
                    Next
                ElseIf t_gruppierungNachReihen.ContainsKey(BasisGestellZenlalio.Bereich.Rand) Then
                    For Each t_modul As Controls.PVModulTRICF In t_gruppierungNachReihen(BasisGestellZenlalio.Bereich.Rand)
                        t_modul.Stuetze = t_stuetze
                        testmodulsetzen(t_modul)
                        Exit For
                    Next
                ElseIf t_gruppierungNachReihen.ContainsKey(BasisGestellZenlalio.Bereich.Stoer) Then
                    For Each t_modul As Controls.PVModulTRICF In t_gruppierungNachReihen(BasisGestellZenlalio.Bereich.Stoer)
                        t_modul.Stuetze = t_stuetze
                        testmodulsetzen(t_modul)
                        Exit For
                    Next
                Else
                    For Each t_modul As Controls.PVModulTRICF In t_gruppierungNachReihen(BasisGestellZenlalio.Bereich.Normal)
                        t_modul.Stuetze = t_stuetze
                        testmodulsetzen(t_modul)
                        Exit For
                    Next
                End If
            Next
        Next
    End Sub
    Private Sub testmodulsetzen(ByRef p_pvm As Controls.PVModulTRICF)
    End Sub
    ''' <summary>
    ''' Returns Nothing for a missing or empty list or a missing support. With exactly two modules
    ''' it compares their centres with the support edges; with one or three or more it returns the
    ''' first.
    ''' </summary>
    Private Function FindeModulWelchesMehrAufStuezteLiegt(ByVal p_Module As List(Of Controls.PVModulTRICF), ByVal p_stuetze As Controls.Rail) As Controls.PVModulTRICF
        If (p_Module Is Nothing) OrElse (p_Module.Count = 0) OrElse (p_stuetze Is Nothing) Then Return Nothing
        If p_Module.Count = 2 Then
            Dim pvmodul0 As Controls.PVModulTRICF = p_Module(0)
            Dim pvmodul1 As Controls.PVModulTRICF = p_Module(1)
            ' Distance from the support's left edge to module 0's centre versus module 1's centre
            ' to the right edge, in mm; ties go to module 0. Example: edges 1000/1120 mm and
            ' centres 400/1800 give 600 vs 680, so module 0.
            If Math.Abs(p_stuetze.Left_cm * 10 - pvmodul0.Mittelpunkt_mm.X) <= Math.Abs(pvmodul1.Mittelpunkt_mm.X - p_stuetze.Right_cm * 10) Then
                Return pvmodul0
            Else
                Return pvmodul1
            End If
        Else
            Return p_Module(0)
        End If
    End Function
    ''' <summary>
    ''' Linear scan returning the first key within p_tol of p_ref, or p_ref itself if none matches.
    ''' With ascending keys, that is the smallest match. Example: keys 1000, 2500, tolerance 2:
    ''' 1001.5 gives 1000, 1003 gives 1003.
    ''' </summary>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim t_ret As Double = Double.MinValue
        For Each key In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                t_ret = key
                Exit For
            End If
        Next
        ' Double.MinValue marks that no key matched.
        If t_ret = Double.MinValue Then
            t_ret = p_ref
        End If
        Return t_ret
    End Function
    ''' <summary>
    ''' Passes rows from top rather than columns, with the same rail width, half module width, roof
    ''' elements and scale as the ground rail wrapper.
    ''' </summary>
    Private Sub setzeModulTraeger()
        setzeModulTraeger(Me.Schienen, Me.ModulReihenVonOben, Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.getModulBreite_m(Me.ModulausrichtungHochkant) / 2, RoofElemente, Me.Skalierungsfaktor)
    End Sub
End Class
End Namespace
