#Region "Imports"

Imports Galnelio.Verschattung
Imports System.Reflection
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Interface

#End Region ' Imports

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage



#Region "Public Function AreAllModulUndStoerobjekteOnRoof(newRoofpts() As PointF) As Boolean"

    ''' <summary>
    ''' |DE:||EN:Überprüfung ob alle Module bzw. Störobjektepunkte im Polygon eingezeichnet sind.| 
    ''' </summary>
    ''' <param name="newRoofpts"></param>
    ''' <returns>|DE:||EN:True wird zurückgegeben, wenn alle Punkte im Dach neuer Roofpts lokalisiert werden| 
    ''' konnten. False wird zurückgegeben, wenn die Annahme getroffen wird, dass Polygon nicht geschlossen ist, oder nicht alle Punkte im Polygon liegen.</returns>
    ''' <remarks>|DE:||EN:Es wird überprüft 1. ob das Polygon geschlossen ist und 2. ob alle Module im Dach liegen.| </remarks>
    Public Function AreAllModulUndStoerobjekteOnRoof(ByVal newRoofpts As PointF()) As Boolean

        ' Überprüfen ob Polygon geschlossen ist:
        If AreRoofpointsClosed(newRoofpts) = False Then
            ' An open outline fails only when at least one PV module exists; obstacles alone,
            ' empty lists or lists that are Nothing all return True, so an unfinished outline
            ' can still be edited while no module is placed.
            If m_ListeStoerObjekte IsNot Nothing OrElse m_ListePVModule IsNot Nothing Then
                If m_ListePVModule IsNot Nothing Then
                    If m_ListePVModule.Count > 0 Then
                        SetRoofValid(False)
                        Return False
                    End If
                End If
                Return True
            End If
            Return True
        End If

        ' Überprüfung ob alle Module im Dach liegen.
        If (m_ListePVModule IsNot Nothing AndAlso m_ListePVModule.Count > 0) OrElse _
           (m_ListeStoerObjekte IsNot Nothing AndAlso m_ListeStoerObjekte.Count > 0) Then

            Dim gp = New Drawing2D.GraphicsPath()
            Dim reg = New Region()

            ' Uhrzeigersinn!
            gp.AddPolygon(newRoofpts)

            reg.Dispose()
            reg = New Region(gp)
            gp.Dispose()
            Dim invReg As Region = GetInvertRegion(reg)
            reg.Exclude(invReg)
            invReg.Dispose()

            ' A repaint is requested before the result is known, so the panel is redrawn
            ' whether the check passes or fails.
            Me.Invalidate()

            ' Modules and obstacles are both tested against the roof region, so one obstacle
            ' outside the outline is enough to return False.
            Dim result As Boolean = AreGraphicsPathOfAllModulOnRoof(GetListeAllerObjekte(), reg)
            reg.Dispose()
            Return result
        End If

        ' wenn es keine Module gibt, ist es doch richtig
        Return True
    End Function

#End Region ' Public Function AreAllModulUndStoerobjekteOnRoof(newRoofpts() As PointF) As Boolean


    Public Function ArePointsValid(ByVal pts As PointF()) As Boolean

        Try
            Dim di As Integer = 1

            ' Schneiden sich zwei Kanten des Polygons?
            For k As Integer = 0 To pts.Length - di

                For v As Integer = 1 To pts.Length - di
                    If (v <> k) Then
                        If (k <> 0) Then
                            ' Edge k runs from pts(k-1) to pts(k) and edge v from pts(v-1) to
                            ' pts(v); every pair of edges with v <> k is tested in both
                            ' orders, and the first crossing makes the outline invalid.
                            If (Me.isIntersect( _
                                pts(k - 1).X, pts(k - 1).Y, _
                                pts(k).X, pts(k).Y, _
                                pts(v - 1).X, pts(v - 1).Y, _
                                pts(v).X, pts(v).Y _
                              )) Then
                                Return False
                            End If
                        Else
                            ' For k = 0 the edge under test is the closing edge from the last
                            ' point back to pts(0), so the segment joining end and start is
                            ' checked as well.
                            If (Me.isIntersect( _
                              pts(pts.Length - 1).X, pts(pts.Length - 1).Y, _
                              pts(k).X, pts(k).Y, _
                              pts(v - 1).X, pts(v - 1).Y, _
                              pts(v).X, pts(v).Y _
                            )) Then
                                Return False
                            End If
                        End If
                    End If
                Next

            Next k

            ' Liegen zwei Punkte (innerhalb der Toleranz) aufeinander?
            For m As Integer = 0 To pts.Length - 1 Step 1
                For n As Integer = 0 To pts.Length - 1 Step 1
                    If (n <> m) Then
                        ' Two corners count as duplicates when both X and Y differ by no more
                        ' than Toleranz, so near-coincident points are rejected as well as
                        ' exact ones.
                        If (Math.Abs(pts(m).X - pts(n).X) <= Toleranz) Then
                            If (Math.Abs(pts(m).Y - pts(n).Y) <= Toleranz) Then
                                Return False
                            End If
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            ' An exception stops all further checks, and after this debug output the method
            ' still returns True.
            System.Diagnostics.Debug.Print(CStr(Language.Item(49)) & ex.Source & CStr(Language.Item(50)) & ex.Message)
        End Try

        ' With no points, or a single point, no loop body runs and the points are reported as
        ' valid.
        Return True
    End Function


#Region "Private Function GetRectangleFOfRoof() As RectangleF"

    ''' <summary>
    ''' |DE:||EN:Rechteck des sichtbaren Daches wird zurückgegeben mit Punkten in einer Control-Koordinate.| 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>|DE:||EN:Schrittfolge: 1. Dachrechteck wird auf den sichtbaren Bereich begrenzt| 2. Ist kein sichtbarer Bereich vorhanden, werden Rahmenabstände und Toleranz berücksichtigt| 3. Liegt kein Dach vor, wird der Anzeigebereich zurückgegeben| </remarks>
    Private Function GetRectangleFOfRoof() As RectangleF
        Dim scaleFactor As Single
        Dim ro As Single, uu As Single, uo As Single, ul As Single

        scaleFactor = ScaleFactor
        ' The roof extents are held in mm; dividing by 10 gives cm, the unit used by the frame
        ' margins and offsets.
        ul = m_RoofLeft_mm / 10
        ro = m_RoofRight_mm / 10
        uo = m_RoofTop_mm / 10
        uu = m_RoofBottom_mm / 10

        ' Dachrechteck auf den sichtbaren Bereich begrenzen
        If Not GetRectangleFSichtbarerBereich().IsEmpty Then

            ' links
            If ul < (GetRectangleFSichtbarerBereich().Left - m_OffsetXTemp_cm) / scaleFactor Then
                ul = (GetRectangleFSichtbarerBereich().Left - m_OffsetXTemp_cm) / scaleFactor
            End If

            ' oben
            If uo < (GetRectangleFSichtbarerBereich().Top - m_OffsetYTemp_cm) / scaleFactor Then
                uo = (GetRectangleFSichtbarerBereich().Top - m_OffsetYTemp_cm) / scaleFactor
            End If

            ' rechts
            If ro > (GetRectangleFSichtbarerBereich().Left + GetRectangleFSichtbarerBereich().Width - m_OffsetXTemp_cm) / scaleFactor Then
                ro = (GetRectangleFSichtbarerBereich().Left + GetRectangleFSichtbarerBereich().Width - m_OffsetXTemp_cm) / scaleFactor
            End If

            ' unten
            If uu > (GetRectangleFSichtbarerBereich().Top + GetRectangleFSichtbarerBereich().Height - m_OffsetYTemp_cm) / scaleFactor Then
                uu = (GetRectangleFSichtbarerBereich().Top + GetRectangleFSichtbarerBereich().Height - m_OffsetYTemp_cm) / scaleFactor
            End If
        End If

        ' Unless right > left and bottom > top after clamping, the roof is treated as absent
        ' and the whole client area at the scroll position is returned.
        If ro > ul And uu > uo Then
            If GetRectangleFSichtbarerBereich().IsEmpty Then
                ' kein sichtbarer Bereich: Rahmen und Toleranz berücksichtigen
                Dim testReactnagle As RectangleF = Nothing
                ' Each scaled term gets 0.5 added and the position half the tolerance. Example
                ' with scaleFactor 2, ul 100, left margin 10 and Toleranz 4: X = 200 + 0.5 +
                ' 20.5 + 2 = 223; with ro 300 and right margin 10 the width is 600 - 20.5 + 2
                ' - 223 = 358.5.
                testReactnagle = New RectangleF( _
                    New PointF( _
                        CSng(ul * scaleFactor + 0.5 + (FrameAbstandLinks_cm * scaleFactor + 0.5) + Toleranz / 2 + m_OffsetXTemp_cm), _
                        CSng(uo * scaleFactor + 0.5 + (FrameAbstandOben_cm * scaleFactor + 0.5) + Toleranz / 2 + m_OffsetYTemp_cm) _
                    ), _
                    New SizeF( _
                        CSng(ro * scaleFactor - (FrameAbstandRechts_cm * scaleFactor + 0.5) + Toleranz / 2 - (ul * scaleFactor + 0.5 + (FrameAbstandLinks_cm * scaleFactor + 0.5) + Toleranz / 2)), _
                        CSng(uu * scaleFactor - (FrameAbstandUnten_cm * scaleFactor + 0.5) + Toleranz / 2 - (uo * scaleFactor + 0.5 + (FrameAbstandOben_cm * scaleFactor + 0.5) + Toleranz / 2)) _
                    ) _
                )
                Return testReactnagle
            Else
                ' CInt rounds the width and height to whole pixels (halves to even), while the
                ' position keeps its fractional part.
                Return New RectangleF( _
                    New PointF((ul + m_OffsetXTemp_cm) * scaleFactor, (uo + m_OffsetYTemp_cm) * scaleFactor), _
                    New Size(CInt((ro - ul) * scaleFactor), CInt((uu - uo) * scaleFactor)) _
                )
            End If
        Else
            ' kein Dach vorhanden: gesamter Anzeigebereich
            Return New RectangleF(New Point(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y), Me.ClientSize)
        End If

    End Function

#End Region ' Private Function GetRectangleFOfRoof() As RectangleF

#Region "Private Function GetRectangleFBelegbarerBereich() As RectangleF"

    ''' <summary>
    ''' |DE:||EN:Anzeigebereich wird zurückgegeben.| 
    ''' </summary>
    ''' <returns>|DE:||EN:Anzeigebereich| </returns>
    ''' <remarks>|DE:||EN:Schrittfolge: 1. Dachrechteck wird auf den sichtbaren Bereich begrenzt| 2. Ist kein sichtbarer Bereich vorhanden, werden die Rahmenabstände abgezogen| 3. Liegt kein Dach vor, wird der Anzeigebereich zurückgegeben| </remarks>
    Private Function GetRectangleFBelegbarerBereich() As RectangleF

        Dim scaleFactor As Single
        Dim lo As Single, ro As Single, uu As Single, u As Single

        scaleFactor = ScaleFactor
        u = m_RoofLeft_mm / 10
        ro = m_RoofRight_mm / 10
        lo = m_RoofTop_mm / 10
        uu = m_RoofBottom_mm / 10

        If Not GetRectangleFSichtbarerBereich().IsEmpty Then

            ' links
            If u < (GetRectangleFSichtbarerBereich().Left - m_OffsetXTemp_cm) / scaleFactor Then
                u = (GetRectangleFSichtbarerBereich().Left - m_OffsetXTemp_cm) / scaleFactor
            End If

            ' oben
            If lo < (GetRectangleFSichtbarerBereich().Top - m_OffsetYTemp_cm) / scaleFactor Then
                lo = (GetRectangleFSichtbarerBereich().Top - m_OffsetYTemp_cm) / scaleFactor
            End If

            ' rechts
            If ro > (GetRectangleFSichtbarerBereich().Left + GetRectangleFSichtbarerBereich().Width - m_OffsetXTemp_cm) / scaleFactor Then
                ro = (GetRectangleFSichtbarerBereich().Left + GetRectangleFSichtbarerBereich().Width - m_OffsetXTemp_cm) / scaleFactor
            End If

            ' unten
            If uu > (GetRectangleFSichtbarerBereich().Top + GetRectangleFSichtbarerBereich().Height - m_OffsetYTemp_cm) / scaleFactor Then
                uu = (GetRectangleFSichtbarerBereich().Top + GetRectangleFSichtbarerBereich().Height - m_OffsetYTemp_cm) / scaleFactor
            End If

            ' If clamping leaves no area, this branch falls through to the full client area
            ' instead of returning an empty rectangle.
            If ro > u And uu > lo Then
                Return New RectangleF( _
                    New PointF((u + m_OffsetXTemp_cm) * scaleFactor, (lo + m_OffsetYTemp_cm) * scaleFactor), _
                    New Size(CInt((ro - u) * scaleFactor), CInt((uu - lo) * scaleFactor)) _
                )
            End If
        Else
            If ro > u And uu > lo Then
                ' kein sichtbarer Bereich: Rahmenabstände abziehen
                Dim newRectange As RectangleF = Nothing
                ' Margins in cm are removed before scaling. Example with scaleFactor 2, left
                ' 100, right 300 and both margins 10: X = (100 + 10) * 2 = 220 and width =
                ' (300 - 10 - 110) * 2 = 360.
                newRectange = New RectangleF( _
                    New Point( _
                        CInt((u + FrameAbstandLinks_cm + m_OffsetXTemp_cm) * scaleFactor), _
                        CInt((lo + FrameAbstandOben_cm + m_OffsetYTemp_cm) * scaleFactor) _
                    ), _
                    New Size( _
                        CInt((ro - FrameAbstandRechts_cm - (u + FrameAbstandLinks_cm)) * scaleFactor), _
                        CInt((uu - FrameAbstandUnten_cm - (lo + FrameAbstandOben_cm)) * scaleFactor) _
                    ) _
                )
                Return newRectange
            End If
        End If

        ' kein Dach vorhanden: gesamter Anzeigebereich
        Return New RectangleF(New Point(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y), Me.ClientSize)

    End Function

