' Paints the roof's mounting parts onto a caller-supplied Graphics and finds which rail or hook
' point lies under a mouse position. Rails are grouped by kind and handed to a private overload
' that anchors each rail to its parent rafter or roof beam. Cladding and bracket images are drawn
' at their own location shifted by the roof frame's location. Hook points are drawn as filled
' circles placed relative to the construction element their index picks in ListeDachkonstruktion,
' and the two hit-test functions use those same index-based offsets. A final query raises an event
' so a handler can report whether the frame system is elevated across the ridge.
Option Strict On
Option Explicit On
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.Interface
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Galnelio.Helper

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

    ''' <summary>
    ''' Funktion zum Zeichnen eines Rafter(Grundschiene)
    ''' </summary>
    Public Sub DrawSchienen(ByRef p_Graphic As Graphics,
                            Optional ByVal p_OffsetX As Integer = 0,
                            Optional ByVal p_OffsetY As Integer = 0)

        ' Exceptions from grouping or from the private overload end up here. They are logged and
        ' shown through the debug helper rather than passed to the caller, so one failing rail
        ' stops the rails after it from being painted in this call.
        Try
            ' Schleife über alles Rafter

            If m_ListeSchienen.Count > 0 Then
                ' GroupBy keeps the original list order inside each group, so rails of one kind
                ' are painted in list order and a later rail covers an earlier one where they
                ' overlap.
                Dim dic = m_ListeSchienen.GroupBy(Function(x) x.ArtDerSchiene).ToDictionary(Function(x) x.Key, Function(x) x.ToList)

                ' The fixed order sets the stacking: base rails first, then cross rails (the mounting
                ' rails the makers' fields lay, Montageschiene), then middle cross rails, each painted
                ' over the ones before. Rail kinds not in this array are never drawn.
                For Each r In {enumArtDerSchiene.Grundschiene, enumArtDerSchiene.Querschiene, enumArtDerSchiene.Mittelquerschiene}
                    If dic.ContainsKey(r) Then
                        DrawSchienen(dic(r), p_Graphic, p_OffsetX, p_OffsetY)
                    End If
                Next
            End If

        Catch ex As Exception
            LogText.writeLogDebug("Error in Sub [Drawing.Schienen] => " & ex.Message & "; " & ex.ToString)
            DebugHelper.ShowDebugMBox()
        End Try

    End Sub


    ''' <summary>
    ''' Funktion zum Zeichnen eines Rafter(Grundschiene)
    ''' </summary>
    Private Sub DrawSchienen(p_ListeSchienen As List(Of Controls.Rail),
                            ByRef p_Graphic As Graphics,
                            Optional ByVal p_OffsetX As Integer = 0,
                            Optional ByVal p_OffsetY As Integer = 0)

        ' Schleife über alles Rafter

        If p_ListeSchienen IsNot Nothing Then
            ' This overload has no Try of its own, so any exception rises to the Catch of the
            ' public overload.
            If p_ListeSchienen.Count = 0 Then
                Exit Sub
            End If
            For Each m_rail As Controls.Rail In p_ListeSchienen

                Dim gP As New GraphicsPath
                Dim r3 As RectangleF = New RectangleF

                ' The rectangle's corner depends on the rail's parent. A rail on a rafter takes
                ' its X from the rafter's Left and its Y from its own Top. A rail on a roof beam
                ' takes its own Left and the beam's Top. Any other rail uses its own Left and Top.
                ' Example: rafter Left 120, rail Top 40, offsets (10,5) give a corner at (130,45).
                ' Size_cm is used unchanged, so the offsets only shift the rail and never scale
                ' it.
                If m_rail.parentRafter IsNot Nothing Then
                    ' Den Punkt erzeugen,
                    Dim point_rail As System.Drawing.Point = New System.Drawing.Point((m_rail.parentRafter.Left + p_OffsetX), (m_rail.Top + p_OffsetY))
                    ' ... um mit ihm und dem Panel ein gezeitntes Rechteck aufzuziehen
                    r3 = New RectangleF(point_rail, m_rail.Size_cm)
                ElseIf m_rail.parentRoofbeam IsNot Nothing Then
                    Dim point_rail As System.Drawing.Point = New System.Drawing.Point((m_rail.Left + p_OffsetX), (m_rail.parentRoofbeam.Top + p_OffsetY))
                    r3 = New RectangleF(point_rail, m_rail.Size_cm)
                Else
                    Dim point_rail As System.Drawing.Point = New System.Drawing.Point((m_rail.Left + p_OffsetX), (m_rail.Top + p_OffsetY))
                    r3 = New RectangleF(point_rail, m_rail.Size_cm)
                End If


                ' parentRoof picks the fill brush from the selection state and the rail kind, so
                ' selected rails and each kind can be told apart by color.
                p_Graphic.FillRectangle(parentRoof.getBrushRail(m_rail.Selected, m_rail.ArtDerSchiene), r3)

                ' A black dotted outline is drawn over the fill on the same rectangle. The pen is
                ' created and disposed once per rail.
                Dim Stift As New Pen(Color.Black)
                Stift.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                p_Graphic.DrawRectangle(Stift, r3.X, r3.Y, r3.Width, r3.Height)
                Stift.Dispose()
                gP.Dispose()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Funktion zum Darstellen eine Verblechung in der PictureBox
    ''' </summary>
    Public Sub DrawVerblechung(ByRef p_Graphic As Graphics, Optional ByVal p_OffsetX As Integer = 0, Optional ByVal p_OffsetY As Integer = 0)
        Try
            ' Each image is placed at the item's Location plus the roof frame's Location. Example:
            ' an item at (30,20) with the frame at (100,50) is drawn at (130,70).
            If ListeVerblechungen.Count > 0 Then
                For intForVerblechung As Integer = 0 To ListeVerblechungen.Count - 1
                    p_Graphic.DrawImage(ListeVerblechungen.Item(intForVerblechung).Image,
                                        New Point(ListeVerblechungen.Item(intForVerblechung).Location.X +
                                        parentRoof.RoofFrame.Location.X, ListeVerblechungen.Item(intForVerblechung).Location.Y +
                                        parentRoof.RoofFrame.Location.Y))
                Next
            End If
        Catch ex As Exception
            ' An exception on one image ends the loop, so the images after it are not drawn in
            ' this call.
            LogText.writeLogDebug("Error in Sub [Drawing.Verblechung] => " & ex.Message & "; " & ex.ToString)
            DebugHelper.ShowDebugMBox()
        End Try

    End Sub

    ''' <summary>
    ''' Funktion zum Zeichnen eines Bügels
    ''' </summary>
    Public Sub DrawBuegel(ByRef p_Graphic As Graphics, Optional ByVal p_OffsetX As Integer = 0, Optional ByVal p_OffsetY As Integer = 0)

        Try
            ' Schleife über alle Bügel
            If ListeBuegel.Count > 0 Then
                ' Placement works the same way as for the cladding: the bracket's Location plus
                ' the roof frame's Location.
                For intForBuegel As Integer = 0 To ListeBuegel.Count - 1
                    p_Graphic.DrawImage(ListeBuegel.Item(intForBuegel).Image,
                                        New Point(ListeBuegel.Item(intForBuegel).Location.X +
                                        parentRoof.RoofFrame.Location.X, ListeBuegel.Item(intForBuegel).Location.Y +
                                        parentRoof.RoofFrame.Location.Y))
                Next
            End If
        Catch ex As Exception
            LogText.writeLogDebug("Error in Sub [Drawing.Buegel] => " & ex.Message & "; " & ex.ToString)
            DebugHelper.ShowDebugMBox()
        End Try

    End Sub

    ''' <summary>
    ''' Draws each hook point as a filled circle. There is no Try here, so drawing or indexing
    ''' errors reach the caller.
    ''' </summary>
    Public Sub DrawHaken(ByRef p_Graphic As Graphics, Optional ByVal p_OffsetX As Integer = 0, Optional ByVal p_OffsetY As Integer = 0)

        Dim i As Integer

        Dim intDachkonstruktionOffset As Single
        Dim gP As GraphicsPath
        Dim r3 As Region
        Dim intRafterOffset As Single

        If m_Rafterpoints.Count > 0 Then
            For i = 0 To m_Rafterpoints.Count - 1

                gP = New GraphicsPath
                intDachkonstruktionOffset = 0
                intRafterOffset = 0

                ' A rafterId of zero or more takes precedence over roofbeamId, and both index the
                ' same ListeDachkonstruktion list. When both are negative, the offsets stay 0 and
                ' the point is drawn in its own coordinates. Example: rafterId 2 whose element has
                ' Left 80 and Top 15, with the point at (5,30) and no offsets, gives a bounding
                ' box starting at (85,45).
                If m_Rafterpoints(i).rafterId >= 0 Then
                    intDachkonstruktionOffset = ListeDachkonstruktion(m_Rafterpoints(i).rafterId).Left
                    intRafterOffset = ListeDachkonstruktion(m_Rafterpoints(i).rafterId).Top
                ElseIf m_Rafterpoints(i).roofbeamId >= 0 Then
                    intDachkonstruktionOffset = ListeDachkonstruktion(m_Rafterpoints(i).roofbeamId).Left
                    intRafterOffset = ListeDachkonstruktion(m_Rafterpoints(i).roofbeamId).Top
                End If

                ' Width is passed as both the width and the height and the sweep is the full 360
                ' degrees, so the pie is a circle whose diameter is the point's Width.
                gP.AddPie(intDachkonstruktionOffset + m_Rafterpoints(i).Location.X + p_OffsetX,
                          intRafterOffset + m_Rafterpoints(i).Location.Y + p_OffsetY,
                          m_Rafterpoints(i).Width,
                          m_Rafterpoints(i).Width,
                          0,
                          360)

                r3 = New Region(gP)

                ' A selected point is always red, whatever its active state. Other points get a
                ' brush from parentRoof chosen by IsActive and ClipID.
                If m_Rafterpoints(i).Selected Then
                    p_Graphic.FillRegion(Brushes.Red, r3)
                Else
                    p_Graphic.FillRegion(parentRoof.getBrushRafterpunkt(m_Rafterpoints(i).IsActive, m_Rafterpoints(i).ClipID), r3)
                End If
                ' The region and the path are created anew for each point and disposed at the end
                ' of each iteration.
                r3.Dispose()
                gP.Dispose()

            Next
        End If

    End Sub

    ''' <summary>
    ''' The hit test uses the point's bounding rectangle, not the drawn circle. A position exactly
    ''' on an edge counts as a hit, because only values strictly outside lead to Continue For. The
    ''' first match in list order is returned.
    ''' </summary>
    Private Function GetHakenUnterMaus(ByVal p_MousePosition As Point) As Controls.RafterPoint

        If RafterPoints Is Nothing Then
            Return Nothing
        End If

        For i As Integer = 0 To m_Rafterpoints.Count - 1

            ' Attached points are shifted by their element's Left and Top before comparing,
            ' matching how DrawHaken places them. Example: Left 5 and Right 15 on an element with
            ' Left 80 accept mouse X from 85 to 95.
            If m_Rafterpoints(i).rafterId >= 0 Then
                If m_Rafterpoints(i).Left + Me.ListeDachkonstruktion(m_Rafterpoints(i).rafterId).Left > p_MousePosition.X Then
                    Continue For
                End If
                If m_Rafterpoints(i).Right + Me.ListeDachkonstruktion(m_Rafterpoints(i).rafterId).Left < p_MousePosition.X Then
                    Continue For
                End If
                If m_Rafterpoints(i).Top + Me.ListeDachkonstruktion(m_Rafterpoints(i).rafterId).Top > p_MousePosition.Y Then
                    Continue For
                End If
                If m_Rafterpoints(i).Bottom + Me.ListeDachkonstruktion(m_Rafterpoints(i).rafterId).Top < p_MousePosition.Y Then
                    Continue For
                End If
                Return m_Rafterpoints(i)

            ElseIf m_Rafterpoints(i).roofbeamId >= 0 Then
                If m_Rafterpoints(i).Left + Me.ListeDachkonstruktion(m_Rafterpoints(i).roofbeamId).Left > p_MousePosition.X Then
                    Continue For
                End If
                If m_Rafterpoints(i).Right + Me.ListeDachkonstruktion(m_Rafterpoints(i).roofbeamId).Left < p_MousePosition.X Then
                    Continue For
                End If
                If m_Rafterpoints(i).Top + Me.ListeDachkonstruktion(m_Rafterpoints(i).roofbeamId).Top > p_MousePosition.Y Then
                    Continue For
                End If
                If m_Rafterpoints(i).Bottom + Me.ListeDachkonstruktion(m_Rafterpoints(i).roofbeamId).Top < p_MousePosition.Y Then
                    Continue For
                End If
                Return m_Rafterpoints(i)

            Else
                ' Unattached points are compared in their own coordinates without any shift.
                If m_Rafterpoints(i).Left > p_MousePosition.X Then
                    Continue For
                End If
                If m_Rafterpoints(i).Right < p_MousePosition.X Then
                    Continue For
                End If
                If m_Rafterpoints(i).Top > p_MousePosition.Y Then
                    Continue For
                End If
                If m_Rafterpoints(i).Bottom < p_MousePosition.Y Then
                    Continue For
                End If
                Return m_Rafterpoints(i)
            End If
        Next
        Return Nothing

    End Function


    ''' <summary>
    ''' The result is the first rail in m_ListeSchienen order whose shifted rectangle holds the
    ''' position, edges included. This need not be the rail painted on top, because painting order
    ''' follows rail kind.
    ''' </summary>
    Private Function GetSchienenUnterMaus(ByVal p_MousePosition As Point) As Controls.Rail
        If Not m_ListeSchienen Is Nothing Then

            For i As Integer = 0 To m_ListeSchienen.Count - 1

                ' Wenn Schiene auf einer Grundschiene (Rafter) liegt
                If m_ListeSchienen(i).rafterID >= 0 Then
                    If m_ListeSchienen(i).Left + ListeDachkonstruktion(m_ListeSchienen(i).rafterID).Left > p_MousePosition.X Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Right + ListeDachkonstruktion(m_ListeSchienen(i).rafterID).Left < p_MousePosition.X Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Top + ListeDachkonstruktion(m_ListeSchienen(i).rafterID).Top > p_MousePosition.Y Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Bottom + ListeDachkonstruktion(m_ListeSchienen(i).rafterID).Top < p_MousePosition.Y Then
                        Continue For
                    End If
                    Return m_ListeSchienen(i)

                ' Wenn Schiene auf einer Querschiene (Dachkonstruktion) liegt
                ElseIf m_ListeSchienen(i).roofbeamID >= 0 Then
                    If m_ListeSchienen(i).Left + ListeDachkonstruktion(m_ListeSchienen(i).roofbeamID).Left > p_MousePosition.X Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Right + ListeDachkonstruktion(m_ListeSchienen(i).roofbeamID).Left < p_MousePosition.X Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Top + ListeDachkonstruktion(m_ListeSchienen(i).roofbeamID).Top > p_MousePosition.Y Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Bottom + ListeDachkonstruktion(m_ListeSchienen(i).roofbeamID).Top < p_MousePosition.Y Then
                        Continue For
                    End If
                    Return m_ListeSchienen(i)

                Else
                    If m_ListeSchienen(i).Left > p_MousePosition.X Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Right < p_MousePosition.X Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Top > p_MousePosition.Y Then
                        Continue For
                    End If
                    If m_ListeSchienen(i).Bottom < p_MousePosition.Y Then
                        Continue For
                    End If
                    Return m_ListeSchienen(i)
                End If
            Next

        End If

        ' Nothing is returned when the list is Nothing or when no rail contains the position.
        Return Nothing

    End Function

    Public Function mussSchattenFuerWegenVeraenderterModulAusrichtungGeaendertWerden() As Boolean
        ' The flag starts as False. It changes only if a handler sets it, which needs the event to
        ' declare that argument ByRef. With no handler attached, the result stays False.
        Dim isQuerAufgestaendert As Boolean = False
        ' The handler receives Nothing as the second argument and the current frame system from
        ' parentRoof.DatenZeichnung.
        RaiseEvent istGestellsystemAufstaenderungQuerZumFirst(Me,
                                           Nothing,
                                           isQuerAufgestaendert,
                                           Me.parentRoof.DatenZeichnung.Gestellsystem)
        Return isQuerAufgestaendert
    End Function

End Class
