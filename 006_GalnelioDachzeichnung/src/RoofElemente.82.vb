' Builds and registers an orthogonal cable route between the junction boxes of two PV modules. The
' route always starts at the first box's Mittelpunkt and always ends at the second box's
' AnschlussPunkt. The intermediate corner points are chosen from four things: the module's shape
' (landscape when width exceeds height, else portrait), KabelRichtung, the boxes' relative
' PositionImRaster and the bend flag. The horizontal run height y1 is nudged away from points of
' cables already in listeKabel, so cables that should be avoided must be added before this call.
' The new Kabel is appended to listeKabel, and its Spannungstraeger is linked to both boxes as
' outgoing and incoming cable.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.RoofElemente.enumElement
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung.enumGrabMode
Imports Galnelio.[Interface]

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Funktionen"

#Region "Verbindung"

    ''' <summary>
    ''' Orientation is decided solely from p_Modul1.sizeInMM, so a square module takes the portrait
    ''' (hochkant) path. Every intermediate point is either an offset of KabelAbstand_cm or half of
    ''' it from a box, a module edge or the level y1.
    ''' </summary>
    Public Sub VerbindungZwischenNichtInReiheLiegendenModulenErzeugen(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, _
                                                                       ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul, _
                                                                       ByVal p_Modul1 As PVModul, _
                                                                       ByVal p_Modul2 As PVModul, _
                                                                       ByVal p_istBogenUntenOderRechts As Boolean, _
                                                                       ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels, _
                                                                       ByVal p_ModulausrichtungHochkant As Boolean)

        Dim skalierungsfaktor As Single
        Dim listePoints As List(Of PointF)
        Dim y1 As Decimal
        Dim y2 As Decimal
        Dim kabel1 As Kabel
        Dim kabel2 As Kabel

        ' Ratio of this panel's scale to the parent roof's scale. Module locations in millimetres
        ' are divided by 10 to get centimetres, multiplied by this ratio, and shifted by the
        ' temporary offsets to reach drawing coordinates.
        skalierungsfaktor = m_ScaleFactor / parentRoof.ScaleFactor
        listePoints = New List(Of PointF)

        'Höhe der Verbindungslinie an Modul 1 und Modul 2
        y1 = CDec((p_Modul1.Location.Y + 10) / 10 * skalierungsfaktor + m_OffsetYTemp_cm)
        ' Worked example: Location.Y = 500 mm gives (500 + 10) / 10 = 51 cm; with a factor of 1
        ' and an offset of 5, y1 = 56. The +10 mm places the line just inside the module's top
        ' edge.
        y2 = CDec((p_Modul2.Location.Y + 10) / 10 * skalierungsfaktor + m_OffsetYTemp_cm)

        'Verläuft bereits ein Kabel auf dieser Höhe, wird die Linie versetzt
        For Each vorhandenesKabel As Kabel In listeKabel
            ' Each point of each existing cable is checked in turn, and y1 is compared against its
            ' current, possibly already shifted, value. Several hits can therefore move it
            ' repeatedly, by half a spacing each time.
            For Each punkt As PointF In vorhandenesKabel.listeVerlaufKabel
                ' A tolerance of 1 counts as "same height". For example, with KabelAbstand_cm =
                ' 20, a hit moves y1 by 10.
                If Math.Abs(CSng(y1) - punkt.Y) <= 1 Then
                    ' The shift direction depends on which module lies further right in the grid,
                    ' so routes running in opposite directions separate towards opposite sides.
                    If p_Modul1.PositionImRaster.X >= p_Modul2.PositionImRaster.X Then
                        y1 = CDec(y1 - KabelAbstand_cm * 0.5)
                    Else
                        y1 = CDec(y1 + KabelAbstand_cm * 0.5)
                    End If
                End If
                If Math.Abs(CSng(y2) - punkt.Y) <= 1 Then
                    If p_Modul1.PositionImRaster.X >= p_Modul2.PositionImRaster.X Then
                        y2 = CDec(y2 - KabelAbstand_cm * 0.5)
                    Else
                        y2 = CDec(y2 + KabelAbstand_cm * 0.5)
                    End If
                End If
            Next
        Next

        If p_Modul1.sizeInMM.Width > p_Modul1.sizeInMM.Height Then

            '#############################
            ' Module liegen quer
            '#############################
            listePoints.Add(p_AnschlussDoseModul1.Mittelpunkt)

            ' Landscape modules with cables leaving downward. Both X branches below produce the
            ' same points when the bend flag is set.
            If KabelRichtung = Richtung.UNTEN Then
                If p_AnschlussDoseModul1.PositionImRaster.X <= p_AnschlussDoseModul2.PositionImRaster.X Then
                    ' With the bend flag set, the route steps sideways to the left of box 1 by one
                    ' spacing, drops to y1 and then runs across to box 2's X. The final point then
                    ' completes the vertical into the box.
                    If p_istBogenUntenOderRechts Then
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X - KabelAbstand_cm), p_AnschlussDoseModul1.Mittelpunkt.Y))
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X - KabelAbstand_cm), CSng(y1)))
                        listePoints.Add(New PointF(p_AnschlussDoseModul2.AnschlussPunkt.X, CSng(y1)))
                    Else
                        ' Without the bend flag, the route first steps one spacing in +Y off box
                        ' 1's centre.
                        listePoints.Add(New PointF(p_AnschlussDoseModul1.Mittelpunkt.X, CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm)))
                        If p_AnschlussDoseModul1.PositionImRaster.Y >= p_AnschlussDoseModul2.PositionImRaster.Y Then
                            ' Module 1's right edge, converted to drawing coordinates and pulled
                            ' in by half a spacing. Example: Location.X = 1000 and width 1700 give
                            ' 2700 / 10 = 270; with factor 1, offset 5 and spacing 20 this yields
                            ' 265.
                            listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm)))
                            listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                        Else
                            ' Box 2 lies at a higher Y in the grid, so a single horizontal at the
                            ' stepped-down level reaches box 2's X, and the closing point descends
                            ' into it.
                            listePoints.Add(New PointF(p_AnschlussDoseModul2.AnschlussPunkt.X, CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm)))
                        End If
                    End If
                Else
                    If p_istBogenUntenOderRechts Then
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X - KabelAbstand_cm), p_AnschlussDoseModul1.Mittelpunkt.Y))
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X - KabelAbstand_cm), CSng(y1)))
                        listePoints.Add(New PointF(p_AnschlussDoseModul2.AnschlussPunkt.X, CSng(y1)))
                    Else
                        listePoints.Add(New PointF(p_AnschlussDoseModul1.Mittelpunkt.X, CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm)))
                        ' Box 1 lies right of box 2: the route goes down, over to module 1's inner
                        ' right edge, back to y1, and then across to box 2.
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm)))
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), CSng(y1)))
                        listePoints.Add(New PointF(p_AnschlussDoseModul2.AnschlussPunkt.X, CSng(y1)))
                    End If
                End If
            Else
                ' Cable direction other than UNTEN: the vertical run uses a channel 10 mm inside
                ' module 2's left edge instead of a point beside the box.
                If p_AnschlussDoseModul1.PositionImRaster.X <= p_AnschlussDoseModul2.PositionImRaster.X Then
                    listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul1.Mittelpunkt.Y))
                    listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                Else
                    ' Box 1 lies right of box 2: the route steps one spacing in +X, moves to y1,
                    ' crosses to module 2's left channel, and then goes to box 2's height.
                    listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X + KabelAbstand_cm), p_AnschlussDoseModul1.Mittelpunkt.Y))
                    listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X + KabelAbstand_cm), CSng(y1)))
                    listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), CSng(y1)))
                    listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                End If
            End If

            ' This closing point is shared by every landscape branch, so each route ends exactly
            ' on box 2's connection point.
            listePoints.Add(p_AnschlussDoseModul2.AnschlussPunkt)

            ' The cable receives the point list together with the panel centre offset (half of
            ' EmpiricalWidth plus the temporary offsets) and the same scale ratio used for the
            ' points. It is always created with the Sonderform shape.
            kabel1 = New Kabel(Me.getNextIDKabel(), listePoints, Me, CDec(EmpiricalWidth / 2 + m_OffsetXTemp_cm), CDec(EmpiricalWidth / 2 + m_OffsetYTemp_cm), CDec(m_ScaleFactor / parentRoof.ScaleFactor), p_AnlegeArtDesKabels, enumFormDesKabels.Sonderform)
            listeKabel.Add(kabel1)
            ' Linking both boxes to the same Spannungstraeger records the connection direction,
            ' from box 1 as outgoing to box 2 as incoming.
            p_AnschlussDoseModul1.KabelAbgehend = kabel1.Spannungstraeger
            p_AnschlussDoseModul2.KabelAnkommend = kabel1.Spannungstraeger

        Else

            '#############################
            ' Module liegen hochkant
            '#############################
            listePoints.Add(p_AnschlussDoseModul1.Mittelpunkt)

            ' Portrait modules with cables leaving downward; here the grid Y order of the boxes
            ' picks the route, not their X order.
            If KabelRichtung = Richtung.UNTEN Then
                ' Box 1 is not below box 2 in the grid: the route drops half a spacing, crosses to
                ' module 2's left channel, and then moves to box 2's height.
                If p_AnschlussDoseModul1.PositionImRaster.Y <= p_AnschlussDoseModul2.PositionImRaster.Y Then
                    listePoints.Add(New PointF(p_AnschlussDoseModul1.Mittelpunkt.X, CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm / 2)))
                    listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm / 2)))
                    listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                Else
                    ' Otherwise the route leaves one spacing in +X, runs at y1, and enters box 2
                    ' from half a spacing before its X.
                    listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X + KabelAbstand_cm), p_AnschlussDoseModul1.Mittelpunkt.Y))
                    listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X + KabelAbstand_cm), CSng(y1)))
                    listePoints.Add(New PointF(CSng(p_AnschlussDoseModul2.AnschlussPunkt.X - KabelAbstand_cm / 2), CSng(y1)))
                    listePoints.Add(New PointF(CSng(p_AnschlussDoseModul2.AnschlussPunkt.X - KabelAbstand_cm / 2), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                End If
            Else
                ' Portrait with another cable direction, box 1 at or left of box 2 in the grid.
                If p_AnschlussDoseModul1.PositionImRaster.X <= p_AnschlussDoseModul2.PositionImRaster.X Then
                    ' Boxes within 30 of each other in PositionImRaster.Y are routed via module
                    ' 1's inner right edge, the y1 level and module 2's left channel.
                    If Math.Abs(p_AnschlussDoseModul1.PositionImRaster.Y - p_AnschlussDoseModul2.PositionImRaster.Y) <= 30 Then
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), p_AnschlussDoseModul1.Mittelpunkt.Y))
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), CSng(y1)))
                        listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), CSng(y1)))
                        listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                    ElseIf Math.Abs(Math.Abs(p_AnschlussDoseModul1.PositionInMM.X - p_AnschlussDoseModul2.PositionInMM.X) - (p_Modul1.sizeInMM.Width + p_Modul1.AbstandInMM.Width)) > 300 Then
                        'Module liegen nicht direkt nebeneinander
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), p_AnschlussDoseModul1.Mittelpunkt.Y))
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + p_Modul1.sizeInMM.Width) / 10 * skalierungsfaktor + m_OffsetXTemp_cm - KabelAbstand_cm / 2), CSng(y1)))
                        listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), CSng(y1)))
                        ' Non-adjacency means the X distance differs from one module pitch (width
                        ' plus AbstandInMM.Width) by more than 300 mm. Example: width 1000 and gap
                        ' 20 give a pitch of 1020, and a distance of 2040 gives a difference of
                        ' 1020, which exceeds 300. This branch ends its vertical at box 2's
                        ' Mittelpunkt.Y, not its AnschlussPunkt.Y.
                        listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul2.Mittelpunkt.Y))
                    Else
                        ' Adjacent modules need only the channel inside module 2's left edge:
                        ' across at box 1's height, then along to box 2's height.
                        listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul1.Mittelpunkt.Y))
                        listePoints.Add(New PointF(CSng((p_Modul2.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                    End If
                Else
                    ' Box 1 lies right of box 2; with the bend flag, the route goes one spacing in
                    ' +X, along y1, and into box 2 from one spacing before its X.
                    If p_istBogenUntenOderRechts Then
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X + KabelAbstand_cm), p_AnschlussDoseModul1.Mittelpunkt.Y))
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul1.Mittelpunkt.X + KabelAbstand_cm), CSng(y1)))
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul2.AnschlussPunkt.X - KabelAbstand_cm), CSng(y1)))
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul2.AnschlussPunkt.X - KabelAbstand_cm), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                    Else
                        ' Without the bend flag, the route steps one spacing in +Y and moves to
                        ' module 1's own left channel (10 mm inside its left edge) before rising
                        ' or falling to y1.
                        listePoints.Add(New PointF(p_AnschlussDoseModul1.Mittelpunkt.X, CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm)))
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), CSng(p_AnschlussDoseModul1.Mittelpunkt.Y + KabelAbstand_cm)))
                        listePoints.Add(New PointF(CSng((p_Modul1.Location.X + 10) / 10 * skalierungsfaktor + m_OffsetXTemp_cm), CSng(y1)))
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul2.AnschlussPunkt.X - KabelAbstand_cm), CSng(y1)))
                        listePoints.Add(New PointF(CSng(p_AnschlussDoseModul2.AnschlussPunkt.X - KabelAbstand_cm), p_AnschlussDoseModul2.AnschlussPunkt.Y))
                    End If
                End If
            End If

            ' As in the landscape case, every portrait route closes on box 2's AnschlussPunkt.
            listePoints.Add(p_AnschlussDoseModul2.AnschlussPunkt)

            ' Built with exactly the same parameters as the landscape cable; only the point list
            ' differs.
            kabel2 = New Kabel(Me.getNextIDKabel(), listePoints, Me, CDec(EmpiricalWidth / 2 + m_OffsetXTemp_cm), CDec(EmpiricalWidth / 2 + m_OffsetYTemp_cm), CDec(m_ScaleFactor / parentRoof.ScaleFactor), p_AnlegeArtDesKabels, enumFormDesKabels.Sonderform)
            listeKabel.Add(kabel2)
            p_AnschlussDoseModul1.KabelAbgehend = kabel2.Spannungstraeger
            p_AnschlussDoseModul2.KabelAnkommend = kabel2.Spannungstraeger

        End If

    End Sub
#End Region

#End Region

End Class
