' Part of a panel class that manages the roof points of a roof drawing. It picks the origin roof
' point from the points' millimetre positions and the drawing's roof type, rotation and
' orientation. It also tests whether a point list forms a closed polygon, finds the point control
' under the mouse, and draws a trace while a point is moved. DrawRoofpointSpur reads m_Points with
' i_Ruhepunkt as an index into it, and stores the last drawn position in
' m_SelectedRoofpointPosition, so a repeated call at the same spot draws nothing.
Option Strict Off
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Atribute"

#End Region

#Region "Funktionen"

#Region "get"

    'Funktion, die den Index für das verknüpfte Control (Galnelio.Dachzeichnung.Controls.Roofpoint)
    'des Ursprungs-Dachpunktes zurück gibt.
    Public Function GetUrsprungsDachPunktID() As Integer

        Dim VirtualDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung

        VirtualDachzeichnung = Me.parentRoof.DatenZeichnung

        If VirtualDachzeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH Then
            'Punkt mit größter y-Koordinate, bei gleicher y-Koordinate der mit kleinster x-Koordinate
            Dim i_Index As Integer = 0
            ' f_MaxY is seeded from the first point, so i_Index stays 0 unless a later point beats
            ' it. With points (0,5), (3,8), (1,8), index 1 wins on Y, then index 2 wins the tie on
            ' smaller X. An empty list returns 0.
            Dim f_MaxY As Single
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If i = 0 Then
                    f_MaxY = Me.RoofpointsControls(0).positionInMM.Y
                ElseIf Me.RoofpointsControls(i).positionInMM.Y > f_MaxY Then
                    i_Index = i
                    f_MaxY = Me.RoofpointsControls(i).positionInMM.Y
                ElseIf Me.RoofpointsControls(i).positionInMM.Y = f_MaxY Then
                    If Me.RoofpointsControls(i).positionInMM.X < Me.RoofpointsControls(i_Index).positionInMM.X Then
                        i_Index = i
                    End If
                End If
            Next
            Return i_Index
        End If

        'Minimale und maximale Koordinaten aller Dachpunkte ermitteln
        Dim i_MinX As Single = Single.MaxValue
        ' Starting at the opposite extremes means the first point always replaces all four bounds.
        Dim i_MaxX As Single = Single.MinValue
        Dim i_MinY As Single = Single.MaxValue
        Dim i_MaxY As Single = Single.MinValue

        For i As Integer = 0 To Me.RoofpointsControls.Count - 1
            If Me.RoofpointsControls(i).positionInMM.X < i_MinX Then
                i_MinX = Me.RoofpointsControls(i).positionInMM.X
            End If
            If Me.RoofpointsControls(i).positionInMM.X > i_MaxX Then
                i_MaxX = Me.RoofpointsControls(i).positionInMM.X
            End If
            If Me.RoofpointsControls(i).positionInMM.Y < i_MinY Then
                i_MinY = Me.RoofpointsControls(i).positionInMM.Y
            End If
            If Me.RoofpointsControls(i).positionInMM.Y > i_MaxY Then
                i_MaxY = Me.RoofpointsControls(i).positionInMM.Y
            End If
        Next

        Dim f_Gegenrichtung As Single = 180
        ' The angle is Drehwinkel + 180 - Ausrichtung. For example, Drehwinkel 30 and Ausrichtung
        ' 90 give 120, so the branch for 90 to 180 picks the first point with maximal Y.
        Dim f_Winkel As Single = VirtualDachzeichnung.Drehwinkel + (f_Gegenrichtung - VirtualDachzeichnung.Ausrichtung)
        ' A sum of exactly 0 gets Drehwinkel added again, so the result equals Drehwinkel.
        If f_Winkel = 0 Then
            f_Winkel += VirtualDachzeichnung.Drehwinkel
        ElseIf f_Winkel < 0 Then
            f_Winkel = 360 + f_Winkel
        End If

        ' Exact multiples of 90 need a point sitting precisely on a bounding-box corner, compared
        ' by Single equality. If no point matches, execution reaches the end of the function,
        ' which in Visual Basic returns 0.
        If f_Winkel = 0 OrElse f_Winkel = 360 Then
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.X = i_MaxX AndAlso Me.RoofpointsControls(i).positionInMM.Y = i_MinY Then
                    Return i
                End If
            Next
        ElseIf f_Winkel > 0 AndAlso f_Winkel < 90 Then
            ' Between the axes only one coordinate is tested. When several points share it, the
            ' first in list order wins.
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.X = i_MaxX Then
                    Return i
                End If
            Next
        ElseIf f_Winkel = 90 Then
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.X = i_MaxX AndAlso Me.RoofpointsControls(i).positionInMM.Y = i_MaxY Then
                    Return i
                End If
            Next
        ElseIf f_Winkel > 90 AndAlso f_Winkel < 180 Then
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.Y = i_MaxY Then
                    Return i
                End If
            Next
        ElseIf f_Winkel = 180 Then
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.X = i_MinX AndAlso Me.RoofpointsControls(i).positionInMM.Y = i_MaxY Then
                    Return i
                End If
            Next
        ElseIf f_Winkel > 180 AndAlso f_Winkel < 270 Then
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.X = i_MinX Then
                    Return i
                End If
            Next
        ElseIf f_Winkel = 270 Then
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.X = i_MinX AndAlso Me.RoofpointsControls(i).positionInMM.Y = i_MinY Then
                    Return i
                End If
            Next
        ElseIf f_Winkel > 270 AndAlso f_Winkel < 360 Then
            For i As Integer = 0 To Me.RoofpointsControls.Count - 1
                If Me.RoofpointsControls(i).positionInMM.Y = i_MinY Then
                    Return i
                End If
            Next
        Else
            ' Reached for angles above 360, for example Drehwinkel 270 with Ausrichtung 0 gives
            ' 450.
            Return 0
        End If

    End Function


