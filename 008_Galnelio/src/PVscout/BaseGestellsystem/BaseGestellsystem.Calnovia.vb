' Builds GraphicsPath symbols for rail joints in a roof drawing, working only from the bounding
' boxes of the rail paths it receives. One method marks both x-ends of every cross rail with a
' small triangle. The two connector methods compare each full rail with every cut piece: a piece
' that lies within a rail gets a connector symbol wherever it ends short of the rail's own ends.
' One method places these along y at the rail's x-centre, the other along x at the rail's
' y-centre. A connector whose points match an already collected one at the same index is disposed
' instead of added, so a joint shared by two neighbouring pieces appears once, and every returned
' path is a new object owned by the caller.
Imports System.Drawing.Drawing2D

Namespace PVscout.BaseGestellsystem
Partial Public Class Calnovia
    Inherits PVscout.Dachzeichnung.BaseGestellsystem

#Region "Symbole Schraubenverbinder (Klick-fix)"

    ''' <summary>
    ''' Returns two triangles per input path, first the one at the smallest x and then the one at
    ''' the largest x, so the list holds 2n paths in input order and an empty array gives an empty
    ''' list. Each triangle has its apex on the path's end at mid-height and its base 0.1 further
    ''' out.
    ''' </summary>
    Public Function getListeRandanschlagZweilagig_GraphicsPath(ByVal arrQuerSchienen() As GraphicsPath) As List(Of GraphicsPath)
        Dim listeRueckgabe As New List(Of GraphicsPath)

        ' Bounding box of the current path, recomputed for each path from its PathPoints.
        Dim ymaxAmBauteil As Single
        Dim yminAmBauteil As Single
        Dim xmaxAmBauteil As Single
        Dim xminAmBauteil As Single
        Dim yWerteMitte As Single

        Dim polygonSchienenStoss As GraphicsPath
        Dim polygonPunkteListe As List(Of PointF)

        For Each querSchiene As GraphicsPath In arrQuerSchienen

            'max. und min. Werte der aktuellen Schraube
            xmaxAmBauteil = Single.MinValue
            ' The seeds are the opposite extremes so that the first point replaces them; a path
            ' without points keeps them, and its triangles then sit at Single.MaxValue and
            ' Single.MinValue in x with a centre of 0.
            xminAmBauteil = Single.MaxValue

            'max. und min. Werte der aktuellen Schraube
            ymaxAmBauteil = Single.MinValue
            yminAmBauteil = Single.MaxValue

            'Breite und Höhe der Schraube
            For Each Path As PointF In querSchiene.PathPoints
                'x-Werte
                If Path.X > xmaxAmBauteil Then
                    'größter x-Wert
                    xmaxAmBauteil = Path.X
                End If
                If Path.X < xminAmBauteil Then
                    'kleinster x-Wert
                    xminAmBauteil = Path.X
                End If

                'y-Werte
                If Path.Y > ymaxAmBauteil Then
                    'größter y-Wert
                    ymaxAmBauteil = Path.Y
                End If
                If Path.Y < yminAmBauteil Then
                    'kleinster y-Wert
                    yminAmBauteil = Path.Y
                End If
            Next

            ' Vertical centre of the path, where both apexes sit; for y from 4.8 to 5.2 it is 5.0.
            yWerteMitte = (ymaxAmBauteil + yminAmBauteil) / 2

            'Querschiienen-Stoss rechts
            polygonSchienenStoss = New GraphicsPath

            polygonPunkteListe = New List(Of PointF)
            ' Triangle at the minimum-x end: the apex is on the end point, and the base lies 0.1
            ' outside and spans 0.2 in y. With xmin 2 and centre 5 the corners are (2, 5), (1.9,
            ' 4.9) and (1.9, 5.1).
            polygonPunkteListe.Add(New PointF(xminAmBauteil, yWerteMitte))
            polygonPunkteListe.Add(New PointF(xminAmBauteil - 0.1, yWerteMitte - 0.1))
            polygonPunkteListe.Add(New PointF(xminAmBauteil - 0.1, yWerteMitte + 0.1))
            ' AddPolygon closes the figure, and each triangle gets its own GraphicsPath, so the
            ' caller receives separate paths it must dispose.
            polygonSchienenStoss.AddPolygon(polygonPunkteListe.ToArray)
            listeRueckgabe.Add(polygonSchienenStoss)

            'Querschiienen-Stoss links
            polygonSchienenStoss = New GraphicsPath

            polygonPunkteListe = New List(Of PointF)
            ' Mirror image at the maximum-x end, with the base at xmax + 0.1, so the two triangles
            ' of one path point toward each other.
            polygonPunkteListe.Add(New PointF(xmaxAmBauteil, yWerteMitte))
            polygonPunkteListe.Add(New PointF(xmaxAmBauteil + 0.1, yWerteMitte - 0.1))
            polygonPunkteListe.Add(New PointF(xmaxAmBauteil + 0.1, yWerteMitte + 0.1))
            polygonSchienenStoss.AddPolygon(polygonPunkteListe.ToArray)
            listeRueckgabe.Add(polygonSchienenStoss)

        Next

        ' Entries 2k and 2k+1 belong to the k-th input path.
        Return listeRueckgabe

    End Function

