' Builds the rails of a two-layer module field and places its base rails.
' SchieneNachDehungsfugeBauen turns track segments into rail controls and splits long segments at
' expansion joints. It returns a new list and changes no fields. The two parameterless placement
' routines fill the shared GrundSchienen list through overloads that take the class's dimensions,
' rail widths and fastening spacings. The parallel variant then calls setzeBefestigungsmittel,
' measures the fastening points on the rails it placed, and may clear and rebuild GrundSchienen
' with half the fastening spacing.
#Region "Imports"

Imports System.Drawing
Imports Galnelio.Dachzeichnung.Helper.Punkt
Imports PVscout.Gestellsystem.PVscoutMontageGestelle

#End Region

Namespace Zenlalio.Modulfeld

    Partial Public Class Zweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methoden"

        ''' <summary>
        ''' Returns one rail control per piece of each segment that Strecke.bildeStrecken yields
        ''' from p_strecken. Millimetre values are divided by 10 and the rail width in metres is
        ''' multiplied by 100, so rail positions and sizes come out in centimetres. The reference
        ''' edge fixes the rail's cross position, and segment start and length fix its position
        ''' along the rail.
        ''' </summary>
        Private Function SchieneNachDehungsfugeBauen(ByVal p_Referenzkante As Double,
                                                     ByVal p_strecken As Generic.List(Of Galnelio.Dachzeichnung.Strecke),
                                                     ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge,
                                                     ByVal p_Schienenbreite_m As Decimal, ByVal p_Skalierungsfaktor As Single,
                                                     ByVal p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente,
                                                     ByVal p_schienenrichtung_quer As Boolean, ByVal p_ArtDerSchiene As Galnelio.Dachzeichnung.enumArtDerSchiene) As Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)

            Dim Schienen As New Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail)

            ' For transverse rails the segment runs along x and the reference edge gives y, using
            ' the X joint settings. The Else branch swaps the axes and uses the Y joint settings.
            If p_schienenrichtung_quer Then
                ' left_cm und top_cm gibt die Position oben links des Elements an, 
                ' Kantenberechnung für Schiene daher von der links oberen Ecke ausgehen
                For Each streckenSegment As Galnelio.Dachzeichnung.Strecke In Galnelio.Dachzeichnung.Strecke.bildeStrecken(p_strecken)
                    ' Ist eine Dehnungsfuge inkludiert
                    If p_Dehnungsfuge.istXAktiv AndAlso streckenSegment.Laenge > p_Dehnungsfuge.XAbstandBeginnNach_mm Then
                        Dim tmpSchieneTopLeft As New PointF(CSng(streckenSegment.Start / 10), CSng(p_Referenzkante / 10))
                        Dim tmpSchieneBottomRight As New SizeF(CSng(streckenSegment.Laenge / 10), CSng(p_Schienenbreite_m * 100))

                        ' Teile die größere Schiene in x Teile und füge kleinere Schiene dazwischen ein
                        Dim anzahlTeileSumme_Guts As Integer = Math.Ceiling(streckenSegment.Laenge / (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)) - 1
                        ' The remaining length starts at the full segment and drops by one pitch
                        ' (piece length plus joint width) per full piece, so the joint gaps stay
                        ' uncovered.
                        Dim tmpGroesseVerbleibendeSchieneGuts_mm As Double = streckenSegment.Laenge
                        ' Full pieces = Ceiling(L / pitch) - 1. Example: L=5000, piece 2000, joint
                        ' 20 gives pitch 2020, Ceiling(2.475) - 1 = 2, so pieces start at 0 and
                        ' 2020 mm, each 2000 mm long.
                        For k = 0 To anzahlTeileSumme_Guts - 1
                            ' Piece k starts k pitches after the segment start, which leaves a
                            ' joint-width gap in front of it.
                            tmpSchieneTopLeft = New PointF(CSng((streckenSegment.Start + (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * k) / 10), CSng(p_Referenzkante / 10))
                            tmpSchieneBottomRight = New SizeF(CSng(p_Dehnungsfuge.XAbstandBeginnNach_mm / 10), CSng(p_Schienenbreite_m * 100))
                            ' Every rail this method creates is marked Selected, in all branches.
                            Dim tmpSchiene As New Galnelio.Dachzeichnung.Controls.Rail(tmpSchieneTopLeft, p_Skalierungsfaktor, p_RoofElemente, tmpSchieneBottomRight, New Generic.List(Of Integer), p_ArtDerSchiene)
                            tmpSchiene.Selected = True

                            Schienen.Add(tmpSchiene)

                            ' In the example the remaining length goes 5000 → 2980 → 960.
                            tmpGroesseVerbleibendeSchieneGuts_mm -= (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)
                        Next

                        ' Zusätzliche Schiene am Ende anbringen
                        tmpSchieneTopLeft = New PointF(CSng((streckenSegment.Start + (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * anzahlTeileSumme_Guts) / 10), CSng(p_Referenzkante / 10))
                        ' The last rail starts after all full pitches and takes the remainder:
                        ' 4040 mm and 960 mm in the example, that is 404 cm and 96 cm. For L=2010
                        ' the count is 0, the loop is skipped, and this single rail covers the
                        ' whole segment.
                        tmpSchieneBottomRight = New SizeF(CSng(tmpGroesseVerbleibendeSchieneGuts_mm / 10), CSng(p_Schienenbreite_m * 100))
                        Dim tmpSchiene2 As New Galnelio.Dachzeichnung.Controls.Rail(tmpSchieneTopLeft, p_Skalierungsfaktor, p_RoofElemente, tmpSchieneBottomRight, New Generic.List(Of Integer), p_ArtDerSchiene)
                        tmpSchiene2.Selected = True

                        Schienen.Add(tmpSchiene2)
                    Else
                        ' Ansonsten diejenige ohne Dehnungsfuge bauen

                        Dim tmpSchieneTopLeft As New PointF(CSng(streckenSegment.Start / 10), CSng(p_Referenzkante / 10))
                        ' A segment is kept as one rail when the joint is inactive or the segment
                        ' is no longer than the joint distance.
                        Dim tmpSchieneBottomRight As New SizeF(CSng(streckenSegment.Laenge / 10), CSng(p_Schienenbreite_m * 100))
                        Dim tmpSchiene As New Galnelio.Dachzeichnung.Controls.Rail(tmpSchieneTopLeft, p_Skalierungsfaktor, p_RoofElemente, tmpSchieneBottomRight, New Generic.List(Of Integer), p_ArtDerSchiene)
                        tmpSchiene.Selected = True

                        Schienen.Add(tmpSchiene)
                    End If
                Next
            Else
                ' left_cm und top_cm gibt die Position oben links des Elements an, 
                ' Kantenberechnung für Schiene daher von der links oberen Ecke ausgehen
                For Each streckenSegment As Galnelio.Dachzeichnung.Strecke In Galnelio.Dachzeichnung.Strecke.bildeStrecken(p_strecken)
                    ' Ist eine Dehnungsfuge inkludiert
                    If p_Dehnungsfuge.istYAktiv AndAlso streckenSegment.Laenge > p_Dehnungsfuge.YAbstandBeginnNach_mm Then
                        Dim tmpSchieneTopLeft As New PointF(CSng(p_Referenzkante / 10), CSng(streckenSegment.Start / 10))
                        Dim tmpSchieneBottomRight As New SizeF(CSng(p_Schienenbreite_m * 100), CSng(streckenSegment.Laenge / 10))

                        ' Teile die größere Schiene in x Teile und füge kleinere Schiene dazwischen ein
                        Dim anzahlTeileSumme_Guts As Integer = Math.Ceiling(streckenSegment.Laenge / (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)) - 1
                        Dim tmpGroesseVerbleibendeSchieneGuts_mm As Double = streckenSegment.Laenge
                        ' Same stepping as the transverse branch, but pieces advance along y with
                        ' the Y distance and joint width.
                        For k = 0 To anzahlTeileSumme_Guts - 1
                            tmpSchieneTopLeft = New PointF(CSng(p_Referenzkante / 10), CSng((streckenSegment.Start + (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * k) / 10))
                            tmpSchieneBottomRight = New SizeF(CSng(p_Schienenbreite_m * 100), CSng(p_Dehnungsfuge.YAbstandBeginnNach_mm / 10))
                            Dim tmpSchiene As New Galnelio.Dachzeichnung.Controls.Rail(tmpSchieneTopLeft, p_Skalierungsfaktor, p_RoofElemente, tmpSchieneBottomRight, New Generic.List(Of Integer), p_ArtDerSchiene)
                            tmpSchiene.Selected = True

                            Schienen.Add(tmpSchiene)

                            tmpGroesseVerbleibendeSchieneGuts_mm -= (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)
                        Next
                        ' The remainder rail for the vertical case, placed after the last full
                        ' pitch.
                        tmpSchieneTopLeft = New PointF(CSng(p_Referenzkante / 10), CSng((streckenSegment.Start + (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * anzahlTeileSumme_Guts) / 10))
                        tmpSchieneBottomRight = New SizeF(CSng(p_Schienenbreite_m * 100), CSng(tmpGroesseVerbleibendeSchieneGuts_mm / 10))
                        Dim tmpSchiene2 As New Galnelio.Dachzeichnung.Controls.Rail(tmpSchieneTopLeft, p_Skalierungsfaktor, p_RoofElemente, tmpSchieneBottomRight, New Generic.List(Of Integer), p_ArtDerSchiene)
                        tmpSchiene2.Selected = True

                        Schienen.Add(tmpSchiene2)
                    Else ' Ansonsten diejenige ohne Dehnungsfuge bauen

                        ' The whole segment becomes one vertical rail when no Y joint applies.
                        Dim tmpSchieneTopLeft As New PointF(CSng(p_Referenzkante / 10), CSng(streckenSegment.Start / 10))
                        Dim tmpSchieneBottomRight As New SizeF(CSng(p_Schienenbreite_m * 100), CSng(streckenSegment.Laenge / 10))
                        Dim tmpSchiene As New Galnelio.Dachzeichnung.Controls.Rail(tmpSchieneTopLeft, p_Skalierungsfaktor, p_RoofElemente, tmpSchieneBottomRight, New Generic.List(Of Integer), p_ArtDerSchiene)
                        tmpSchiene.Selected = True

                        Schienen.Add(tmpSchiene)
                    End If
                Next
            End If

            ' The list may be empty if bildeStrecken yields no segments.
            Return Schienen
        End Function

        ''' <summary>
        ''' Places base rails parallel to the roof construction with the full first-dimension
        ''' fastening spacing. When there are fewer base rails than roof construction rails, it
        ''' checks the gaps between fastening points and may place the rails again with half the
        ''' spacing.
        ''' </summary>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As Generic.List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
            ' This overload fills GrundSchienen from the fields shown and passes 0 as the last
            ' argument.
            setzeGrundSchienenParalellZurDk(GrundSchienen,
                                            PvModule,
                                            DkUnter,
                                            MaximaleBreite_m,
                                            MaximaleHoehe_m,
                                            Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant),
                                            Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                            BreiteDK_cm,
                                            Skalierungsfaktor,
                                            RoofElemente,
                                            DachKonstruktionenAusrichtungVertikal,
                                            0)

            ' Da weniger Grundschienen als DK Schienen, kontrolliere ob Befestigungsmittelabstand eingehalten
            If GrundSchienen.Count < Me.DachKonstruktionen.Count Then
                ' Fastening points must be computed from the base rails just placed before their
                ' gaps can be measured.
                Me.setzeBefestigungsmittel()

                ' Finde den größten Abstand zwischen zwei Befestigungsmitteln
                Dim minAbstandZweierBefestigungsmittel As Double = 0
                ' Despite its name, the accumulator keeps the largest gap found on any rail,
                ' through Math.Max.
                For Each tmpSchiene In GrundSchienen
                    If tmpSchiene.istHorizontal Then
                        ' A point counts for a horizontal rail when its Top lies in (rail Top,
                        ' rail Top + height] and its Left is not past the rail's right edge. The
                        ' lower bound is strict, so a point exactly on the rail's top is excluded.
                        Dim BefestigungsunkteAufSchiene As Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint) = Me.BefestigungsPunkte.FindAll(Function(x) x.Top_cm > tmpSchiene.Top_cm AndAlso x.Top_cm <= tmpSchiene.Top_cm + tmpSchiene.RailSize.Height AndAlso x.Left_cm <= tmpSchiene.Right_cm)
                        Dim XKoordinatenSortiert As New Generic.List(Of Double)
                        For Each tmp In BefestigungsunkteAufSchiene
                            ' Only selected points count, each measured at its centre: Left plus
                            ' half its size.
                            If tmp.Selected Then XKoordinatenSortiert.Add(tmp.Left_cm + tmp.PointSize * 0.5)
                        Next
                        ' Sorting puts neighbours next to each other, so the gaps are measured
                        ' between consecutive points.
                        XKoordinatenSortiert.Sort()
                        minAbstandZweierBefestigungsmittel = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(XKoordinatenSortiert.ToArray), minAbstandZweierBefestigungsmittel)
                    Else
                        ' A vertical rail uses the same test with the axes swapped: Left in (rail
                        ' Left, rail Left + width] and Top not below the rail's bottom.
                        Dim BefestigungsunkteAufSchiene As Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint) = Me.BefestigungsPunkte.FindAll(Function(x) x.Left_cm > tmpSchiene.Left_cm AndAlso x.Left_cm <= tmpSchiene.Left_cm + tmpSchiene.RailSize.Width AndAlso x.Top_cm <= tmpSchiene.Bottom_cm)
                        Dim YKoordinatenSortiert As New Generic.List(Of Double)
                        For Each tmp In BefestigungsunkteAufSchiene
                            If tmp.Selected Then YKoordinatenSortiert.Add(tmp.Top_cm + tmp.PointSize * 0.5)
                        Next
                        YKoordinatenSortiert.Sort()
                        minAbstandZweierBefestigungsmittel = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(YKoordinatenSortiert.ToArray), minAbstandZweierBefestigungsmittel)
                    End If
                Next
                ' The points placed only for this check are removed, so they do not stay in
                ' BefestigungsPunkte.
                Me.BefestigungsPunkte.Clear()

                ' Annahme: Es genügt hier die Halbierung der Z-Abstände
                If minAbstandZweierBefestigungsmittel < 40 Then
                    ' When the value stays under 40 (in the same centimetre coordinates), the
                    ' rails are discarded. The overload adds to GrundSchienen, so it must be
                    ' cleared first, or the old rails would remain beside the new ones.
                    Me.GrundSchienen.Clear()
                    ' The rebuild uses the same inputs except that the fastening spacing is
                    ' halved, and no second check follows.
                    setzeGrundSchienenParalellZurDk(GrundSchienen,
                                                    PvModule,
                                                    DkUnter,
                                                    MaximaleBreite_m,
                                                    MaximaleHoehe_m,
                                                    Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant) / 2,
                                                    Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                                    BreiteDK_cm,
                                                    Skalierungsfaktor,
                                                    RoofElemente,
                                                    DachKonstruktionenAusrichtungVertikal,
                                                    0)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Places base rails freely, without the parallel check, by passing the class's dimensions
        ''' and settings to the overload that fills GrundSchienen.
        ''' </summary>
        Private Sub setzeGrundSchienenFrei()
            ' This call uses the second-dimension fastening spacing. Dimension_1_m and the
            ' two-dimensional rail width are each passed twice, in different parameter positions,
            ' with the module orientation selecting the dimension values.
            setzeGrundSchienenFrei(GrundSchienen,
                                   PvModule,
                                   DachKonstruktionen,
                                   MaximaleBreite_m,
                                   MaximaleHoehe_m,
                                   Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(ModulausrichtungHochkant),
                                   Me.Gestellsystem.Dimension_1_m(ModulausrichtungHochkant),
                                   BreiteDK_cm,
                                   Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                   Gestellsystem.FirstRoofRailHeight_cm,
                                   Me.Gestellsystem.Dimension_1_m(ModulausrichtungHochkant),
                                   Me.Gestellsystem.Dimension_2_m(ModulausrichtungHochkant),
                                   Me.Gestellsystem.SchienenbreiteZweindimensional_m,
                                   Gestellsystem.MaxAbstandbisDK_cm, DachKonstruktionenAusrichtungVertikal, Skalierungsfaktor, RoofElemente,
                                   Gestellsystem.BefestigungsartDachkonstruktion, ModulausrichtungHochkant, GetNeigung)
        End Sub

#End Region

    End Class

End Namespace