#End Region

#Region "Is"

    'Funktion, die zurück gibt, ob die Punkte des "Klickpfades" geschlossen sind,
    'das heißt, die Regions erzeugen. Wenn bei der Zuweisung ein Fehler auftritt,
    'ist der Pfad nicht geschlossen.
    Public Function AreRoofpointsClosed(Optional ByVal pts() As PointF = Nothing) As Boolean

        Dim gp As System.Drawing.Drawing2D.GraphicsPath

        gp = New System.Drawing.Drawing2D.GraphicsPath
        ' Without an argument the panel's own point array is tested.
        If pts Is Nothing Then pts = Me.m_Points

        Try
            ' Any exception from AddPolygon or the Region constructor counts as not closed. This
            ' includes a Nothing array when m_Points is also Nothing.
            gp.AddPolygon(pts)

            Dim rTmpReg As New System.Drawing.Region(gp)
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

#End Region

#Region "Get"

    ''' <summary>
    ''' Hit test against each point control's bounds, inclusive on all four edges. The mouse
    ''' position must be in the same coordinates as the controls' Left and Top. On overlap the first
    ''' control in the list is returned.
    ''' </summary>
    Private Function GetDachpunktUnterMaus(ByVal p_MousePosition As Point) As Galnelio.Dachzeichnung.Controls.Roofpoint
        Dim i_AktuellPunkteIndex As Integer

        ' Without a point collection nothing can be under the mouse.
        If Me.m_RoofpointsControls Is Nothing Then Return Nothing

        For i_AktuellPunkteIndex = 0 To Me.m_RoofpointsControls.Count - 1

            If Me.m_RoofpointsControls(i_AktuellPunkteIndex).Left <= p_MousePosition.X Then
                If Me.m_RoofpointsControls(i_AktuellPunkteIndex).Right >= p_MousePosition.X Then

                    If Me.m_RoofpointsControls(i_AktuellPunkteIndex).Top <= p_MousePosition.Y Then
                        If Me.m_RoofpointsControls(i_AktuellPunkteIndex).Bottom >= p_MousePosition.Y Then
                            Return Me.m_RoofpointsControls(i_AktuellPunkteIndex)
                        End If
                    End If

                End If
            End If

        Next
        Return Nothing
    End Function

#End Region

#End Region

#Region "Subroutinen"

#Region "Draw"

#Region "Roofpoints"

    'setzt einen Punkt an die übergebenen Koordinaten, und zeichnet
    'dann die Linien von dort zu den benachbarten Dachpunkten
    Private Sub DrawRoofpointSpur(ByVal newlocation As PointF, ByVal geschlossen As Boolean)
        Dim graphix As System.Drawing.Graphics

        Me.m_SelectedRoofpointID = Nothing
        ' The relative position is taken from the point's centre, newlocation plus half of
        ' m_RoofpointSize_cm, scaled by MassstabX/MassstabY and rounded by CInt.
        Me.DachPunktPositionX_Rel = CInt(Me.MassstabX.Umrechnen(newlocation.X + Me.m_RoofpointSize_cm / 2))
        Me.RoofPointPositionRel = CInt(Me.MassstabY.Umrechnen(newlocation.Y + Me.m_RoofpointSize_cm / 2))
        Me.SpurEbene.Groesse = Me.EbenenGroesse
        ' The trace layer's area is built from a new Region made from m_RoofRegion's region data,
        ' not from m_RoofRegion itself.
        Me.SpurEbene.Bereich = Me.GetEbenenRegion(New System.Drawing.Region(Me.m_RoofRegion.GetRegionData()))

        ' Nothing is drawn when the position equals the last drawn one, or lies left of or above
        ' the panel's Location. The non-short-circuit And evaluates all three tests.
        If Not (Me.m_SelectedRoofpointPosition = newlocation) And newlocation.X >= Me.Location.X And newlocation.Y >= Me.Location.Y Then

            ' Inside the polygon the lines go onto the roof layer and the trace layer is cleared.
            ' Outside they go onto the trace layer, and the point layer is cleared too. Both paths
            ' repaint the roof image shifted by the negative picture box location so it lines up
            ' with the layers.
            If Me.IstDieseCoordinateInPolygon(newlocation) Then
                graphix = Me.DachEbene.Graphics
                Me.SpurEbene.Graphics.Clear(Me.SpurEbene.Hintergrundfarbe)
                Me.DachEbene.Graphics.DrawImage(Me.parentRoof.RoofElemente1.pictureBoxRoof.Image, New Point(-Me.parentRoof.RoofElemente1.pictureBoxRoof.Location.X, -Me.parentRoof.RoofElemente1.pictureBoxRoof.Location.Y))
            Else
                graphix = Me.SpurEbene.Graphics
                graphix.Clear(Me.SpurEbene.Hintergrundfarbe)
                Me.PunktEbene.Graphics.Clear(Me.PunktEbene.Hintergrundfarbe)
                Me.DachEbene.Graphics.DrawImage(Me.parentRoof.RoofElemente1.pictureBoxRoof.Image, New Point(-Me.parentRoof.RoofElemente1.pictureBoxRoof.Location.X, -Me.parentRoof.RoofElemente1.pictureBoxRoof.Location.Y))
            End If

            ' In a closed path both neighbours get a line, with indices wrapping at the ends. With
            ' 4 points and i_Ruhepunkt 3, lines go to points 0 and 2.
            If geschlossen Then
                If Me.i_Ruhepunkt = 0 Then
                    graphix.DrawLine(Pens.White, newlocation, Me.m_Points(1))
                    graphix.DrawLine(Pens.White, newlocation, Me.m_Points(Me.m_Points.Length - 1))
                ElseIf Me.i_Ruhepunkt = Me.m_Points.Length - 1 Then
                    graphix.DrawLine(Pens.White, newlocation, Me.m_Points(0))
                    graphix.DrawLine(Pens.White, newlocation, Me.m_Points(Me.m_Points.Length - 2))
                Else
                    graphix.DrawLine(Pens.White, newlocation, Me.m_Points(Me.i_Ruhepunkt + 1))
                    graphix.DrawLine(Pens.White, newlocation, Me.m_Points(Me.i_Ruhepunkt - 1))
                End If
                ' The filled circle is 10 units wide, centred on newlocation.
                Galnelio.Helper.GrafikHelper.FillPie(graphix, Brushes.White, New RectangleF(New PointF(newlocation.X - 5, newlocation.Y - 5), New Size(10, 10)), 0, 360)
            Else
                ' In an open path only the resting point is joined to the new location.
                graphix.DrawLine(Pens.White, Me.m_Points(Me.i_Ruhepunkt), newlocation)
                Galnelio.Helper.GrafikHelper.FillPie(graphix, Brushes.White, New RectangleF(New PointF(newlocation.X - 5, newlocation.Y - 5), New Size(10, 10)), 0, 360)
            End If

            ' Remembered so the next call can skip an unchanged position.
            Me.m_SelectedRoofpointPosition = newlocation
        End If
    End Sub
#End Region

#End Region

#End Region


End Class
