' Checks, as part of the plausibility status control of the roof drawing, whether the rail spans
' of a roof element stay within the limits of its mounting system. The method first decides
' whether the rack is two-dimensional (upper rails over lower rails) or one-dimensional. It then
' finds the largest span along each rail by sorting that rail's support points and taking the
' largest value Abstaende yields for them. Results go back through the ByRef parameters: for each
' exceeded limit, a localized StatusMonitor message is appended to the shared list and the flag is
' cleared. If no Gestellsystem is set, the method produces no message.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Interface.Gestellsystem
Imports StatusMonitor = Galnelio.Controls.StatusMonitor

Namespace GUI.PVGenerator

    Partial Public Class UserDachZeichnung
        Inherits Galnelio.UserControl

#Region "Statuskontrolle nach Plausibilität"
        ''' <summary>
        ''' ret is only ever set to False here, never back to True, so the caller must set it
        ''' beforehand and can pass the same flag through several checks; meldungen is only appended
        ''' to.
        ''' </summary>
        Private Sub SchienenspannweitenHerstellerUebergreifendPruefen(ByRef ret As Boolean, ByRef meldungen As List(Of StatusMonitor.Objekt), ByVal p_re As RoofElemente)
            Dim zweidimensional As Boolean = False

            ' With no mounting system chosen, the rails decide: a single upper rail is enough to
            ' make the rack two-dimensional. Any other system leaves the flag False and takes the
            ' one-dimensional path.
            If p_re.parentRoof.DatenZeichnung.Gestellsystem Is Nothing Then
                'gibt es aufschienen, so ist das gestell zweidimensional
                For Each schiene As Rail In p_re.ListeSchienen
                    If schiene.ArtDerSchiene = enumArtDerSchiene.OBERSCHIENE Then
                        zweidimensional = True
                        Exit For
                    End If
                Next
            ElseIf TypeOf p_re.parentRoof.DatenZeichnung.Gestellsystem Is IZweidimensionalesGestell Then
                zweidimensional = True
            End If

            If zweidimensional Then
                'hier die zweidimensionale spannweitenprüfung
                Dim aufschienen As New List(Of Rail)
                ' Upper rails are measured against the lower rails lying completely within them,
                ' and lower rails against the rafter points. Both maxima start at 0, so with no
                ' rails of a kind the maximum stays 0.
                aufschienen = p_re.ListeSchienen.FindAll(Function(x) x.ArtDerSchiene = enumArtDerSchiene.OBERSCHIENE)
                Dim abschienen As New List(Of Rail)
                abschienen = p_re.ListeSchienen.FindAll(Function(x) x.ArtDerSchiene = enumArtDerSchiene.Unterschiene)
                Dim maxSpannweiteAufschienen As Double = 0
                Dim maxSpannweiteAbschienen As Double = 0

                For Each aufschiene As Rail In aufschienen
                    If aufschiene.IstHorizontal Then
                        'alle abschienen in der aufschiene
                        Dim untergeschienten As New List(Of Rail)
                        ' Support points of a horizontal upper rail are the X centres of the lower
                        ' rails it fully contains, e.g. X = 100 and Width = 4 give 102. Sorting
                        ' puts them in coordinate order before Abstaende is applied.
                        untergeschienten = abschienen.FindAll(Function(x) aufschiene.CompletlyInRail(x))

                        'bestimme alle positionen
                        Dim listePositionen As New List(Of Double)
                        For Each abschiene As Rail In untergeschienten
                            listePositionen.Add(abschiene.X + abschiene.Size.Width * 0.5)
                        Next

                        'aufsteigend sortieren
                        listePositionen.Sort()

                        'das maximum bestimmen
                        maxSpannweiteAufschienen = Math.Max(Abstaende(listePositionen).Max(), maxSpannweiteAufschienen)
                    Else
                        Dim untergeschienten As New List(Of Rail)
                        untergeschienten = abschienen.FindAll(Function(x) aufschiene.CompletlyInRail(x))

                        'bestimme alle positionen
                        Dim listePositionen As New List(Of Double)
                        For Each abschiene As Rail In untergeschienten
                            ' A vertical upper rail uses the Y centres instead, e.g. Y = 50 and
                            ' Height = 6 give 53.
                            listePositionen.Add(abschiene.Y + abschiene.Size.Height * 0.5)
                        Next

                        'aufsteigend sortieren
                        listePositionen.Sort()

                        'das maximum bestimmen
                        maxSpannweiteAufschienen = Math.Max(Abstaende(listePositionen).Max(), maxSpannweiteAufschienen)
                    End If
                Next

                'selbiges nun für die abschienen
                For Each abschiene As Rail In abschienen
                    If abschiene.IstHorizontal Then
                        Dim sparrenpunkte As List(Of RafterPoint)
                        sparrenpunkte = p_re.RafterPoints.FindAll(Function(x) abschiene.IsRafterPointInside(x))
                        Dim spannweiten As New List(Of Double)
                        ' Both rail ends count as span points, so the overhang from each end to
                        ' its nearest rafter point is measured too, e.g. X = 0, Right = 300 and
                        ' rafter centres 200 and 80 sort to 0, 80, 200, 300.
                        spannweiten.Add(abschiene.X)
                        spannweiten.Add(abschiene.Right)

                        For Each sparrenpunkt As RafterPoint In sparrenpunkte
                            ' Inactive rafter points are skipped, so they do not split the span of
                            ' a lower rail.
                            If sparrenpunkt.IsActive Then
                                ' Centre of the rafter point, e.g. Left_cm = 78 and PointSize = 4 give 80.
                                ' FindAll keeps list order, not coordinate order, so the sort
                                ' below is needed.
                                spannweiten.Add(sparrenpunkt.Left_cm + sparrenpunkt.PointSize * 0.5)
                            End If
                        Next

                        'aufsteigend sortieren
                        spannweiten.Sort()

                        'das maximum bestimmen
                        maxSpannweiteAbschienen = Math.Max(Abstaende(spannweiten).Max(), maxSpannweiteAbschienen)
                    Else
                        Dim sparrenpunkte As List(Of RafterPoint)
                        sparrenpunkte = p_re.RafterPoints.FindAll(Function(x) abschiene.IsRafterPointInside(x))
                        Dim spannweiten As New List(Of Double)
                        ' A vertical lower rail uses Y and Bottom as its ends and the Top_cm
                        ' centres of the active rafter points inside it.
                        spannweiten.Add(abschiene.Y)
                        spannweiten.Add(abschiene.Bottom)

                        For Each sparrenpunkt As RafterPoint In sparrenpunkte
                            If sparrenpunkt.IsActive Then
                                spannweiten.Add(sparrenpunkt.Top_cm + sparrenpunkt.PointSize * 0.5)
                            End If
                        Next

                        'aufsteigend sortieren
                        spannweiten.Sort()

                        'das maximum bestimmen
                        maxSpannweiteAbschienen = Math.Max(Abstaende(spannweiten).Max(), maxSpannweiteAbschienen)
                    End If
                Next

                ' The orientation passed to the limit lookup is taken from the first upper rail
                ' alone and applies to every rail of the element.
                Dim ausrichtungHorizontal As Boolean = True
                If aufschienen(0).IstVertikal Then
                    ausrichtungHorizontal = False
                End If

                Dim zweiDimensionalesGestellsystem As IZweidimensionalesGestell = CType(p_re.parentRoof.DatenZeichnung.Gestellsystem, IZweidimensionalesGestell)
                ' Without a mounting system there is no limit to compare with, so no message is added.
                If zweiDimensionalesGestellsystem Is Nothing Then Return
                ' Limits are divided by 100 before the comparison, e.g. a MaxSpannweite of 180
                ' becomes 1.8. Lower rails have their own limit from MaxSpannweiteUnterschiene.
                Dim grenzeAufschienen As Double = CDbl(zweiDimensionalesGestellsystem.MaxSpannweite(ausrichtungHorizontal) / 100D)
                Dim grenzeAbschienen As Double = CDbl(zweiDimensionalesGestellsystem.MaxSpannweiteUnterschiene(ausrichtungHorizontal) / 100D)

                ' Both messages are built before the comparison, filling the same text pattern
                ' with the limit and the measured maximum rounded to two places, e.g. 2.3456
                ' becomes 2.35. They differ only in their title text, and each is added only if
                ' its limit is exceeded.
                Dim meldungAbschienen As New StatusMonitor.Message(Galnelio.Sprache.Language.getText(213754), String.Format(Galnelio.Sprache.Language.getText(213844), grenzeAbschienen, Math.Round(maxSpannweiteAbschienen, 2)), Galnelio.Sprache.Language.getText(1120), True, Galnelio.Sprache.Language.getText(550))
                Dim statusAbschienen As New StatusMonitor.Objekt(meldungAbschienen, StatusMonitor.Farbe.NOTOK, _
                                                                 StatusMonitor.Show.NOTALWAYS)
                Dim meldungAufschienen As New StatusMonitor.Message(Galnelio.Sprache.Language.getText(213864), String.Format(Galnelio.Sprache.Language.getText(213844), grenzeAufschienen, Math.Round(maxSpannweiteAufschienen, 2)), Galnelio.Sprache.Language.getText(1120), True, Galnelio.Sprache.Language.getText(550))
                Dim statusAufschienen As New StatusMonitor.Objekt(meldungAufschienen, StatusMonitor.Farbe.NOTOK, _
                                                                  StatusMonitor.Show.NOTALWAYS)

                If maxSpannweiteAufschienen > grenzeAufschienen Then
                    meldungen.Add(statusAufschienen)
                    ret = False
                End If

                ' A lower-rail violation adds its own message even when the upper rails already
                ' failed, so one element can add two messages.
                If maxSpannweiteAbschienen > grenzeAbschienen Then
                    meldungen.Add(statusAbschienen)
                    If ret Then
                        ret = False
                    End If
                End If
            Else
                'hier die eindimensionale spannweitenprüfung
                Dim maxSpannweite As Double = 0

                ' In the one-dimensional case each rail is measured against the rafter points it
                ' contains. Unlike the lower rails above, every rafter point counts here, whether
                ' active or not.
                For Each schiene As Rail In p_re.ListeSchienen
                    If schiene.IstHorizontal Then
                        Dim sparrenpunkte As List(Of RafterPoint)
                        sparrenpunkte = p_re.RafterPoints.FindAll(Function(x) schiene.IsRafterPointInside(x))
                        Dim spannweiten As New List(Of Double)
                        spannweiten.Add(schiene.X)
                        spannweiten.Add(schiene.Right)

                        For Each sparrenpunkt As RafterPoint In sparrenpunkte
                            spannweiten.Add(sparrenpunkt.Left_cm + sparrenpunkt.PointSize * 0.5)
                        Next

                        'aufsteigend sortieren
                        spannweiten.Sort()

                        'das maximum bestimmen
                        maxSpannweite = Math.Max(Abstaende(spannweiten).Max(), maxSpannweite)
                    Else
                        Dim sparrenpunkte As List(Of RafterPoint)
                        sparrenpunkte = p_re.RafterPoints.FindAll(Function(x) schiene.IsRafterPointInside(x))
                        Dim spannweiten As New List(Of Double)
                        spannweiten.Add(schiene.Y)
                        spannweiten.Add(schiene.Bottom)

                        For Each sparrenpunkt As RafterPoint In sparrenpunkte
                            spannweiten.Add(sparrenpunkt.Top_cm + sparrenpunkt.PointSize * 0.5)
                        Next

                        'aufsteigend sortieren
                        spannweiten.Sort()

                        'das maximum bestimmen
                        maxSpannweite = Math.Max(Abstaende(spannweiten).Max(), maxSpannweite)
                    End If
                Next

                ' A missing Gestellsystem casts to Nothing and ends the check at the next line
                ' without a message.
                Dim eindimensionalesGestellsystem As IEindimensionalesGestellsystem = CType(p_re.parentRoof.DatenZeichnung.Gestellsystem, IEindimensionalesGestellsystem)
                If eindimensionalesGestellsystem Is Nothing Then Return

                ' The orientation comes from the first rail only; a vertical first rail passes
                ' False to MaxSpannweite for the whole element.
                Dim ausrichtungHorizontal As Boolean = True
                If p_re.ListeSchienen(0).IstVertikal Then
                    ausrichtungHorizontal = False
                End If

                ' Scaled like the two-dimensional limits, e.g. 150 becomes 1.5.
                Dim grenzeSpannweite As Double = CDbl(eindimensionalesGestellsystem.MaxSpannweite(ausrichtungHorizontal) / 100D)

                Dim meldung As New StatusMonitor.Message(Galnelio.Sprache.Language.getText(213754), String.Format(Galnelio.Sprache.Language.getText(213844), grenzeSpannweite, Math.Round(maxSpannweite, 2)), Galnelio.Sprache.Language.getText(1120), True, Galnelio.Sprache.Language.getText(550))
                Dim status As New StatusMonitor.Objekt(meldung, StatusMonitor.Farbe.NOTOK, _
                                                       StatusMonitor.Show.NOTALWAYS)

                ' The comparison is strict, so a span exactly equal to the limit passes without a
                ' message.
                If maxSpannweite > grenzeSpannweite Then
                    meldungen.Add(status)
                    ret = False
                End If
            End If
        End Sub
#End Region

    End Class

End Namespace