#End Region 'Symbole Schraubenverbinder (Klick-fix)

#Region "Profilverbindungen"

    ' <summary>
    ' 3.) Listen aller Symbole Schienenverbinder GraphicsPath()
    ' insgesamt, in Längichtung
    ' </summary>
    Public Function getListeProfilverbindeLaengsGraphicsPath(ByVal arrSchienen() As GraphicsPath, ByVal arrSchienenZugesaegt() As GraphicsPath, ByVal listeClickFix As List(Of GraphicsPath), ByVal listeModulklemmen As List(Of PointF)) As List(Of GraphicsPath)
        ' For every rail in arrSchienen, searches all of arrSchienenZugesaegt for cut pieces lying
        ' inside that rail and adds a connector symbol at each y where a piece ends short of the
        ' rail's own bottom or top. The symbol sits on the rail's x-centre, so all joints of one
        ' rail form a column. Each position is kept once, in the order first found.
        Dim listeRueckgabe As New List(Of GraphicsPath)

        ' Bounding box of the current rail as rounded Decimal values, recomputed for each rail;
        ' assigning a rounded coordinate outside the Decimal range would throw OverflowException.
        Dim ymaxSchiene As Decimal
        Dim yminSchiene As Decimal
        Dim xmaxSchiene As Decimal
        Dim xminSchiene As Decimal
        Dim xMitteSchiene As Decimal

        Dim ymaxSchieneZugesaegt As Decimal
        Dim yminSchieneZugesägt As Decimal
        Dim xmaxSchieneZugesaegt As Decimal
        Dim xminSchieneZugesägt As Decimal

        Dim polygonSchienenverbinder As GraphicsPath

        'Symbole Schienenverbinder
        For Each schiene As GraphicsPath In arrSchienen

            'max. und min. Werte der aktuellen Schraube
            xmaxSchiene = Decimal.MinValue
            xminSchiene = Decimal.MaxValue

            'max. und min. Werte der aktuellen Schraube
            ymaxSchiene = Decimal.MinValue
            yminSchiene = Decimal.MaxValue

            'Breite und Höhe der Schraube
            For Each Path As PointF In schiene.PathPoints
                'x-Werte
                If Path.X > xmaxSchiene Then
                    'größter x-Wert
                    xmaxSchiene = Math.Round(Path.X, 4)
                End If
                ' Each test compares the raw coordinate with the rounded value already stored, so
                ' a later point that differs only below the fourth place can replace it with the
                ' same rounded value.
                If Path.X < xminSchiene Then
                    'kleinster x-Wert
                    xminSchiene = Math.Round(Path.X, 4)
                End If

                'y-Werte
                If Path.Y > ymaxSchiene Then
                    'größter y-Wert
                    ymaxSchiene = Math.Round(Path.Y, 4)
                End If
                If Path.Y < yminSchiene Then
                    'kleinster y-Wert
                    yminSchiene = Math.Round(Path.Y, 4)
                End If
            Next

            ' Horizontal centre of the rail, used as the x of every symbol for this rail; for x
            ' from 3 to 3.4 it is 3.2.
            xMitteSchiene = (xmaxSchiene + xminSchiene) / 2

            ' Every cut piece is tested against every rail, so the work grows with rails times
            ' pieces; which pieces belong to this rail is decided only by the box tests below.
            For Each schieneZugesaegt As GraphicsPath In arrSchienenZugesaegt

                'max. und min. Werte der aktuellen Schraube
                xmaxSchieneZugesaegt = Decimal.MinValue
                ' Box of the cut piece, reset for each piece and rounded the same way as the
                ' rail's box so that the equality tests compare like with like.
                xminSchieneZugesägt = Decimal.MaxValue

                'max. und min. Werte der aktuellen Schraube
                ymaxSchieneZugesaegt = Decimal.MinValue
                yminSchieneZugesägt = Decimal.MaxValue
                'Breite und Höhe der Schraube

                For Each Path As PointF In schieneZugesaegt.PathPoints
                    'x-Werte
                    If Path.X > xmaxSchieneZugesaegt Then
                        'größter x-Wert
                        xmaxSchieneZugesaegt = Math.Round(Path.X, 4)
                    End If
                    If Path.X < xminSchieneZugesägt Then
                        'kleinster x-Wert
                        xminSchieneZugesägt = Math.Round(Path.X, 4)
                    End If

                    'y-Werte
                    If Path.Y > ymaxSchieneZugesaegt Then
                        'größter y-Wert
                        ymaxSchieneZugesaegt = Math.Round(Path.Y, 4)
                    End If
                    If Path.Y < yminSchieneZugesägt Then
                        'kleinster y-Wert
                        yminSchieneZugesägt = Math.Round(Path.Y, 4)
                    End If
                Next

                ' A cut piece belongs to this rail if it shares the rail's bottom or top edge, or
                ' lies strictly inside the rail's y-range. Both edges are compared after rounding
                ' to four places, so float noise in the path points does not hide a match.
                If yminSchieneZugesägt = yminSchiene OrElse ymaxSchieneZugesaegt = ymaxSchiene OrElse
                        (yminSchieneZugesägt > yminSchiene AndAlso ymaxSchieneZugesaegt < ymaxSchiene) Then

                    ' The piece must also lie within the rail's x-range, which keeps a piece of a
                    ' neighbouring rail with overlapping y from producing symbols on this rail.
                    If xminSchieneZugesägt >= xminSchiene AndAlso xmaxSchieneZugesaegt <= xmaxSchiene Then

                        ' Symbol half-sizes are 0.05 either side in x and 0.1 either side in y, so
                        ' each symbol is 0.1 wide and 0.2 tall.
                        Dim BreiteSchraube As Decimal = 0.05D
                        Dim BreiteSchraubenAbstand As Decimal = 0.1D

                        ' A piece whose bottom is not the rail's bottom has a joint there. For a
                        ' rail from y 0 to 6 cut into 0–2, 2–4 and 4–6, the first piece adds 2
                        ' through the top test, the middle one adds 2 here (disposed as a
                        ' duplicate) and 4 through the top test, and the last adds 4 here
                        ' (disposed), leaving two symbols; a piece equal to the whole rail adds
                        ' none.
                        If yminSchieneZugesägt <> yminSchiene Then
                            'Stoß außen rechts
                            polygonSchienenverbinder = New GraphicsPath
                            Dim listeGegenstand As New List(Of PointF)
                            ' Outline rectangle centred on (xMitte, cut bottom). It is computed in
                            ' Decimal and converted to Single by PointF, with corners going from
                            ' (−x, −y) to (+x, −y) to (+x, +y) to (−x, +y) relative to the centre.
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(yminSchieneZugesägt - BreiteSchraubenAbstand)))
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(yminSchieneZugesägt - BreiteSchraubenAbstand)))
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(yminSchieneZugesägt + BreiteSchraubenAbstand)))
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(yminSchieneZugesägt + BreiteSchraubenAbstand)))
                            polygonSchienenverbinder.AddPolygon(listeGegenstand.ToArray)

                            'Kreuz im Verbinder-Symbol
                            Dim listeKreuzLinie1 As New List(Of PointF)
                            ' Each diagonal is a four-point polygon that repeats its two corners;
                            ' when closed it runs from one corner to the opposite one and back,
                            ' which draws as a single line.
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(yminSchieneZugesägt - BreiteSchraubenAbstand)))
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(yminSchieneZugesägt - BreiteSchraubenAbstand)))
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(yminSchieneZugesägt + BreiteSchraubenAbstand)))
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(yminSchieneZugesägt + BreiteSchraubenAbstand)))
                            polygonSchienenverbinder.AddPolygon(listeKreuzLinie1.ToArray)

                            Dim listeKreuzLinie2 As New List(Of PointF)
                            ' Second diagonal between the other two corners, completing the cross;
                            ' every symbol therefore has the same three figures in the same point
                            ' order.
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(yminSchieneZugesägt - BreiteSchraubenAbstand)))
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(yminSchieneZugesägt - BreiteSchraubenAbstand)))
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(yminSchieneZugesägt + BreiteSchraubenAbstand)))
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(yminSchieneZugesägt + BreiteSchraubenAbstand)))
                            polygonSchienenverbinder.AddPolygon(listeKreuzLinie2.ToArray)

                            'die Liste der Profilverbinder ansehen: 
                            '- enthält diese obigen konkret erstellten Gegenstand bereits?
                            '- Muss also obiger Gegenstand NICHT mehr auf diese
                            '  gespecgeltete Position verschoben verwendet werden
                            Dim obigerGegenstandVorhanden As Boolean = False
                            'überprüfen:
                            For Each g As GraphicsPath In listeRueckgabe
                                ' Compares points at equal indices, and the flag is set when any
                                ' collected symbol matches at any index. Because all symbols here
                                ' share one point layout around their centre, a single matching
                                ' index means the same centre.
                                For i As Integer = 0 To g.PathPoints.Length - 1
                                    If g.PathPoints(i) = polygonSchienenverbinder.PathPoints(i) Then
                                        obigerGegenstandVorhanden = True
                                    Else
                                        ' Mismatching points are only written to the debug output,
                                        ' and these calls are dropped in builds without the DEBUG
                                        ' symbol.
                                        Debug.WriteLine("g: " & g.PathPoints(i).ToString)
                                        Debug.WriteLine("polygonSchienenverbinder: " & polygonSchienenverbinder.PathPoints(i).ToString)
                                    End If
                                Next
                            Next
                            'oder obigen Gegenstand eintragen?
                            If Not obigerGegenstandVorhanden Then
                                ' A new position stays in the result, and ownership passes to the
                                ' caller.
                                listeRueckgabe.Add(polygonSchienenverbinder)
                            Else
                                ' A duplicate is never returned, so its GDI+ resources are
                                ' released here.
                                polygonSchienenverbinder.Dispose()
                            End If

                        End If

                        ' Joint at the piece's top when the piece ends below the rail's top; a
                        ' piece strictly inside the rail reaches both this test and the bottom
                        ' test and can add two symbols.
                        If ymaxSchieneZugesaegt <> ymaxSchiene Then

                            'Stoß Außen rechts
                            polygonSchienenverbinder = New GraphicsPath
                            Dim listeGegenstand As New List(Of PointF)
                            ' Same symbol as for the bottom joint, centred on (xMitte, cut top).
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(ymaxSchieneZugesaegt - BreiteSchraubenAbstand)))
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(ymaxSchieneZugesaegt - BreiteSchraubenAbstand)))
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(ymaxSchieneZugesaegt + BreiteSchraubenAbstand)))
                            listeGegenstand.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(ymaxSchieneZugesaegt + BreiteSchraubenAbstand)))
                            polygonSchienenverbinder.AddPolygon(listeGegenstand.ToArray)

                            'Kreuz im Verbinder-Symbol
                            Dim listeKreuzLinie1 As New List(Of PointF)
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(ymaxSchieneZugesaegt - BreiteSchraubenAbstand)))
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(ymaxSchieneZugesaegt - BreiteSchraubenAbstand)))
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(ymaxSchieneZugesaegt + BreiteSchraubenAbstand)))
                            listeKreuzLinie1.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(ymaxSchieneZugesaegt + BreiteSchraubenAbstand)))
                            polygonSchienenverbinder.AddPolygon(listeKreuzLinie1.ToArray)

                            Dim listeKreuzLinie2 As New List(Of PointF)
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(ymaxSchieneZugesaegt - BreiteSchraubenAbstand)))
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene + BreiteSchraube), CDec(ymaxSchieneZugesaegt - BreiteSchraubenAbstand)))
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(ymaxSchieneZugesaegt + BreiteSchraubenAbstand)))
                            listeKreuzLinie2.Add(New PointF(CDec(xMitteSchiene - BreiteSchraube), CDec(ymaxSchieneZugesaegt + BreiteSchraubenAbstand)))
                            polygonSchienenverbinder.AddPolygon(listeKreuzLinie2.ToArray)

                            'die Liste der Profilverbinder ansehen: 
                            '- enthält diese obigen konkret erstellten Gegenstand bereits?
                            '- Muss also obiger Gegenstand NICHT mehr auf diese
                            '  gespecgeltete Position verschoben verwendet werden
                            Dim obigerGegenstandVorhanden As Boolean = False
                            'überprüfen:
                            For Each g As GraphicsPath In listeRueckgabe
                                For i As Integer = 0 To g.PathPoints.Length - 1
                                    ' Same duplicate test, run against every symbol collected so
                                    ' far from all rails, not only from this rail.
                                    If g.PathPoints(i) = polygonSchienenverbinder.PathPoints(i) Then
                                        obigerGegenstandVorhanden = True
                                    Else
                                        Debug.WriteLine("g: " & g.PathPoints(i).ToString)
                                        Debug.WriteLine("polygonSchienenverbinder: " & polygonSchienenverbinder.PathPoints(i).ToString)
                                    End If
                                Next
                            Next
                            'oder obigen Gegenstand eintragen?
                            If Not obigerGegenstandVorhanden Then
                                listeRueckgabe.Add(polygonSchienenverbinder)
                            Else
                                polygonSchienenverbinder.Dispose()
                            End If
                        End If

                    End If
                End If


            Next
        Next

        ' Empty rail or cut-piece arrays give an empty list; the order follows rails, then pieces,
        ' then bottom joint before top joint.
        Return listeRueckgabe

    End Function

    ' <summary>
    ' 3.) Listen aller Symbole Schienenverbinder GraphicsPath()
    ' insgesamt, in Querichtung
    ' </summary>
    Public Function getListeProfilverbinderQuerGraphicsPath(ByVal arrQuerSchienen() As GraphicsPath, ByVal arrQuerschienenZugesaegt() As GraphicsPath,
                                                            ByVal arrSchienenZugesaegt() As GraphicsPath, ByVal listeClickFix As List(Of GraphicsPath),
                                                            ByVal listeModulklemmen As List(Of PointF)) As List(Of GraphicsPath)
        ' Works like the lengthwise method with x and y swapped. For each rail in arrQuerSchienen
        ' it looks for cut pieces that share the rail's bottom or top edge and lie within its
        ' x-range, and it marks each x where such a piece ends short of the rail's own left or
        ' right end, at the rail's y-centre.
        Dim listeRueckgabe As New List(Of GraphicsPath)

        ' Bounding box of the current cross rail, stored as rounded Decimal values like the cut
        ' pieces below so that the edge equality tests can match.
        Dim ymaxSchiene As Decimal
        Dim yminSchiene As Decimal
        Dim xmaxSchiene As Decimal
        Dim xminSchiene As Decimal
        Dim yMitteSchiene As Decimal

        Dim ymaxSchieneZugesaegt As Decimal
        Dim yminSchieneZugesägt As Decimal
        Dim xmaxSchieneZugesaegt As Decimal
        Dim xminSchieneZugesägt As Decimal

        Dim polygonSchienenverbinder As GraphicsPath

        'Symbole Schienenverbinder
        For Each querSchiene As GraphicsPath In arrQuerSchienen

            'max. und min. Werte der aktuellen Schraube
            xmaxSchiene = Decimal.MinValue
            xminSchiene = Decimal.MaxValue

            'max. und min. Werte der aktuellen Schraube
            ymaxSchiene = Decimal.MinValue
            yminSchiene = Decimal.MaxValue

            'Breite und Höhe der Schraube
            For Each Path As PointF In querSchiene.PathPoints
                'x-Werte
                If Path.X > xmaxSchiene Then
                    'größter x-Wert
                    xmaxSchiene = Math.Round(Path.X, 4)
                End If
                If Path.X < xminSchiene Then
                    'kleinster x-Wert
                    xminSchiene = Math.Round(Path.X, 4)
                End If

                'y-Werte
                If Path.Y > ymaxSchiene Then
                    'größter y-Wert
                    ymaxSchiene = Math.Round(Path.Y, 4)
                End If
                If Path.Y < yminSchiene Then
                    'kleinster y-Wert
                    yminSchiene = Math.Round(Path.Y, 4)
                End If
            Next

            ' Vertical centre of the cross rail and the y of all its symbols; for y from 1 to 1.4
            ' it is 1.2.
            yMitteSchiene = (ymaxSchiene + yminSchiene) / 2

            ' When no cut cross rails are given, the cut lengthwise pieces are searched instead,
            ' and the box tests decide which of them fit this rail; reading Length requires
            ' arrQuerschienenZugesaegt to be an array, not Nothing.
            Dim qschienenzugesaegt() As GraphicsPath = If(arrQuerschienenZugesaegt.Length <= 0, arrSchienenZugesaegt, arrQuerschienenZugesaegt)

            ' Each candidate piece is measured afresh, and its box is reset before its points are
            ' scanned.
            For Each schieneZugesaegt As GraphicsPath In qschienenzugesaegt
                ''Alle Positionen aller Profilverbinder (einlagig) in QUERichtung
                '--> alle stoßenden quer-Schienen im Dach in den Punkten [max-y; min-y] voneinander trennen

                'max. und min. Werte der aktuellen Schraube
                xmaxSchieneZugesaegt = Decimal.MinValue
                xminSchieneZugesägt = Decimal.MaxValue

                'max. und min. Werte der aktuellen Schraube
                ymaxSchieneZugesaegt = Decimal.MinValue
                yminSchieneZugesägt = Decimal.MaxValue

                'Breite und Höhe der Schraube
                For Each Path As PointF In schieneZugesaegt.PathPoints
                    'x-Werte
                    If Path.X > xmaxSchieneZugesaegt Then
                        'größter x-Wert
                        xmaxSchieneZugesaegt = Math.Round(Path.X, 4)
                    End If
                    If Path.X < xminSchieneZugesägt Then
                        'kleinster x-Wert
                        xminSchieneZugesägt = Math.Round(Path.X, 4)
                    End If

                    'y-Werte
                    If Path.Y > ymaxSchieneZugesaegt Then
                        'größter y-Wert
                        ymaxSchieneZugesaegt = Math.Round(Path.Y, 4)
                    End If
                    If Path.Y < yminSchieneZugesägt Then
                        'kleinster y-Wert
                        yminSchieneZugesägt = Math.Round(Path.Y, 4)
                    End If
                Next

                'wenn die ZUGESAEGTE min/max des y-Wertes des Profil
                '           - mit der Y-MIN-Position beginnt: Möglichkeit eines stoss links-unten
                '           - mit der Y-MAX-Position beginnt: Möglichkeit für einen runden Stoss 

                'NICHT zuschneidende Profile in Querrichtung abbilden
                If (yminSchieneZugesägt = yminSchiene OrElse ymaxSchieneZugesaegt = ymaxSchiene) AndAlso
                        xminSchieneZugesägt >= xminSchiene AndAlso xmaxSchieneZugesaegt <= xmaxSchiene Then

                    ' Reached only for pieces sharing an edge with the rail; unlike the lengthwise
                    ' method, a piece strictly inside the rail's y-range without a shared edge
                    ' gets no symbol here.
                    Dim breiteVerbinder As Decimal = 0.1D
                    ' Half-sizes are 0.1 in x and 0.05 in y, so these symbols are 0.2 wide and 0.1
                    ' tall, turned a quarter against the lengthwise ones.
                    Dim breiteVerbinder_ausserhalb As Decimal = 0.05D

                    ' Joint at the piece's left end when it starts right of the rail's left end.
                    ' For a rail from x 0 to 9 cut into 0–3, 3–6 and 6–9, the right-end test adds
                    ' 3 and 6, and this test finds 3 and 6 again and disposes them, leaving two
                    ' symbols; a piece covering the whole rail adds none.
                    If xminSchieneZugesägt <> xminSchiene Then

                        'Montage "Ausser" Obere -Schiene
                        'Stoß links
                        polygonSchienenverbinder = New GraphicsPath
                        Dim listeGegenstand As New List(Of PointF)
                        ' Rectangle centred on (cut left end, yMitte), with corners in the same
                        ' order as the other symbols.
                        listeGegenstand.Add(New PointF(CDec(xminSchieneZugesägt - breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeGegenstand.Add(New PointF(CDec(xminSchieneZugesägt + breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeGegenstand.Add(New PointF(CDec(xminSchieneZugesägt + breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        listeGegenstand.Add(New PointF(CDec(xminSchieneZugesägt - breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        polygonSchienenverbinder.AddPolygon(listeGegenstand.ToArray)

                        'Kreuz im Verbinder-Symbol
                        Dim listeKreuzLinie1 As New List(Of PointF)
                        ' The diagonals are degenerate four-point polygons, as in the lengthwise
                        ' symbols, so each draws as one line.
                        listeKreuzLinie1.Add(New PointF(CDec(xminSchieneZugesägt - breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie1.Add(New PointF(CDec(xminSchieneZugesägt - breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie1.Add(New PointF(CDec(xminSchieneZugesägt + breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        listeKreuzLinie1.Add(New PointF(CDec(xminSchieneZugesägt + breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        polygonSchienenverbinder.AddPolygon(listeKreuzLinie1.ToArray)

                        Dim listeKreuzLinie2 As New List(Of PointF)
                        listeKreuzLinie2.Add(New PointF(CDec(xminSchieneZugesägt + breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie2.Add(New PointF(CDec(xminSchieneZugesägt + breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie2.Add(New PointF(CDec(xminSchieneZugesägt - breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        listeKreuzLinie2.Add(New PointF(CDec(xminSchieneZugesägt - breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        polygonSchienenverbinder.AddPolygon(listeKreuzLinie2.ToArray)

                        'die Liste der Profilverbinder ansehen: 
                        '- enthält diese obigen konkret erstellten Gegenstand bereits?
                        '- Muss also obiger Gegenstand NICHT mehr auf diese
                        '  gespecgeltete Position verschoben verwendet werden
                        Dim obigerGegenstandVorhanden As Boolean = False

                        'überprüfen:
                        For Each g As GraphicsPath In listeRueckgabe
                            ' Same index-by-index test as in the lengthwise method, without debug
                            ' output; once a match sets the flag, later mismatches leave it set.
                            For i As Integer = 0 To g.PathPoints.Length - 1
                                If g.PathPoints(i) = polygonSchienenverbinder.PathPoints(i) Then

                                    obigerGegenstandVorhanden = True
                                End If
                            Next

                        Next

                        'oder obigen Gegenstand eintragen?
                        If Not obigerGegenstandVorhanden Then
                            ' The symbol is either kept or disposed, as in the lengthwise method,
                            ' and the caller owns every returned path.
                            listeRueckgabe.Add(polygonSchienenverbinder)
                        Else
                            polygonSchienenverbinder.Dispose()
                        End If

                    End If

                    ' Joint at the piece's right end when the piece stops short of the rail's
                    ' right end.
                    If xmaxSchieneZugesaegt <> xmaxSchiene Then

                        'Stoß rechts aufen
                        polygonSchienenverbinder = New GraphicsPath
                        Dim listeGegenstand As New List(Of PointF)
                        ' Same symbol centred on (cut right end, yMitte).
                        listeGegenstand.Add(New PointF(CDec(xmaxSchieneZugesaegt - breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeGegenstand.Add(New PointF(CDec(xmaxSchieneZugesaegt + breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeGegenstand.Add(New PointF(CDec(xmaxSchieneZugesaegt + breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        listeGegenstand.Add(New PointF(CDec(xmaxSchieneZugesaegt - breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        polygonSchienenverbinder.AddPolygon(listeGegenstand.ToArray)

                        'Kreuz im Verbinder-Symbol
                        Dim listeKreuzLinie1 As New List(Of PointF)
                        listeKreuzLinie1.Add(New PointF(CDec(xmaxSchieneZugesaegt - breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie1.Add(New PointF(CDec(xmaxSchieneZugesaegt - breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie1.Add(New PointF(CDec(xmaxSchieneZugesaegt + breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        listeKreuzLinie1.Add(New PointF(CDec(xmaxSchieneZugesaegt + breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        polygonSchienenverbinder.AddPolygon(listeKreuzLinie1.ToArray)

                        Dim listeKreuzLinie2 As New List(Of PointF)
                        listeKreuzLinie2.Add(New PointF(CDec(xmaxSchieneZugesaegt + breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie2.Add(New PointF(CDec(xmaxSchieneZugesaegt + breiteVerbinder), CDec(yMitteSchiene - breiteVerbinder_ausserhalb)))
                        listeKreuzLinie2.Add(New PointF(CDec(xmaxSchieneZugesaegt - breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        listeKreuzLinie2.Add(New PointF(CDec(xmaxSchieneZugesaegt - breiteVerbinder), CDec(yMitteSchiene + breiteVerbinder_ausserhalb)))
                        polygonSchienenverbinder.AddPolygon(listeKreuzLinie2.ToArray)

                        'die Liste der Profilverbinder ansehen: 
                        '- enthält diese obigen konkret erstellten Gegenstand bereits?
                        '- Muss also obiger Gegenstand NICHT mehr auf diese
                        '  gespecgeltete Position verschoben verwendet werden
                        Dim obigerGegenstandVorhanden As Boolean = False

                        'überprüfen:
                        For Each g As GraphicsPath In listeRueckgabe
                            ' Duplicate check against all symbols collected so far, including
                            ' those from other cross rails.
                            For i As Integer = 0 To g.PathPoints.Length - 1
                                If g.PathPoints(i) = polygonSchienenverbinder.PathPoints(i) Then
                                    obigerGegenstandVorhanden = True
                                End If
                            Next
                        Next

                        'oder obigen Gegenstand eintragen?
                        If Not obigerGegenstandVorhanden Then
                            listeRueckgabe.Add(polygonSchienenverbinder)
                        Else
                            polygonSchienenverbinder.Dispose()
                        End If
                    End If
                End If

            Next

        Next

        ' The result order follows rails, then pieces, then left joint before right joint.
        Return listeRueckgabe

    End Function

#End Region 'Profilverbindungen


End Class
End Namespace
