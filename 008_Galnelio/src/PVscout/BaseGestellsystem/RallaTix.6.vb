' Builds the GraphicsPath shapes a roof drawing uses for a rail mounting layout: cross-marked
' rectangles where cut rail pieces butt together along a longitudinal or cross rail, circles where
' a rail crosses a cross rail, and circles at the roof hook points that are flagged as set. Each
' builder reads only its arguments, derives bounding boxes from the path points and returns a new
' list that the caller then owns and must dispose. The last method works through the object's own
' profile data and hands the actual cut calculation to inherited methods.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports PVscout.Dachzeichnung
Imports Galnelio.Artikel.Artikeltypen.oSchienen
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.Dachzeichnung.BaseGestellsystem
Imports Galnelio.Auslegung.Modulfeld.Data

Namespace PVscout.BaseGestellsystem

    Partial Public Class RallaTix
        Inherits PVscout.Dachzeichnung.BaseGestellsystem

        ''' <summary>
        ''' For every full rail, finds the cut pieces lying inside it and marks each interior joint,
        ''' meaning a piece end that is not a rail end, with a rectangle that has both diagonals
        ''' drawn. Example: a rail from y 0 to 6 cut into pieces 0–3 and 3–6 gives one marker at y
        ''' 3, because the second piece's identical marker is dropped by the duplicate check.
        ''' </summary>
        Public Function getListeProfilverbindeLaengsGraphicsPath(ByVal arrSchienen As GraphicsPath(), ByVal arrSchienenZugesaegt As GraphicsPath(), ByVal listeClickFix As List(Of GraphicsPath), ByVal listeModulklemmen As List(Of PointF)) As List(Of GraphicsPath)
            Dim listeReturn As New List(Of GraphicsPath)
            ' These bounds are reused for each rail and reset at the top of the loop, so no rail's
            ' extent leaks into the next.
            Dim xMin, yMin, xMax, yMax As Decimal
            For Each schiene In arrSchienen
                ' A Decimal built from three all-ones 32-bit words is the largest magnitude
                ' Decimal, so the maxima start at Decimal.MinValue and the minima at
                ' Decimal.MaxValue, and the first point replaces all four.
                xMax = New Decimal(-1, -1, -1, True, 0)
                xMin = New Decimal(-1, -1, -1, False, 0)
                yMax = New Decimal(-1, -1, -1, True, 0)
                yMin = New Decimal(-1, -1, -1, False, 0)
                For Each punkt In schiene.PathPoints
                    If punkt.X > xMax Then
                        ' Stored bounds are rounded to 4 decimals so the equality tests against
                        ' the piece bounds below compare values at that precision rather than raw
                        ' Single coordinates.
                        xMax = Math.Round(punkt.X, 4)
                    End If
                    If punkt.X < xMin Then
                        xMin = Math.Round(punkt.X, 4)
                    End If
                    If punkt.Y > yMax Then
                        yMax = Math.Round(punkt.Y, 4)
                    End If
                    If punkt.Y < yMin Then
                        yMin = Math.Round(punkt.Y, 4)
                    End If
                Next
                ' Horizontal centre of the rail; every marker on this rail is centred on it,
                ' whatever the piece's own x extent.
                Dim xHalb As Decimal = (xMax + xMin) / 2
                ' The piece bounds are found in the same way as the rail bounds, with the same
                ' sentinels and the same rounding, so the equality tests compare like with like.
                For Each schienez In arrSchienenZugesaegt
                    Dim xMinz, yMinz, xMaxz, yMaxz As Decimal
                    xMaxz = New Decimal(-1, -1, -1, True, 0)
                    xMinz = New Decimal(-1, -1, -1, False, 0)
                    yMaxz = New Decimal(-1, -1, -1, True, 0)
                    yMinz = New Decimal(-1, -1, -1, False, 0)
                    For Each punktz In schienez.PathPoints
                        If punktz.X > xMaxz Then
                            xMaxz = Math.Round(punktz.X, 4)
                        End If
                        If punktz.X < xMinz Then
                            xMinz = Math.Round(punktz.X, 4)
                        End If
                        If punktz.Y > yMaxz Then
                            yMaxz = Math.Round(punktz.Y, 4)
                        End If
                        If punktz.Y < yMinz Then
                            yMinz = Math.Round(punktz.Y, 4)
                        End If
                    Next
                    ' A piece belongs to this rail only if it shares the rail's bottom or top end;
                    ' a piece touching neither end is never matched here, whatever its x position.
                    If yMinz = yMin OrElse yMaxz = yMax Then
                        ' The piece's x range must also lie within the rail's, which rules out
                        ' pieces of other rails that happen to end at the same y.
                        If xMinz >= xMin AndAlso xMaxz <= xMax Then
                            ' Half-extents of the marker, so it is 0.1 wide in x and 0.2 tall in y
                            ' around the joint point.
                            Dim tabellenLaenge As Decimal = 0.05 'Meter
                            Dim tabellenBreite As Decimal = 0.1 'Meter
                            ' The piece's lower end differs from the rail's lower end, so that end
                            ' is a joint inside the rail and gets a marker at (xHalb, yMinz).
                            If yMinz <> yMin Then
                                Dim gewindestange As New GraphicsPath
                                Dim stangestuetz1 As New List(Of PointF)
                                stangestuetz1.Add(New PointF(xHalb - tabellenLaenge, yMinz - tabellenBreite))
                                stangestuetz1.Add(New PointF(xHalb + tabellenLaenge, yMinz - tabellenBreite))
                                stangestuetz1.Add(New PointF(xHalb + tabellenLaenge, yMinz + tabellenBreite))
                                stangestuetz1.Add(New PointF(xHalb - tabellenLaenge, yMinz + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz1.ToArray)
                                ' The second and third polygons each repeat their two points,
                                ' which draws only the two diagonals of the rectangle and gives
                                ' the cross inside it.
                                Dim stangestuetz2 As New List(Of PointF)
                                stangestuetz2.Add(New PointF(xHalb - tabellenLaenge, yMinz - tabellenBreite))
                                stangestuetz2.Add(New PointF(xHalb - tabellenLaenge, yMinz - tabellenBreite))
                                stangestuetz2.Add(New PointF(xHalb + tabellenLaenge, yMinz + tabellenBreite))
                                stangestuetz2.Add(New PointF(xHalb + tabellenLaenge, yMinz + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz2.ToArray)
                                Dim stangestuetz3 As New List(Of PointF)
                                stangestuetz3.Add(New PointF(xHalb + tabellenLaenge, yMinz - tabellenBreite))
                                stangestuetz3.Add(New PointF(xHalb + tabellenLaenge, yMinz - tabellenBreite))
                                stangestuetz3.Add(New PointF(xHalb - tabellenLaenge, yMinz + tabellenBreite))
                                stangestuetz3.Add(New PointF(xHalb - tabellenLaenge, yMinz + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz3.ToArray)
                                ' A marker counts as a duplicate if any already collected path has
                                ' an equal point at the same index. Both pieces meeting at one
                                ' joint produce identical 12-point markers, so this keeps just one
                                ' of them.
                                Dim berechtigt As Boolean = False
                                For Each steuerverlegungspfad As GraphicsPath In listeReturn
                                    Dim i As Integer
                                    For i = 0 To steuerverlegungspfad.PathPoints.Length - 1
                                        If steuerverlegungspfad.PathPoints(i) = gewindestange.PathPoints(i) Then
                                            berechtigt = True
                                        End If
                                    Next
                                Next
                                ' Only a new marker is kept; a duplicate is disposed at once
                                ' because no one else holds a reference to it.
                                If berechtigt = False Then
                                    listeReturn.Add(gewindestange)
                                Else
                                    gewindestange.Dispose()
                                End If
                            End If
                            ' Same as above for the piece's upper end; a piece spanning the whole
                            ' rail matches both rail ends and produces no marker.
                            If yMaxz <> yMax Then
                                Dim gewindestange As New GraphicsPath
                                Dim stangestuetz1 As New List(Of PointF)
                                stangestuetz1.Add(New PointF(xHalb - tabellenLaenge, yMaxz - tabellenBreite))
                                stangestuetz1.Add(New PointF(xHalb + tabellenLaenge, yMaxz - tabellenBreite))
                                stangestuetz1.Add(New PointF(xHalb + tabellenLaenge, yMaxz + tabellenBreite))
                                stangestuetz1.Add(New PointF(xHalb - tabellenLaenge, yMaxz + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz1.ToArray)
                                Dim stangestuetz2 As New List(Of PointF)
                                stangestuetz2.Add(New PointF(xHalb - tabellenLaenge, yMaxz - tabellenBreite))
                                stangestuetz2.Add(New PointF(xHalb - tabellenLaenge, yMaxz - tabellenBreite))
                                stangestuetz2.Add(New PointF(xHalb + tabellenLaenge, yMaxz + tabellenBreite))
                                stangestuetz2.Add(New PointF(xHalb + tabellenLaenge, yMaxz + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz2.ToArray)
                                Dim stangestuetz3 As New List(Of PointF)
                                stangestuetz3.Add(New PointF(xHalb + tabellenLaenge, yMaxz - tabellenBreite))
                                stangestuetz3.Add(New PointF(xHalb + tabellenLaenge, yMaxz - tabellenBreite))
                                stangestuetz3.Add(New PointF(xHalb - tabellenLaenge, yMaxz + tabellenBreite))
                                stangestuetz3.Add(New PointF(xHalb - tabellenLaenge, yMaxz + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz3.ToArray)
                                Dim berechtigt As Boolean = False
                                For Each steuerverlegungspfad As GraphicsPath In listeReturn
                                    Dim i As Integer
                                    For i = 0 To steuerverlegungspfad.PathPoints.Length - 1
                                        If steuerverlegungspfad.PathPoints(i) = gewindestange.PathPoints(i) Then
                                            berechtigt = True
                                        End If
                                    Next
                                Next
                                If berechtigt = False Then
                                    listeReturn.Add(gewindestange)
                                Else
                                    gewindestange.Dispose()
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            ' An empty list comes back when no rails are given or no piece has an interior end.
            Return listeReturn
        End Function
        ''' <summary>
        ''' Cross rail counterpart of the longitudinal method: the joints run along x, so markers
        ''' sit at a piece's xMinz or xMaxz on the cross rail's vertical centre line. Example: a
        ''' cross rail from x 0 to 8 cut into pieces 0–5 and 5–8 gives one marker at x 5.
        ''' </summary>
        Public Function getListeProfilverbinderQuerGraphicsPath(ByVal arrQuerSchienen As GraphicsPath(), ByVal arrQuerschienenZugesaegt As GraphicsPath(), ByVal arrSchienenZugesaegt As GraphicsPath(), ByVal listeClickFix As List(Of GraphicsPath), ByVal listeModulklemmen As List(Of PointF)) As List(Of GraphicsPath)
            Dim listeReturn As New List(Of GraphicsPath)
            Dim xMin, yMin, xMax, yMax As Decimal
            For Each querschiene In arrQuerSchienen
                xMax = New Decimal(-1, -1, -1, True, 0)
                xMin = New Decimal(-1, -1, -1, False, 0)
                yMax = New Decimal(-1, -1, -1, True, 0)
                yMin = New Decimal(-1, -1, -1, False, 0)
                For Each punkt In querschiene.PathPoints
                    If punkt.X > xMax Then
                        xMax = Math.Round(punkt.X, 4)
                    End If
                    If punkt.X < xMin Then
                        xMin = Math.Round(punkt.X, 4)
                    End If
                    If punkt.Y > yMax Then
                        yMax = Math.Round(punkt.Y, 4)
                    End If
                    If punkt.Y < yMin Then
                        yMin = Math.Round(punkt.Y, 4)
                    End If
                Next
                ' Vertical centre of the cross rail; markers on it are centred on this y.
                Dim yHalb As Decimal = (yMax + yMin) / 2
                ' Cut cross rail pieces are preferred; only when that array is empty does the
                ' method fall back to the cut longitudinal pieces for the comparison.
                Dim arrSchieneZugesaegtVergleich As GraphicsPath() = arrQuerschienenZugesaegt
                If arrQuerschienenZugesaegt.Length <= 0 Then
                    arrSchieneZugesaegtVergleich = arrSchienenZugesaegt
                End If
                For Each schienez In arrSchieneZugesaegtVergleich
                    Dim xMinz, yMinz, xMaxz, yMaxz As Decimal
                    xMaxz = New Decimal(-1, -1, -1, True, 0)
                    xMinz = New Decimal(-1, -1, -1, False, 0)
                    yMaxz = New Decimal(-1, -1, -1, True, 0)
                    yMinz = New Decimal(-1, -1, -1, False, 0)
                    For Each punktz In schienez.PathPoints
                        If punktz.X > xMaxz Then
                            xMaxz = Math.Round(punktz.X, 4)
                        End If
                        If punktz.X < xMinz Then
                            xMinz = Math.Round(punktz.X, 4)
                        End If
                        If punktz.Y > yMaxz Then
                            yMaxz = Math.Round(punktz.Y, 4)
                        End If
                        If punktz.Y < yMinz Then
                            yMinz = Math.Round(punktz.Y, 4)
                        End If
                    Next
                    ' Ownership is still decided by a shared top or bottom y plus x containment,
                    ' as for longitudinal rails; only the joint axis differs.
                    If yMinz = yMin OrElse yMaxz = yMax Then
                        If xMinz >= xMin AndAlso xMaxz <= xMax Then
                            ' The half-extents are swapped relative to the longitudinal markers,
                            ' giving a 0.2 by 0.1 rectangle stretched along the cross rail.
                            Dim tabellenLaenge As Decimal = 0.1 'Meter
                            Dim tabellenBreite As Decimal = 0.05 'Meter
                            ' A piece start that is not the cross rail's start is an interior
                            ' joint, marked at (xMinz, yHalb).
                            If xMinz <> xMin Then
                                Dim gewindestange As New GraphicsPath
                                Dim stangestuetz1 As New List(Of PointF)
                                stangestuetz1.Add(New PointF(xMinz - tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz1.Add(New PointF(xMinz + tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz1.Add(New PointF(xMinz + tabellenLaenge, yHalb + tabellenBreite))
                                stangestuetz1.Add(New PointF(xMinz - tabellenLaenge, yHalb + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz1.ToArray)
                                Dim stangestuetz2 As New List(Of PointF)
                                stangestuetz2.Add(New PointF(xMinz - tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz2.Add(New PointF(xMinz - tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz2.Add(New PointF(xMinz + tabellenLaenge, yHalb + tabellenBreite))
                                stangestuetz2.Add(New PointF(xMinz + tabellenLaenge, yHalb + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz2.ToArray)
                                Dim stangestuetz3 As New List(Of PointF)
                                stangestuetz3.Add(New PointF(xMinz + tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz3.Add(New PointF(xMinz + tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz3.Add(New PointF(xMinz - tabellenLaenge, yHalb + tabellenBreite))
                                stangestuetz3.Add(New PointF(xMinz - tabellenLaenge, yHalb + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz3.ToArray)
                                ' Same index-wise duplicate test as for longitudinal markers, so
                                ' the two pieces meeting at one x contribute one marker.
                                Dim berechtigt As Boolean = False
                                For Each steuerverlegungspfad As GraphicsPath In listeReturn
                                    Dim i As Integer
                                    For i = 0 To steuerverlegungspfad.PathPoints.Length - 1
                                        If steuerverlegungspfad.PathPoints(i) = gewindestange.PathPoints(i) Then
                                            berechtigt = True
                                        End If
                                    Next
                                Next
                                If berechtigt = False Then
                                    listeReturn.Add(gewindestange)
                                Else
                                    gewindestange.Dispose()
                                End If
                            End If
                            ' A piece end that is not the cross rail's end is likewise a joint,
                            ' marked at (xMaxz, yHalb).
                            If xMaxz <> xMax Then
                                Dim gewindestange As New GraphicsPath
                                Dim stangestuetz1 As New List(Of PointF)
                                stangestuetz1.Add(New PointF(xMaxz - tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz1.Add(New PointF(xMaxz + tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz1.Add(New PointF(xMaxz + tabellenLaenge, yHalb + tabellenBreite))
                                stangestuetz1.Add(New PointF(xMaxz - tabellenLaenge, yHalb + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz1.ToArray)
                                Dim stangestuetz2 As New List(Of PointF)
                                stangestuetz2.Add(New PointF(xMaxz - tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz2.Add(New PointF(xMaxz - tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz2.Add(New PointF(xMaxz + tabellenLaenge, yHalb + tabellenBreite))
                                stangestuetz2.Add(New PointF(xMaxz + tabellenLaenge, yHalb + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz2.ToArray)
                                Dim stangestuetz3 As New List(Of PointF)
                                stangestuetz3.Add(New PointF(xMaxz + tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz3.Add(New PointF(xMaxz + tabellenLaenge, yHalb - tabellenBreite))
                                stangestuetz3.Add(New PointF(xMaxz - tabellenLaenge, yHalb + tabellenBreite))
                                stangestuetz3.Add(New PointF(xMaxz - tabellenLaenge, yHalb + tabellenBreite))
                                gewindestange.AddPolygon(stangestuetz3.ToArray)
                                Dim berechtigt As Boolean = False
                                For Each steuerverlegungspfad As GraphicsPath In listeReturn
                                    Dim i As Integer
                                    For i = 0 To steuerverlegungspfad.PathPoints.Length - 1
                                        If steuerverlegungspfad.PathPoints(i) = gewindestange.PathPoints(i) Then
                                            berechtigt = True
                                        End If
                                    Next
                                Next
                                If berechtigt = False Then
                                    listeReturn.Add(gewindestange)
                                Else
                                    gewindestange.Dispose()
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            ' Markers from every cross rail go into one list, so the duplicate test also applies
            ' across different cross rails.
            Return listeReturn
        End Function
        ''' <summary>
        ''' Places a circle at each point where a rail meets a cross rail, treating each rail as a
        ''' vertical line and each cross rail as a horizontal one. Every rail and cross rail pair is
        ''' tested, so the result has at most one circle per pair.
        ''' </summary>
        Public Function getListeSafeClickGraphicsPath(ByVal listeSchienen As List(Of GraphicsPath), ByVal listeQuerschienen As List(Of GraphicsPath)) As List(Of GraphicsPath)
            Dim listeReturn As New List(Of GraphicsPath)

            For Each schiene As GraphicsPath In listeSchienen

                ' After the loop, xWert holds the X of the rail path's last point, and that single
                ' value stands for the whole rail.
                Dim xWert As Single = 0
                ' Inverted sentinels: for a rail with no points yMin stays at Single.MaxValue, the
                ' y test below can never pass, and that rail yields no circles.
                Dim yMax As Single = Single.MinValue
                Dim yMin As Single = Single.MaxValue
                For Each punkt In schiene.PathPoints
                    xWert = punkt.X
                    If yMax < punkt.Y Then
                        yMax = punkt.Y
                    End If
                    If yMin > punkt.Y Then
                        yMin = punkt.Y
                    End If

                Next

                For Each querschiene As GraphicsPath In listeQuerschienen
                    Dim yWertQ As Single = 0
                    Dim xMax As Single = Single.MinValue
                    Dim xMin As Single = Single.MaxValue
                    For Each punktQ In querschiene.PathPoints
                        ' As with xWert, the cross rail's y is taken from its last point.
                        yWertQ = punktQ.Y
                        If xMax < punktQ.X Then
                            xMax = punktQ.X
                        End If
                        If xMin > punktQ.X Then
                            xMin = punktQ.X
                        End If

                    Next

                    ' The rail's x must lie within the cross rail's x range exactly, while the
                    ' cross rail's y may fall up to 0.01 outside the rail's y range at either end.
                    ' Example: a rail at x 1 from y 0 to 5 and a cross rail at y 5.005 from x 0 to
                    ' 3 pass the test, because 5.005 <= 5.01.
                    If xWert >= xMin AndAlso xWert <= xMax AndAlso yWertQ + 0.01 >= yMin AndAlso yWertQ <= yMax + 0.01 Then
                        Dim safeClick As New GraphicsPath
                        ' AddEllipse takes the bounding box's top-left corner, so subtracting half
                        ' the diameter centres the circle on the crossing point.
                        Dim safeDurchmesser As Single = 0.1
                        safeClick.AddEllipse(xWert - safeDurchmesser / 2, yWertQ - safeDurchmesser / 2, safeDurchmesser, safeDurchmesser)
                        listeReturn.Add(safeClick)
                    End If

                Next

            Next
            ' A new path is added for each matching pair, with no duplicate test, so overlapping
            ' circles can be returned if paths coincide.
            Return listeReturn

        End Function
        ''' <summary>
        ''' Turns the flagged hook points into circles of diameter 0.2 centred on them. The two
        ''' arrays are read in parallel by index, so the flag array must be at least as long as the
        ''' point array.
        ''' </summary>
        Public Function getListeDachhakenGraphicsPath(ByVal arrDachhakenPunkte As PointF(), ByVal arrDachhakenPunkteGesetzt As Boolean()) As List(Of GraphicsPath)
            Dim listeReturn As New List(Of GraphicsPath)
            For i = 0 To arrDachhakenPunkte.Length - 1
                ' Points whose flag is False are skipped, so the returned list can be shorter than
                ' the point array and its indices no longer line up with it.
                If arrDachhakenPunkteGesetzt(i) Then
                    Dim dachaken As New GraphicsPath
                    Dim safeDurchmesser As Single = 0.2

                    dachaken.AddEllipse(arrDachhakenPunkte(i).X - safeDurchmesser / 2, arrDachhakenPunkte(i).Y - safeDurchmesser / 2, safeDurchmesser, safeDurchmesser)
                    listeReturn.Add(dachaken)
                End If
            Next
            Return listeReturn
        End Function

        ''' <summary>
        ''' Gets the cut lengths for the given cross rails from the cross profile of this object.
        ''' </summary>
        Public Function getListeQuerschienenZugesaegt(ByVal p_ListeQuerschienen As List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_NurStangenWare As Boolean) As List(Of Galnelio.Dachzeichnung.Data.Rail)
            ' The profile is read fresh from the instance on every call rather than being passed
            ' in.
            Dim schiene As Global.RALLATIX.Artikel.Schiene = Me.getQuerProfil()
            ' This call comes before the calculation and uses the same profile object that is then
            ' handed to the calculation.
            Me.fuelleVerfuegbareSchienen(schiene)
            ' The nur-Stangenware flag goes through unchanged, and the list that is returned is
            ' exactly what the inherited calculation produces.
            Return Me.berechneListeDachzeichnungItemZugesaegt(p_ListeQuerschienen, True, schiene, p_NurStangenWare)
        End Function

    End Class

End Namespace
