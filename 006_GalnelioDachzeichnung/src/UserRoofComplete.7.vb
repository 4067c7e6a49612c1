' Draws the ruler-style coordinate axes of the roof view into a new bitmap the size of the control
' and passes it to Repaint. When ShowGrid is set, it then draws a grid with the same spacing into
' the background, rotation, generator and virtual-module images held by RoofElemente1. The tick
' spacing is computed once from the ratio of RoofElemente1.ScaleFactor to this control's
' ScaleFactor and is shared by both axes, the rotated overlay and the grid. The zero point comes
' from RoofSize, Origin_cm, the temporary offsets and the RoofFrame scroll position. For an
' AUFSTAENDERUNG layout whose angle does not normalise to zero, a rotated pair of axes is first
' drawn into the rotation image, and its origin then replaces the grid origin.
Option Explicit On

#Region " Imports "
Imports System.Drawing.Drawing2D

Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Typ
#End Region

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage

#Region " Methods "

    ''' <summary>
    ''' Returns without drawing while m_ByInit is set or RoofElemente1 is disposed. Everything is
    ''' drawn into a fresh bitmap, so each call replaces the axis picture completely.
    ''' </summary>
    Public Sub DrawCoordinate(Optional ByVal scroll As Boolean = False)

        Dim bmp As Bitmap
        Dim g As Graphics

        Dim _Pen As Pen
        Dim _PenDot As Pen

        If m_ByInit Then Return

        If Me.RoofElemente1 IsNot Nothing Then
            If Me.RoofElemente1.IsDisposed Then Return
        End If

        bmp = New Bitmap(Me.Width, Me.Height)
        g = Graphics.FromImage(bmp)
        g.Clear(Me.BackColor)

        ' A hidden control receives only a bitmap cleared to BackColor. The pens are not created
        ' yet, so this return comes before the Try and needs no Finally.
        If Not Me.Visible Then
            Me.Repaint(bmp)
            g.Dispose()
            Return
        End If

        ' The axes leave a 50-pixel margin at the left and bottom. The Y axis sits at x = 49 and
        ' the X axis runs along y = Height - 50 from x = 50 to the right edge.
        g.DrawLine(Pens.Black, 49, 0, 49, Me.Height - 50)
        g.DrawLine(Pens.Black, 50, Me.Height - 50, Me.Width, Me.Height - 50)

        'Obere Zwischenlinie
        _Pen = New Pen(Color.Black)
        ' _Pen draws grid lines at full steps and _PenDot draws them at half steps. Both are
        ' disposed in the Finally block, which also runs after the early Return in the grid
        ' section.
        _Pen.DashStyle = DashStyle.Dot
        'Nächste Zwischenlinie
        _PenDot = New Pen(Color.DarkGray)
        _PenDot.DashStyle = DashStyle.Dot

        Try
            '------------------------------------------------------------------
            'X - Achse beschriften
            '------------------------------------------------------------------
            Dim cmPix_Width As Single = 100 * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor) '1m in Pix (Breite)
            ' The factor 100 * RoofElemente1.ScaleFactor / Me.ScaleFactor is the pixel length of
            ' one metre. Width and height use the same expression, so both axes end up with the
            ' same step.
            Dim cmPix_Height As Single = 100 * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor) '1m in Pix (Höhe)

            ' Clamps the step to between 30 and 100 pixels, so ticks are neither crowded nor
            ' sparse at extreme zoom.
            If cmPix_Width < 30 Then
                cmPix_Width = 30
            ElseIf cmPix_Width > 100 Then
                cmPix_Width = 100
            End If

            If cmPix_Height < 30 Then
                cmPix_Height = 30
            ElseIf cmPix_Height > 100 Then
                cmPix_Height = 100
            End If

            'Wir suchen immer tendentiell den kleinsten Teiler der durch 10 teilbar ist
            'Danach rechnen wir wieder um.
            'Nach oben gehen...
            While CInt(cmPix_Width * (Me.ScaleFactor / Me.RoofElemente1.ScaleFactor)) Mod 10 <> 0
                cmPix_Width += 1
            End While

            ' The loop above raises the pixel step until its value in label units rounds to a
            ' multiple of 10. Example: a ratio of 3 gives 300, which is clamped to 100. Then 100/3
            ' rounds to 33, and the loop climbs to 119, where 119/3 = 39.67 rounds to 40. So
            ' helfe_Width = 40 and tempWidth = 120 pixels. Any ratio from 0.3 to 1 maps straight
            ' to 100 and the loop does not run.
            Dim helfe_Width As Integer = CInt(cmPix_Width * (Me.ScaleFactor / Me.RoofElemente1.ScaleFactor))
            ' tempWidth is recomputed from the rounded label value, so the tick positions match
            ' the printed numbers exactly rather than the clamped estimate.
            Dim tempWidth As Single = helfe_Width / (Me.ScaleFactor / Me.RoofElemente1.ScaleFactor)

            While CInt(cmPix_Height * (Me.ScaleFactor / Me.RoofElemente1.ScaleFactor)) Mod 10 <> 0
                cmPix_Height += 1
            End While

            ' Uses the same inputs as the width path, so helfe_Height always equals helfe_Width
            ' and tempHeight equals tempWidth.
            Dim helfe_Height As Integer = CInt(cmPix_Height * (Me.ScaleFactor / Me.RoofElemente1.ScaleFactor))
            Dim tempHeight As Single = helfe_Height / (Me.ScaleFactor / Me.RoofElemente1.ScaleFactor)

            'Null setzen
            Dim _Z As Integer = 0
            ' Zero point of the X axis in pixels: half of RoofSize plus Origin_cm.X converted with
            ' the same scale ratio.
            Dim _RoofNull As Single = Me.RoofElemente1.RoofSize / 2 + (DirectCast(Me.RoofElemente1, RoofElemente).Origin_cm.X * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor))
            ' In WinForms, AutoScrollPosition is zero or negative, so scrolling right moves the
            ' zero mark left. OffsetXTemp_cm is added unscaled.
            _RoofNull = _RoofNull + Me.RoofFrame.AutoScrollPosition.X + Me.RoofElemente1.OffsetXTemp_cm
            ' _Rest is the right limit for ticks: the larger of the space left beside RoofFrame
            ' after the margin and the width of RoofElemente1.
            Dim _Rest As Integer = Math.Max(Me.Width - Me.RoofFrame.Width - 50, Me.RoofElemente1.Width)
            Dim sr As Integer = CInt((_Rest - _RoofNull) / tempWidth)
            ' sr is the index of the last tick that fits before _Rest. CInt rounds to nearest, so
            ' a rounded-up count is lowered by one. Example: 350 pixels with a 120-pixel step
            ' gives CInt(2.92) = 3, and 360 > 350, so sr = 2.
            If ((sr * tempWidth) > (_Rest - _RoofNull)) Then sr -= 1

            'Rechts
            For _i As Single = _RoofNull To _Rest Step tempWidth
                ' Each step draws a 5-pixel major tick and a 2-pixel minor tick half a step
                ' further on. The 50 shifts roof coordinates past the left margin.
                g.DrawLine(Pens.Black, 50 + _i, Me.Height - 50, 50 + _i, Me.Height - 50 + 5)
                g.DrawLine(Pens.Black, 50 + _i + (tempWidth / 2), Me.Height - 50, 50 + _i + (tempWidth / 2), Me.Height - 50 + 2)

                '-----------------------------------------------------
                'nur den letzen Text Plazieren
                '-----------------------------------------------------
                If _Z = sr Then
                    'die Strichlinie hat Priorität. Also den letzen Text nur zeichnen, wenn er passt
                    If g.MeasureString(CStr(helfe_Width * _Z * 10), Me.Font).Width + _i - 15 <= _Rest Then
                        ' Reached for the last tick only when its measured text, starting 15
                        ' pixels left of the tick, ends within _Rest. The measured number is ten
                        ' times the drawn one, so it has one more digit than the label.
                        If _Z = 0 Then
                            ' The zero tick is labelled with an empty string.
                            g.DrawString("", Me.Font, Brushes.Black, 50 + _i - 15, Me.Height - 50 + 10)
                        Else
                            g.DrawString(CStr(helfe_Width * _Z), Me.Font, Brushes.Black, 50 + _i - 15, Me.Height - 50 + 10)
                        End If
                    End If

                Else
                    If _Z = 0 Then
                        g.DrawString("", Me.Font, Brushes.Black, 50 + _i - 15, Me.Height - 50 + 10)
                    Else
                        ' The label is the step count times helfe_Width, for example 40, 80, 120
                        ' with the example above.
                        g.DrawString(CStr(helfe_Width * _Z), Me.Font, Brushes.Black, 50 + _i - 15, Me.Height - 50 + 10)
                    End If

                End If

                _Z += 1
            Next

            'Links
            _Z = 0
            ' Walks left from the zero point to x = 0 with negative labels. The zero tick from the
            ' rightward loop is drawn again here with an empty label.
            For _i As Single = _RoofNull To 0 Step -tempWidth
                g.DrawLine(Pens.Black, 50 + _i, Me.Height - 50, 50 + _i, Me.Height - 50 + 5)
                g.DrawLine(Pens.Black, 50 + _i + (tempWidth / 2), Me.Height - 50, 50 + _i + (tempWidth / 2), Me.Height - 50 + 2)

                If _Z = 0 Then
                    'Null
                    g.DrawString("", Me.Font, Brushes.Black, 50 + _i - 15, Me.Height - 50 + 10)
                    _Z += 1
                Else
                    'sonst
                    g.DrawString(CStr(-helfe_Width * _Z), Me.Font, Brushes.Black, 50 + _i - 15, Me.Height - 50 + 10)
                    _Z += 1
                End If

            Next

            '------------------------------------------------------------------
            'Y - Achse beschriften
            '------------------------------------------------------------------
            _Z = 0
            ' Zero point of the Y axis, built like the X zero but with Origin_cm.Y and
            ' OffsetYTemp_cm. Here the temporary offset is part of the sum before scrolling.
            Dim _RoofNull_Height As Single = Me.RoofElemente1.RoofSize / 2 + (DirectCast(Me.RoofElemente1, RoofElemente).Origin_cm.Y * (Me.RoofElemente1.ScaleFactor / Me.ScaleFactor)) + Me.RoofElemente1.OffsetYTemp_cm
            ' A vertical scroll offset, which is zero or negative, moves the zero mark up.
            _RoofNull_Height += Me.RoofFrame.AutoScrollPosition.Y

            'Oben
            For _i As Single = _RoofNull_Height To Math.Max(Me.Height - 50, Me.RoofElemente1.Height) Step tempHeight
                ' This loop moves down the screen from the zero point. Labels are negative because
                ' screen y grows downward, and ticks are drawn only above the X axis at Height -
                ' 50.
                If _i <= Me.Height - 50 Then
                    If _Z = 0 Then
                        'Null
                        g.DrawLine(Pens.Black, 45, _i, 50, _i)
                        g.DrawString("", Me.Font, Brushes.Black, 0, _i - 5)
                    Else
                        'sonst
                        g.DrawLine(Pens.Black, 45, _i, 50, _i)
                        ' For example, the second tick below zero reads -2 * helfe_Height.
                        g.DrawString(CStr(-_Z * helfe_Height), Me.Font, Brushes.Black, 0, _i - 5)
                    End If

                End If

                'Strichlinien
                If (_i + (tempHeight / 2)) <= Me.Height - 50 Then
                    ' The minor tick is only 2 pixels long and must also stay above the X axis.
                    g.DrawLine(Pens.Black, 48, _i + (tempHeight / 2), 50, _i + (tempHeight / 2))
                End If

                _Z += 1
            Next

            'Unten
            _Z = 0
            ' Walks up to y = 0 with positive labels, mirroring the loop above.
            For _i As Single = _RoofNull_Height To 0 Step -tempHeight
                If _i <= Me.Height - 50 Then
                    If _Z = 0 Then
                        'Null
                        g.DrawLine(Pens.Black, 45, _i, 50, _i)
                        g.DrawString("", Me.Font, Brushes.Black, 0, _i - 5)
                    Else
                        'sonst
                        g.DrawLine(Pens.Black, 45, _i, 50, _i)
                        g.DrawString(CStr(_Z * helfe_Height), Me.Font, Brushes.Black, 0, _i - 5)
                    End If
                End If

                'Strichlinien
                If (_i + (tempHeight / 2)) <= Me.Height - 50 Then
                    g.DrawLine(Pens.Black, 48, _i + (tempHeight / 2), 50, _i + (tempHeight / 2))
                End If

                _Z += 1
            Next

            ' Repaint receives the finished axis bitmap. g is set to Nothing afterwards so that
            ' the Finally block disposes it only when an exception occurred before this point.
            Me.Repaint(bmp)
            bmp = Nothing
            g.Dispose()
            g = Nothing

            '--------------------------------------------------------
            'Aufständerung in der Winkeleinstellung
            '--------------------------------------------------------
            If Me.generatormontage = GeneratorMontage.AUFSTAENDERUNG AndAlso Me.RoofAngle <> 180 Then

                ' For a trapezoid roof both angles start at 180, which normalises to 0 below, so
                ' no rotated overlay is drawn. Otherwise both start at 180 - RoofAngle.
                Dim winkel_Pult As Single
                If Me.isTrapeze Then
                    winkel_Pult = 180
                Else
                    winkel_Pult = 180 - Me.RoofAngle
                End If

                Dim winkel As Single
                If Me.isTrapeze Then
                    winkel = 180
                Else
                    winkel = 180 - Me.RoofAngle
                End If

                ' Brings winkel into the range above -90 and up to 0. Example: RoofAngle 150 gives
                ' 30, then -60. RoofAngle 300 gives -120, then -30. RoofAngle 90 gives 90, then 0.
                If Not winkel <= 0 Then
                    While winkel > 0
                        winkel -= 90
                    End While
                End If
                While winkel <= -90
                    winkel += 90
                End While

                ' Zero means the angle is a multiple of 90 degrees. The overlay is skipped, and
                ' the grid keeps the unrotated origins computed above.
                If winkel = 0 Then

                Else
                    'gedreht Zeichnen
                    Dim g_s As Graphics = Graphics.FromImage(Me.RoofElemente1.PictureBoxDrehung.Image)

                    ' The angle is in degrees and rotates about the image origin (0,0). Every
                    ' DrawLine on g_s until the reverse rotation is drawn rotated.
                    g_s.RotateTransform(winkel)

                    ' Maps winkel_Pult to an angle for the sine and cosine below. Examples: 30
                    ' becomes 60, -60 becomes 60, 120 becomes 60, and -120 becomes 30. Values
                    ' outside the four ranges stay unchanged.
                    If winkel_Pult > 0 AndAlso winkel_Pult <= 90 Then
                        winkel_Pult = 90 - winkel_Pult
                    ElseIf winkel_Pult <= 0 AndAlso winkel_Pult > -90 Then
                        winkel_Pult = -winkel_Pult
                    ElseIf winkel_Pult > 90 AndAlso winkel_Pult <= 180 Then
                        winkel_Pult = 180 - winkel_Pult
                    ElseIf winkel_Pult <= -90 AndAlso winkel_Pult > -180 Then
                        winkel_Pult = -winkel_Pult - 90
                    End If

                    ' Corner 3 of the roof outline gives the starting origin. These assignments
                    ' overwrite _RoofNull and _RoofNull_Height, so the grid drawn later starts
                    ' from the rotated origin.
                    _RoofNull = DirectCast(Me.RoofElemente1.Dacheckpunkte_cm, PointF())(3).X
                    _RoofNull_Height = DirectCast(Me.RoofElemente1.Dacheckpunkte_cm, PointF())(3).Y
                    Dim delta_roofNull_to_SD As Single = _RoofNull_Height * Math.Sin(winkel / 180 * Math.PI)  'Winkel zum Eckpunkt rechts Unten
                    ' Vertical distance of corner 0 from the roof centre, which is at RoofSize /
                    ' 2.
                    Dim delta_SD_to_X As Single = DirectCast(Me.RoofElemente1.Dacheckpunkte_cm, PointF())(0).Y - (Me.RoofElemente1.RoofSize / 2)

                    _Z = 0

                    'GS = Gegenseite
                    'AS = Ankathete Seite
                    Dim delta_GS_to_AS As Single = -delta_SD_to_X * Math.Cos(winkel_Pult / 180 * Math.PI)
                    Dim delta_anteil_Dach As Single = delta_SD_to_X * Math.Sin(winkel_Pult / 180 * Math.PI)
                    ' The offset of corner 3 from the centre is divided by sin(winkel_Pult),
                    ' corrected by corner 0's distance and its sine share, and shifted back by
                    ' RoofSize / 2.
                    _RoofNull_Height = delta_anteil_Dach + ((_RoofNull_Height - (Me.RoofElemente1.RoofSize / 2)) / Math.Sin(winkel_Pult / 180 * Math.PI)) - delta_SD_to_X + (Me.RoofElemente1.RoofSize / 2)

                    ' The X origin is the centre minus the cosine share of corner 0's distance.
                    _RoofNull = delta_GS_to_AS + Me.RoofElemente1.RoofSize / 2

                    ' The axis lengths are the control width divided by sin(winkel_Pult) and the
                    ' control height divided by cos(winkel_Pult), both measured in the rotated
                    ' space.
                    g_s.DrawLine(Pens.Black, _RoofNull, _RoofNull_Height, CSng(Me.Width / Math.Sin(winkel_Pult / 180 * Math.PI)), _RoofNull_Height)
                    g_s.DrawLine(Pens.Black, _RoofNull, _RoofNull_Height, _RoofNull, _RoofNull_Height - CSng(Me.Height / Math.Cos(winkel_Pult / 180 * Math.PI)))

                    ' Ticks on the rotated vertical axis use the same tempHeight spacing as the
                    ' main Y axis. Both branches draw the same tick, and this overlay has no
                    ' labels.
                    For _i As Single = _RoofNull_Height To 0 Step -tempHeight
                        If _i <= Me.Height / Math.Cos(winkel_Pult / 180 * Math.PI) Then
                            If _Z = 0 Then
                                g_s.DrawLine(Pens.Black, -5 + _RoofNull, _i, 0 + _RoofNull, _i)
                            Else
                                g_s.DrawLine(Pens.Black, -5 + _RoofNull, _i, 0 + _RoofNull, _i)
                            End If
                        End If

                        If (_i + (tempHeight / 2)) <= Me.Height / Math.Cos(winkel_Pult / 180 * Math.PI) Then
                            g_s.DrawLine(Pens.Black, -2 + _RoofNull, _i + (tempHeight / 2), 0 + _RoofNull, _i + (tempHeight / 2))
                        End If
                        _Z += 1
                    Next

                    _Z = 0
                    ' Ticks along the rotated horizontal axis, with a major tick every tempWidth
                    ' and a minor tick at half a step.
                    For _i As Single = _RoofNull To Me.Width / Math.Sin(winkel_Pult / 180 * Math.PI) Step tempWidth
                        g_s.DrawLine(Pens.Black, _i, _RoofNull_Height, _i, _RoofNull_Height + 5)
                        g_s.DrawLine(Pens.Black, _i + (tempWidth / 2), _RoofNull_Height, _i + (tempWidth / 2), _RoofNull_Height + 2)
                        If _Z = 0 Then
                            _Z += 1
                        Else
                            _Z += 1
                        End If
                    Next

                    ' Undoes the rotation before disposing. PictureBoxHintergrund is invalidated
                    ' so the changed images are painted again.
                    g_s.RotateTransform(-winkel)
                    g_s.Dispose()
                    Me.RoofElemente1.PictureBoxHintergrund.Invalidate()

                End If
            End If

            '--------------------------------------------------------
            'Gitternetz
            '--------------------------------------------------------
            If Me.RoofElemente1.PictureBoxHintergrund Is Nothing Then Return
            ' A Return inside the Try still runs the Finally block, so the pens are disposed even
            ' when no grid image exists.
            If Me.RoofElemente1.PictureBoxHintergrund.Image Is Nothing Then Return

            ' The grid images use roof coordinates, so there is no 50-pixel margin. Vertical lines
            ' go right up to the larger of the control width and RoofElemente1.Width + 50, then
            ' left to 0. Horizontal lines follow the same pattern.
            Dim g_Hintergrund As Graphics = Graphics.FromImage(Me.RoofElemente1.PictureBoxHintergrund.Image)
            If Me.ShowGrid Then
                For _i As Single = _RoofNull To Math.Max(Me.Width, Me.RoofElemente1.Width + 50) Step tempWidth
                    g_Hintergrund.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.PictureBoxHintergrund.Height)
                    g_Hintergrund.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.PictureBoxHintergrund.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull To 0 Step -tempWidth
                    g_Hintergrund.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.PictureBoxHintergrund.Height)
                    g_Hintergrund.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.PictureBoxHintergrund.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To Math.Max(Me.Height - 50, Me.RoofElemente1.Height) Step tempHeight
                    g_Hintergrund.DrawLine(_Pen, 0, _i, Me.RoofElemente1.PictureBoxHintergrund.Width, _i)
                    g_Hintergrund.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.PictureBoxHintergrund.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To 0 Step -tempHeight
                    g_Hintergrund.DrawLine(_Pen, 0, _i, Me.RoofElemente1.PictureBoxHintergrund.Width, _i)
                    g_Hintergrund.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.PictureBoxHintergrund.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
            End If
            g_Hintergrund.Dispose()
            g_Hintergrund = Nothing

            ' The same grid is drawn into the rotation image. When the overlay ran, it is painted
            ' on top of the rotated axes already drawn there.
            Dim g_Drehung As Graphics = Graphics.FromImage(Me.RoofElemente1.PictureBoxDrehung.Image)
            If Me.ShowGrid Then
                For _i As Single = _RoofNull To Math.Max(Me.Width, Me.RoofElemente1.Width + 50) Step tempWidth
                    g_Drehung.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.PictureBoxDrehung.Height)
                    g_Drehung.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.PictureBoxDrehung.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull To 0 Step -tempWidth
                    g_Drehung.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.PictureBoxDrehung.Height)
                    g_Drehung.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.PictureBoxDrehung.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To Math.Max(Me.Height - 50, Me.RoofElemente1.Height) Step tempHeight
                    g_Drehung.DrawLine(_Pen, 0, _i, Me.RoofElemente1.PictureBoxDrehung.Width, _i)
                    g_Drehung.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.PictureBoxDrehung.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To 0 Step -tempHeight
                    g_Drehung.DrawLine(_Pen, 0, _i, Me.RoofElemente1.PictureBoxDrehung.Width, _i)
                    g_Drehung.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.PictureBoxDrehung.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
            End If
            g_Drehung.Dispose()
            g_Drehung = Nothing

            ' The same grid is drawn into the generator image, sized by that picture box.
            Dim g_Generator As Graphics = Graphics.FromImage(Me.RoofElemente1.PictureBoxGenerator.Image)
            If Me.ShowGrid Then
                For _i As Single = _RoofNull To Math.Max(Me.Width, Me.RoofElemente1.Width + 50) Step tempWidth
                    g_Generator.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.PictureBoxGenerator.Height)
                    g_Generator.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.PictureBoxGenerator.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull To 0 Step -tempWidth
                    g_Generator.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.PictureBoxGenerator.Height)
                    g_Generator.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.PictureBoxGenerator.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To Math.Max(Me.Height - 50, Me.RoofElemente1.Height) Step tempHeight
                    g_Generator.DrawLine(_Pen, 0, _i, Me.RoofElemente1.PictureBoxGenerator.Width, _i)
                    g_Generator.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.PictureBoxGenerator.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To 0 Step -tempHeight
                    g_Generator.DrawLine(_Pen, 0, _i, Me.RoofElemente1.PictureBoxGenerator.Width, _i)
                    g_Generator.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.PictureBoxGenerator.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
            End If
            g_Generator.Dispose()
            g_Generator = Nothing

            ' The virtual module background is a bitmap held directly by RoofElemente1. Its line
            ' lengths use RoofElemente1.Width and Height instead of a picture box size.
            Dim g_PVModul As Graphics = Graphics.FromImage(Me.RoofElemente1.BackgroundImageVirtuellPVModul)
            If Me.ShowGrid Then
                For _i As Single = _RoofNull To Math.Max(Me.Width, Me.RoofElemente1.Width + 50) Step tempWidth
                    g_PVModul.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.Height)
                    g_PVModul.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull To 0 Step -tempWidth
                    g_PVModul.DrawLine(_Pen, _i, 0, _i, Me.RoofElemente1.Height)
                    g_PVModul.DrawLine(_PenDot, _i + tempWidth / 2, 0, _i + tempWidth / 2, Me.RoofElemente1.Height)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To Math.Max(Me.Height - 50, Me.RoofElemente1.Height) Step tempHeight
                    g_PVModul.DrawLine(_Pen, 0, _i, Me.RoofElemente1.Width, _i)
                    g_PVModul.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
                _Z = 0
                For _i As Single = _RoofNull_Height To 0 Step -tempHeight
                    g_PVModul.DrawLine(_Pen, 0, _i, Me.RoofElemente1.Width, _i)
                    g_PVModul.DrawLine(_PenDot, 0, _i + tempHeight / 2, Me.RoofElemente1.Width, _i + tempHeight / 2)
                    _Z += 1
                Next
            End If
            g_PVModul.Dispose()
            g_PVModul = Nothing

        Catch ex As Exception
            ' Any drawing exception is shown with its message and stack trace and is not rethrown,
            ' so the caller continues as if drawing succeeded.
            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
        Finally
            ' g is still set only if the exception came before Repaint; the pens are always
            ' created by this point.
            If g IsNot Nothing Then g.Dispose()
            _Pen.Dispose()
            _PenDot.Dispose()
        End Try

    End Sub

#End Region

End Class