#End Region ' Private function GetRectangleFBelegbarerBereich() As RectangleF 


#Region "Friend Function GetGraphicsPathZoneRand() As Drawing2D.GraphicsPath"

    ''' <summary>
    ''' |DE:||EN:Holt die Trapeze der Dachzeichnung, rechnet deren Eckpunkte in Koordinaten um und fügt diese an einen GraphicsPath an.| 
    ''' </summary>
    ''' <param name="p_PathAnBildschirmAnpassen">|DE:||EN:True- der Path wird an den Bildschirm angepasst.| </param>
    ''' <param name="p_inMilimeterAusgeben">|DE:||EN:True- die Koordinaten werden in Millimeter ausgegeben| </param>
    ''' <returns>|DE:||EN:GraphicsPath mit den Polygonen aller Trapeze.| </returns>
    ''' <remarks>|DE:||EN:Schrittfolge: 1. Dachzeichnung holen und Rahmenabstände setzen| 2. Alle Trapeze in einer Liste sammeln| 3. Eckpunkte jedes Trapezes erzeugen und ggf. in Millimeter umrechnen| 4. Polygon an den Rückgabe-Path anfügen| </remarks>
    Friend Function GetGraphicsPathZoneRand(ByVal p_PathAnBildschirmAnpassen As Boolean, ByVal p_inMilimeterAusgeben As Boolean) As Drawing2D.GraphicsPath
        Dim newDachzeichung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Dim listAllPaths As List(Of Drawing2D.GraphicsPath)

        Dim allPaths As Drawing2D.GraphicsPath()
        Dim trapezPath As Drawing2D.GraphicsPath
        Dim newGraphicsPath As Drawing2D.GraphicsPath
        Dim returnGraphicsPath As Drawing2D.GraphicsPath
        Dim pt As PointF
        Dim allPoints As List(Of PointF)
        Dim pathNr As Integer

        ' With Winding fill, areas where polygons of the same direction overlap stay filled
        ' rather than cancelling out as they would with Alternate.
        returnGraphicsPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        listAllPaths = New List(Of Drawing2D.GraphicsPath)

        newDachzeichung = New Data.Dachzeichnung
        newDachzeichung = CType(toDatenDachzeichnung(newDachzeichung, False, True), Galnelio.Dachzeichnung.Data.Dachzeichnung)

        ' The drawing data takes the margins in cm divided by 100, that is in metres; a margin
        ' of 50 cm is stored as 0.5.
        newDachzeichung.RandLinks = FrameAbstandLinks_cm / 100
        newDachzeichung.RandRechts = FrameAbstandRechts_cm / 100
        newDachzeichung.RandUnten = FrameAbstandUnten_cm / 100
        newDachzeichung.RandOben = FrameAbstandOben_cm / 100

        allPoints = New List(Of PointF)
        allPaths = CType(newDachzeichung.Trapez, Drawing2D.GraphicsPath())

        ' 1. alle Trapeze sammeln
        pathNr = 0
        Do While pathNr < allPaths.Length
            trapezPath = allPaths(pathNr)
            listAllPaths.Add(trapezPath)
            pathNr += 1
        Loop

        For Each gp As Drawing2D.GraphicsPath In listAllPaths

            ' 2. Add each individual polygon
            Dim rectBounds As RectangleF = gp.GetBounds()
            ' Only the bounding rectangle of each trapezoid is used; the corners come from
            ' erzeugeEckpunkteEinesObjekts, not from the trapezoid's own path points. Bounds
            ' are scaled by 100, the inverse of the division applied to the margins above.
            allPoints = erzeugeEckpunkteEinesObjekts(rectBounds.X * 100, rectBounds.Y * 100, rectBounds.Height * 100, rectBounds.Width * 100, newDachzeichung.Farbe, p_PathAnBildschirmAnpassen, 180)

            Dim allPointsInUnitMM As New List(Of PointF)

            For Each pt In allPoints
                ' in Millimeter umrechnen
                allPointsInUnitMM.Add(New PointF(pt.X * 10, pt.Y * 10))
            Next


            ' 3. an den Rückgabe-Path anfügen
            newGraphicsPath = New Drawing2D.GraphicsPath
            If p_inMilimeterAusgeben Then
                newGraphicsPath.AddPolygon(allPointsInUnitMM.ToArray())
            Else
                newGraphicsPath.AddPolygon(allPoints.ToArray())
            End If

            ' connect = False keeps every trapezoid a separate closed figure instead of
            ' joining it to the previous one.
            returnGraphicsPath.AddPath(newGraphicsPath, False)
            newGraphicsPath.Dispose()
        Next

        Return returnGraphicsPath


    End Function

#End Region ' Friend Function GetGraphicsPathZoneRand() As Drawing2D.GraphicsPath

End Class
