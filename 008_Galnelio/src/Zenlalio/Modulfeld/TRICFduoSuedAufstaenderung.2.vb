' Splits the placed PV modules of a south-facing TRICF layout into rows and columns, and turns the
' columns into base rails. Modules are grouped by their top or left edge in millimetres. A group
' holding more than one real module is cut into several rows or columns wherever a TRICF module's
' right or bottom spacing status is not Normal. setzeBodenschienen places rail lines at the left
' and right edge of each column, joins the vertical spans that share a line, and passes each line
' to SchieneNachDehungsfugeBauen, which cuts it at expansion joints into Rail objects appended to
' the caller's list.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls


Namespace Zenlalio.Modulfeld
    Partial Public Class TRICFduoSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld


        ''' <summary>
        ''' Builds the module rows, keyed by top edge in mm, and returns them in ascending order.
        ''' Rows that end up with the same Y_Oben_mm share one list, so a key can hold several rows
        ''' side by side.
        ''' </summary>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Protected Overrides Function getModulReihenVonOben() As SortedDictionary(Of Double, System.Collections.Generic.List(Of ModulReihe))
            Dim ModulReihenVonOben As New SortedDictionary(Of Double, System.Collections.Generic.List(Of ModulReihe))
            ' Groups modules by top edge converted from cm to mm, so only modules with exactly the
            ' same top edge share a group. Within a group, modules keep their order in PvModule,
            ' and the split below depends on that order.
            Dim p As Dictionary(Of Single, List(Of PVModul)) = (From pv In PvModule Order By pv.Top_cm * 10 Group By Y_Oben_mm = pv.Top_cm * 10 Into g = Group Order By Y_Oben_mm Select Y_Oben_mm, g).ToDictionary(Function(z) z.Y_Oben_mm, Function(z) z.g.ToList)

            For Each pvs In p.Values
                ' Placeholders are not counted, so a group with one real module plus any number of
                ' placeholders still becomes a single row, placeholders included.
                Dim cnt As Integer = (From pv In pvs Where Not pv.IstPlatzhalter).Count
                If cnt <= 1 Then
                    Dim mrh As New ModulReihe(pvs)
                    If Not ModulReihenVonOben.ContainsKey(mrh.Y_Oben_mm) Then
                        ModulReihenVonOben.Add(mrh.Y_Oben_mm, New System.Collections.Generic.List(Of ModulReihe))
                    End If
                    ModulReihenVonOben(mrh.Y_Oben_mm).Add(mrh)
                Else
                    Dim l As New System.Collections.Generic.List(Of PVModul)
                    ' Only PVModulTRICF instances are collected here; any other module type in a
                    ' multi-module group is left out of every row.
                    For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In pvs
                        Dim td As Dachzeichnung.Controls.PVModulTRICF = TryCast(pv, Dachzeichnung.Controls.PVModulTRICF)
                        If td IsNot Nothing Then
                            ' A non-Normal right spacing closes the current row after this module.
                            ' For example, modules A(Normal), B(other), C(Normal), D(Normal) give
                            ' the rows [A,B] and [C,D].
                            If td.StatusAbstandRechts = Dachzeichnung.Controls.EnumStatusAbstaende.Normal Then
                                l.Add(pv)
                            Else
                                l.Add(pv)
                                Dim mr As New ModulReihe(l)
                                If Not ModulReihenVonOben.ContainsKey(mr.Y_Oben_mm) Then
                                    ModulReihenVonOben.Add(mr.Y_Oben_mm, New System.Collections.Generic.List(Of ModulReihe))
                                End If
                                ModulReihenVonOben(mr.Y_Oben_mm).Add(mr)

                                l = New System.Collections.Generic.List(Of PVModul)
                            End If
                        End If
                    Next
                    ' Whatever follows the last closing module becomes the final row of the group.
                    If l.Count > 0 Then
                        Dim mr As New ModulReihe(l)
                        If Not ModulReihenVonOben.ContainsKey(mr.Y_Oben_mm) Then
                            ModulReihenVonOben.Add(mr.Y_Oben_mm, New System.Collections.Generic.List(Of ModulReihe))
                        End If
                        ModulReihenVonOben(mr.Y_Oben_mm).Add(mr)
                        l.Clear()
                    End If
                End If
            Next

            Return ModulReihenVonOben
        End Function

        ''' <summary>
        ''' Mirror of getModulReihenVonOben for columns: it groups by left edge in mm and cuts a
        ''' group after each TRICF module whose bottom spacing status is not Normal. Columns with
        ''' equal X_Links_mm share one list in the ascending dictionary.
        ''' </summary>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Protected Overrides Function getModulSpaltenVonLinks() As SortedDictionary(Of Double, System.Collections.Generic.List(Of ModulSpalte))
            Dim ModulSpaltenVonLinks As New SortedDictionary(Of Double, List(Of ModulSpalte))
            Dim p As Dictionary(Of Single, List(Of PVModul)) = (From pv In PvModule Order By pv.Left_cm * 10 Group By X_Links_mm = pv.Left_cm * 10 Into g = Group Order By X_Links_mm Select X_Links_mm, g).ToDictionary(Function(z) z.X_Links_mm, Function(z) z.g.ToList)

            For Each pvs In p.Values
                ' As with rows, placeholders don't count, so a group with at most one real module
                ' becomes one column holding all its entries.
                Dim cnt As Integer = (From pv In pvs Where Not pv.IstPlatzhalter).Count
                If cnt <= 1 Then
                    Dim msp As New ModulSpalte(pvs)
                    If Not ModulSpaltenVonLinks.ContainsKey(msp.X_Links_mm) Then
                        ModulSpaltenVonLinks.Add(msp.X_Links_mm, New List(Of ModulSpalte))
                    End If
                    ModulSpaltenVonLinks(msp.X_Links_mm).Add(msp)
                Else
                    Dim l As New List(Of PVModul)
                    For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In pvs
                        Dim td As Dachzeichnung.Controls.PVModulTRICF = TryCast(pv, Dachzeichnung.Controls.PVModulTRICF)
                        If td IsNot Nothing Then
                            If td.StatusAbstandUnten = Dachzeichnung.Controls.EnumStatusAbstaende.Normal Then
                                l.Add(pv)
                            Else
                                l.Add(pv)
                                Dim ms As New ModulSpalte(l)
                                If Not ModulSpaltenVonLinks.ContainsKey(ms.X_Links_mm) Then
                                    ModulSpaltenVonLinks.Add(ms.X_Links_mm, New System.Collections.Generic.List(Of ModulSpalte))
                                End If
                                ModulSpaltenVonLinks(ms.X_Links_mm).Add(ms)

                                l = New System.Collections.Generic.List(Of PVModul)
                            End If
                        End If
                    Next
                    If l.Count > 0 Then
                        Dim ms As New ModulSpalte(l)
                        If Not ModulSpaltenVonLinks.ContainsKey(ms.X_Links_mm) Then
                            ModulSpaltenVonLinks.Add(ms.X_Links_mm, New List(Of ModulSpalte))
                        End If
                        ModulSpaltenVonLinks(ms.X_Links_mm).Add(ms)
                        l.Clear()
                    End If
                End If
            Next

            Return ModulSpaltenVonLinks
        End Function

        ''' <summary>
        ''' Builds rails for one rail line: p_Referenzkante fixes the cross position in mm, and
        ''' p_strecken gives the spans along the line. Positions and lengths are divided by 10 and
        ''' the width in metres is multiplied by 100, so Rail receives centimetres. When
        ''' p_schienenrichtung_quer is True, rails run horizontally at y = Referenzkante; otherwise
        ''' they run vertically at x = Referenzkante.
        ''' </summary>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Private Function SchieneNachDehungsfugeBauen(
                        ByVal p_Referenzkante As Double,
                        ByVal p_strecken As System.Collections.Generic.List(Of Strecke),
                        ByVal p_Dehnungsfuge As Data.Dehnungsfuge,
                        ByVal p_Schienenbreite_m As Decimal,
                        ByVal p_Skalierungsfaktor As Single,
                        ByVal p_RoofElemente As RoofElemente,
                        ByVal p_schienenrichtung_quer As Boolean,
                        ByVal p_ArtDerSchiene As enumArtDerSchiene) As List(Of Rail)

            Dim result As New List(Of Rail)

            Dim unterrail As Rail


            If p_schienenrichtung_quer Then

                ' Strecke.bildeStrecken combines the input spans first, and each resulting span is
                ' handled on its own.
                For Each strecke As Strecke In Strecke.bildeStrecken(p_strecken)
                    ' A span is cut only when the X joint is active and the span is longer than
                    ' the joint spacing. Otherwise a single rail covers the whole span.
                    If p_Dehnungsfuge.istXAktiv AndAlso (strecke.Laenge > Convert.ToDouble(p_Dehnungsfuge.XAbstandBeginnNach_mm)) Then
                        Dim zusatzrail, randrail As Rail
                        Dim refp As New System.Drawing.PointF(CSng(strecke.Start / 10.0), CSng(p_Referenzkante / 10.0))
                        Dim szp As New System.Drawing.SizeF(CSng(strecke.Laenge / 10.0), CSng(p_Schienenbreite_m * 100))
                        ' For a 5000 mm span, 2000 mm spacing and a 20 mm joint, anz = 2. That
                        ' gives rails of 2000 at offsets 0 and 2020, then the end rail at 4040
                        ' with 5000 - 2 * 2020 = 960. anz is 0 when the span is not longer than the
                        ' spacing plus the joint width.
                        Dim anz As Integer = Math.Ceiling(strecke.Laenge / Convert.ToDouble(p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)) - 1
                        ' reststrecke starts as the full span length and loses one spacing plus
                        ' one joint width per rail, so at the end it is the length left for the
                        ' end rail.
                        Dim reststrecke As Double = strecke.Laenge
                        For i As Integer = 0 To CInt(anz) - 1
                            refp = New System.Drawing.PointF(CSng((strecke.Start + Convert.ToDouble((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * i)) / 10.0), CSng(p_Referenzkante / 10.0))
                            szp = New System.Drawing.SizeF(CSng(p_Dehnungsfuge.XAbstandBeginnNach_mm / 10), CSng(p_Schienenbreite_m * 100))

                            zusatzrail = New Rail(refp, p_Skalierungsfaktor, p_RoofElemente, szp, New System.Collections.Generic.List(Of Integer), p_ArtDerSchiene)
                            zusatzrail.Selected = True
                            result.Add(zusatzrail)
                            reststrecke -= Convert.ToDouble(p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)
                        Next
                        ' The end rail starts right after the last joint, at anz times (spacing +
                        ' joint width) from the span start.
                        refp = New System.Drawing.PointF(CSng((strecke.Start + Convert.ToDouble((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * anz)) / 10.0), CSng(p_Referenzkante / 10.0))
                        szp = New System.Drawing.SizeF(CSng(reststrecke / 10), CSng(p_Schienenbreite_m * 100))
                        randrail = New Rail(refp, p_Skalierungsfaktor, p_RoofElemente, szp, New System.Collections.Generic.List(Of Integer), p_ArtDerSchiene)
                        randrail.Selected = True
                        result.Add(randrail)

                    Else

                        Dim refp As New System.Drawing.PointF(CSng(strecke.Start / 10.0), CSng(p_Referenzkante / 10.0))
                        Dim szp As New System.Drawing.SizeF(CSng(strecke.Laenge / 10.0), CSng(p_Schienenbreite_m * 100))
                        unterrail = New Rail(refp, p_Skalierungsfaktor, p_RoofElemente, szp, New System.Collections.Generic.List(Of Integer), p_ArtDerSchiene)
                        unterrail.Selected = True
                        result.Add(unterrail)
                    End If
                Next

            Else

                For Each strecke As Strecke In Strecke.bildeStrecken(p_strecken)

                    ' Vertical counterpart of the X branch. It uses the Y joint settings, swaps
                    ' the coordinates, and puts the width on the x axis and the length on the y
                    ' axis.
                    If p_Dehnungsfuge.istYAktiv AndAlso (strecke.Laenge > Convert.ToDouble(p_Dehnungsfuge.YAbstandBeginnNach_mm)) Then
                        Dim zusatzrail, randrail As Rail
                        Dim refp As New System.Drawing.PointF(CSng(p_Referenzkante / 10.0), CSng(strecke.Start / 10.0))
                        Dim szp As New System.Drawing.SizeF(CSng(p_Schienenbreite_m * 100), CSng(strecke.Laenge / 10.0))
                        ' For a 3000 mm span, 1500 mm spacing and a 10 mm joint: 3000 / 1510
                        ' rounds up to 2, so anz = 1. That gives one rail of 1500 at offset 0 and
                        ' an end rail at 1510 that is 1490 long.
                        Dim anz As Integer = Math.Ceiling(strecke.Laenge / Convert.ToDouble(p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)) - 1
                        Dim reststrecke As Double = strecke.Laenge
                        For i As Integer = 0 To CInt(anz) - 1
                            refp = New System.Drawing.PointF(CSng(p_Referenzkante / 10.0), CSng((strecke.Start + Convert.ToDouble((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * i)) / 10.0))
                            szp = New System.Drawing.SizeF(CSng(p_Schienenbreite_m * 100), CSng(p_Dehnungsfuge.YAbstandBeginnNach_mm / 10))

                            zusatzrail = New Rail(refp, p_Skalierungsfaktor, p_RoofElemente, szp, New System.Collections.Generic.List(Of Integer), p_ArtDerSchiene)
                            zusatzrail.Selected = True
                            result.Add(zusatzrail)
                            reststrecke -= Convert.ToDouble(p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)
                        Next
                        refp = New System.Drawing.PointF(CSng(p_Referenzkante / 10.0), CSng((strecke.Start + Convert.ToDouble((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * anz)) / 10.0))
                        szp = New System.Drawing.SizeF(CSng(p_Schienenbreite_m * 100), CSng(reststrecke / 10))
                        randrail = New Rail(refp, p_Skalierungsfaktor, p_RoofElemente, szp, New System.Collections.Generic.List(Of Integer), p_ArtDerSchiene)
                        randrail.Selected = True
                        result.Add(randrail)
                    Else

                        Dim refp As New System.Drawing.PointF(CSng(p_Referenzkante / 10.0), CSng(strecke.Start / 10.0))
                        Dim szp As New System.Drawing.SizeF(CSng(p_Schienenbreite_m * 100), CSng(strecke.Laenge / 10.0))
                        unterrail = New Rail(refp, p_Skalierungsfaktor, p_RoofElemente, szp, New System.Collections.Generic.List(Of Integer), p_ArtDerSchiene)
                        unterrail.Selected = True
                        result.Add(unterrail)
                    End If
                Next
            End If

            ' Every returned rail is marked Selected, whichever branch made it.
            For Each s As Rail In result
                s.Selected = True
            Next

            Return result
        End Function

        ''' <summary>
        ''' Runs the public overload with this instance's rails, columns, rail width, horizontal gap
        ''' for the current module orientation, roof elements and scale factor. The new rails are
        ''' appended to Schienen.
        ''' </summary>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Private Sub setzeBodenschienen()

            setzeBodenschienen(Schienen, ModulSpaltenVonLinks, Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.HorizontalAbstand_m(ModulausrichtungHochkant), RoofElemente, skalierungsFaktor)
        End Sub

        ''' <summary>
        ''' setzt die Schienen der Stützkonstruktion als Dachzeichnungs-Rails+
        ''' </summary>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Sub setzeBodenschienen(ByRef Schienen As List(Of Rail), ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, System.Collections.Generic.List(Of ModulSpalte)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)

            ' Maps the x position of each rail line in mm to all vertical module spans that line
            ' must carry; the keys are sorted in ascending order.
            Dim schienenVonOderZuRechte As New SortedDictionary(Of Double, System.Collections.Generic.List(Of Strecke))
            ' Offset in mm equal to half of the rail width plus the horizontal module gap. For
            ' example, 0.04 m and 0.02 m give (0.06 × 1000) / 2 = 30.
            Dim SchieneMitAbstand As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 1000 / 2

            '*** bilde alle Unterstrecken
            For Each l As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values

                Dim minlinks As Double = l(0).X_Links_mm - SchieneMitAbstand
                Dim maxrecht As Double = l(0).X_Rechts_mm - SchieneMitAbstand

                For Each ze As ModulSpalte In l
                    ' Both column edges are shifted left by the offset and snapped to an existing
                    ' line within 10 mm. For example, with a line already at 1000, a computed edge
                    ' of 1006 joins it, while 1012 starts a new line. Keys.ToList takes a
                    ' snapshot, so the dictionary can be added to afterwards.
                    minlinks = findeKeyLinks(schienenVonOderZuRechte.Keys.ToList, ze.X_Links_mm - SchieneMitAbstand, 10)
                    maxrecht = findeKeyRechts(schienenVonOderZuRechte.Keys.ToList, ze.X_Rechts_mm - SchieneMitAbstand, 10)
                    If Not schienenVonOderZuRechte.ContainsKey(minlinks) Then
                        schienenVonOderZuRechte.Add(minlinks, New List(Of Strecke))
                    End If
                    If Not schienenVonOderZuRechte.ContainsKey(maxrecht) Then
                        schienenVonOderZuRechte.Add(maxrecht, New List(Of Strecke))
                    End If
                    ' The column's full height from Y_Oben_mm to Y_Unten_mm is recorded on both
                    ' its left and right lines.
                    schienenVonOderZuRechte(minlinks).Add(New Strecke(ze.Y_Oben_mm, ze.Y_Unten_mm))
                    schienenVonOderZuRechte(maxrecht).Add(New Strecke(ze.Y_Oben_mm, ze.Y_Unten_mm))
                Next
            Next

            For Each kvp As KeyValuePair(Of Double, List(Of Strecke)) In schienenVonOderZuRechte

                ' The spans on a line are combined and sorted by start, so the pass below can
                ' compare each one only with its predecessor.
                Dim chkstreckenNew As List(Of Strecke) =
                    (From s As Strecke In Strecke.bildeStrecken(kvp.Value) Order By s.Start).ToList

                Dim chkstrecken As New Generic.List(Of Strecke)
                If chkstreckenNew.Count > 0 Then
                    Dim ref As Strecke = chkstreckenNew(0)
                    For j As Integer = 1 To chkstreckenNew.Count - 1
                        Dim actual As Strecke = chkstreckenNew(j)
                        ' Consecutive spans whose gap is no more than the vertical module gap
                        ' (metres to mm) are joined into one. For example, 0–1000 and 1020–2000
                        ' with a 0.02 m gap become 0–2000, while a 30 mm gap keeps them apart.
                        If Math.Abs(actual.Start - ref.Ende) <= (Gestellsystem.VertikalAbstand_m(ModulausrichtungHochkant)) * 1000 Then
                            ref = New Strecke(ref.Start, actual.Ende)
                        Else
                            chkstrecken.Add(ref)
                            ref = actual
                        End If
                    Next
                    ' The last open span is added after the loop, because the loop only adds a
                    ' span when a gap ends it.
                    chkstrecken.Add(ref)
                End If

                ' Each line becomes vertical rails (quer = False) of the cross-rail type. Its key
                ' is the x position, and they are cut at the frame system's expansion joints.
                Schienen.AddRange(SchieneNachDehungsfugeBauen(kvp.Key, chkstrecken, Gestellsystem.Dehnungsfuge, SchienenbreiteEindimensional_m, skalierungsFaktor, RoofElemente, False, enumArtDerSchiene.Querschiene))

            Next
        End Sub

        ''' <summary>
        ''' Returns the first key, in list order, that lies within p_tol of p_ref. If no key is
        ''' close enough, it returns p_ref unchanged, so the caller creates a new line there.
        ''' </summary>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double

            Dim result As Double = Double.MinValue
            For Each k As Double In p_Keys
                If Math.Abs(k - p_ref) <= p_tol Then
                    result = k
                    Exit For
                End If
            Next

            ' Double.MinValue marks that no key was found.
            If result = Double.MinValue Then result = p_ref

            Return result
        End Function

        ''' <summary>
        ''' Same matching as findeKeyLinks, used for the right edge of a column: it returns the
        ''' first key within p_tol, or p_ref if none matches.
        ''' </summary>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Private Function findeKeyRechts(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double

            Dim result As Double = Double.MinValue
            For Each k As Double In p_Keys
                If Math.Abs(k - p_ref) <= p_tol Then
                    result = k
                    Exit For
                End If
            Next

            If result = Double.MinValue Then result = p_ref

            Return result
        End Function

    End Class
End Namespace
