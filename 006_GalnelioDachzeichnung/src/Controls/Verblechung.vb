' Draws a rectangular Verblechung on the roof and keeps its geometry in centimetres: the pixel
' location and size are recalculated from the stored centimetre values using scale factors from
' the parent parentRoofElemente. RedrawImage fills a bitmap with the brush the parent roof picks
' for ArtDerVerblechung, adds a dotted black outline and hands the bitmap to setImage; the size
' setter, scaleObject and the SizeChanged handler all end in that redraw. getEckpunkte_m and
' GetGraphicsPath_mm export the same rectangle in metres and millimetres. Set parentRoofElemente
' before positionInCM, because that setter reads the parent and its parentRoof.
Imports System.Drawing.Drawing2D
Imports Galnelio.Sprache

Namespace Controls


    Partial Public Class Verblechung
        Inherits Item

        ''' <summary>
        ''' Unscaled size in centimetres; the on-screen pixel size is always derived from it into
        ''' Size_cm.
        ''' </summary>
        Private m_Size As SizeF
        ''' <summary>
        ''' Unscaled position in centimetres; Location is derived from it and never read back.
        ''' </summary>
        Private m_positionInCM As PointF
        Private m_ArtDerVerblechung As ArtDerVerblechung
        ''' <summary>
        ''' Created on first read by ModulIDs, so that getter never returns Nothing unless Nothing
        ''' is assigned through the setter.
        ''' </summary>
        Private m_ModulIDs As List(Of Integer)

#Region "Methods"

        ''' <summary>
        ''' Replaces any existing menu with a new one that holds only the items the base class adds.
        ''' </summary>
        Public Overrides Sub buildContextMenu()

            Dim mnu_ContextMenu As System.Windows.Forms.ContextMenu

            mnu_ContextMenu = New System.Windows.Forms.ContextMenu
            Me.ContextMenu = mnu_ContextMenu

            Me.addCommonContextMenuItems(Me.ContextMenu)

        End Sub

        ''' <summary>
        ''' Example: positionInCM (100, 50), factors 0.5, offsets 10 give Location (60, 35), and a
        ''' 200 x 40 cm size gives 100 x 20. Math.Round rounds halves to the even integer.
        ''' </summary>
        Public Overrides Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)

            Me.Location = New Point(Math.Round(Me.positionInCM.X * factorX + offsetx), Math.Round(Me.positionInCM.Y * factorY + offsetY))

            Me.Size_cm = New Drawing.Size(Math.Round(Me.m_Size.Width * factorX), Math.Round(Me.m_Size.Height * factorY))

            Me.updateImage()
        End Sub

        Public Overrides Sub setContextMenuBySelctionChanged()
            'Überschreibt Sub von Basisklasse, damit nicht zugeordnet wird
        End Sub

        ''' <summary>
        ''' Any exception thrown while redrawing is swallowed, so the previous image stays visible.
        ''' </summary>
        Public Overrides Sub updateImage()
            Try

                Me.RedrawImage()
            Catch ex As Exception

            End Try
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' The centimetre value is always stored. Only with a parent is it converted to pixels and
        ''' redrawn: 300 x 20 cm with GetFactor 0.5 becomes 150 x 10.
        ''' </summary>
        Public Shadows Property SizeVerblechung_cm As SizeF

            Get
                Return m_Size
            End Get

            Set(ByVal value As SizeF)

                If Me.parentRoofElemente Is Nothing Then
                    m_Size = value

                Else
                    m_Size = value

                    '--- CM zu Pixel ---
                    Try
                        ' If this conversion fails, m_Size already holds the new value while
                        ' Size_cm keeps the old pixel size.
                        Me.Size_cm = New Drawing.Size(Math.Round(value.Width * Me.parentRoofElemente.GetFactor), Math.Round(value.Height * Me.parentRoofElemente.GetFactor))

                    Catch ex As Exception

                    End Try

                    updateImage()
                    Return

                End If

            End Set
        End Property

        Public Property positionInCM As PointF
            Get
                Return m_positionInCM
            End Get
            Set(value As PointF)

                Dim factor As Decimal

                Me.m_positionInCM = value

                ' The ratio of the element scale to the roof scale. If the parent or its
                ' parentRoof is Nothing, this throws after m_positionInCM has already been
                ' assigned.
                factor = Me.parentRoofElemente.ScaleFactor / Me.parentRoofElemente.parentRoof.ScaleFactor

                ' Example: position (100, 40), factor 0.5, RoofpointSize_cm 10 and offsets 20/30
                ' give Location (75, 55); half a roof point is added so positions start at the
                ' roof point's centre.
                Me.Location = New Point(Math.Round(Me.positionInCM.X * factor + Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetXTemp_cm), Math.Round(Me.positionInCM.Y * factor + Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetYTemp_cm))

            End Set
        End Property

        Public Property ArtDerVerblechung As ArtDerVerblechung
            Get
                Return m_ArtDerVerblechung
            End Get
            Set(ByVal value As ArtDerVerblechung)
                m_ArtDerVerblechung = value
            End Set
        End Property

        Public Property ModulIDs As List(Of Integer)
            Get

                If m_ModulIDs Is Nothing Then
                    m_ModulIDs = New List(Of Integer)
                End If

                Return m_ModulIDs
            End Get
            Set(ByVal value As List(Of Integer))
                m_ModulIDs = value
            End Set
        End Property

        Public ReadOnly Property Left_cm As Single
            Get
                Return Me.positionInCM.X
            End Get
        End Property

        Public ReadOnly Property Right_cm As Single
            Get
                Return Me.Left_cm + Me.SizeVerblechung_cm.Width
            End Get
        End Property

        Public ReadOnly Property Top_cm As Single
            Get
                Return Me.positionInCM.Y
            End Get
        End Property

        Public ReadOnly Property Bottom_cm As Single
            Get
                Return Me.Top_cm + Me.SizeVerblechung_cm.Height
            End Get
        End Property

        ''' <summary>
        ''' The longer side in metres; 250 x 30 cm gives 2.5.
        ''' </summary>
        Public ReadOnly Property Laenge_m As Single
            Get
                Dim sizeScheibe As SizeF = Me.SizeVerblechung_cm
                Return Math.Max(sizeScheibe.Width, Me.SizeVerblechung_cm.Height) / 100
            End Get
        End Property

#End Region

#Region "CommonMethods"

        Public Sub RedrawImage()

            Try
                ' The bitmap takes the control's Width/Height, while the drawn rectangle below
                ' uses Size_cm.
                Dim B As Bitmap = New Bitmap(Me.Width, Me.Height)

                Dim g As Graphics
                Dim myPen As Pen
                Dim rect As RectangleF
                Dim bmpAdress As Point

                g = Drawing.Graphics.FromImage(B)

                bmpAdress = New Point(0, 0)
                rect = New RectangleF(bmpAdress, Me.Size_cm)

                ' The fill colour or pattern comes from the parent roof, keyed by
                ' ArtDerVerblechung.
                g.FillRectangle(Me.parentRoofElemente.parentRoof.getBrushVerblechung(Me.ArtDerVerblechung), rect)

                '-- outline rectangle in the picture box
                myPen = New Pen(Color.Black)

                myPen.DashStyle = Drawing2D.DashStyle.Dot

                g.DrawRectangle(myPen, rect.X, rect.Y, rect.Width, rect.Height)

                myPen.Dispose()
                g.Dispose()

                ' Pen and Graphics are disposed first; the bitmap itself is passed on to setImage.
                Me.setImage(B)


            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Corners in metres relative to the roof's lower-left point, with Y flipped so it grows
        ''' upward. Example: position (200, 100) cm, size 300 x 50, start (1, 5) give (1, 4), (4,
        ''' 4), (4, 3.5), (1, 3.5).
        ''' </summary>
        Public Function getEckpunkte_m() As List(Of PointF)

            If Me.parentRoofElemente Is Nothing Then
                Throw New System.InvalidOperationException

            Else

                Dim startPunktDesDachesUntenLinks_m As PointF = Me.parentRoofElemente.getPunktDesDachesUntenLinks_m


                Dim list As New List(Of PointF)

                list.Add(New PointF(Me.positionInCM.X * 10 / 1000 - startPunktDesDachesUntenLinks_m.X, startPunktDesDachesUntenLinks_m.Y - Me.positionInCM.Y / 100))
                list.Add(New PointF(Me.positionInCM.X * 10 / 1000 + Me.SizeVerblechung_cm.Width * 10 / 1000 - startPunktDesDachesUntenLinks_m.X, startPunktDesDachesUntenLinks_m.Y - Me.positionInCM.Y / 100))
                list.Add(New PointF(Me.positionInCM.X * 10 / 1000 + Me.SizeVerblechung_cm.Width * 10 / 1000 - startPunktDesDachesUntenLinks_m.X, startPunktDesDachesUntenLinks_m.Y - (Me.positionInCM.Y / 100 + Me.SizeVerblechung_cm.Height / 100)))
                list.Add(New PointF(Me.positionInCM.X * 10 / 1000 - startPunktDesDachesUntenLinks_m.X, startPunktDesDachesUntenLinks_m.Y - (Me.positionInCM.Y / 100 + Me.SizeVerblechung_cm.Height / 100)))

                Return list
            End If

        End Function

        ''' <summary>
        ''' Centimetres times 10. It throws without a parent even though the parent is not used in
        ''' the result.
        ''' </summary>
        Public Function getPosition_mm() As PointF
            If Me.parentRoofElemente Is Nothing Then
                Throw New System.InvalidOperationException
            Else
                Return New PointF(Me.positionInCM.X * 10, Me.positionInCM.Y * 10)
            End If
        End Function

        ''' <summary>
        ''' The same rectangle in millimetres with screen orientation (Y down, no roof offset),
        ''' listed top-left, bottom-left, bottom-right, top-right. It throws via getPosition_mm when
        ''' there is no parent.
        ''' </summary>
        Public Function GetGraphicsPath_mm() As GraphicsPath

            Dim path As New GraphicsPath(FillMode.Winding)

            Dim punkte As List(Of PointF) = New List(Of PointF)

            punkte.Add(New PointF(Me.getPosition_mm().X, Me.getPosition_mm().Y))
            punkte.Add(New PointF(Me.getPosition_mm().X, Me.getPosition_mm().Y + Me.SizeVerblechung_cm.Height * 10))
            punkte.Add(New PointF(Me.getPosition_mm().X + Me.SizeVerblechung_cm.Width * 10, Me.getPosition_mm().Y + Me.SizeVerblechung_cm.Height * 10))
            punkte.Add(New PointF(Me.getPosition_mm().X + Me.SizeVerblechung_cm.Width * 10, Me.getPosition_mm().Y))

            path.AddPolygon(punkte.ToArray)

            Return path
        End Function

#End Region

#Region "Events"

        Private Sub Buegel_SelectionChanged(ByVal p_sender As Object, ByVal p_value As Boolean)

            If Me.parentRoofElemente IsNot Nothing Then

                If Me.Selected Then

                End If
            End If

        End Sub

        ''' <summary>
        ''' Keeps the bitmap in step with every resize; failures are ignored.
        ''' </summary>
        Private Sub Buegel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

            Try

                Me.updateImage()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Toggles selection only for an enabled control that has a parent. The toggle happens
        ''' before the parent is notified and refreshed, so both see the new state.
        ''' </summary>
        Private Sub Buegel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

            If Me.Enabled Then

                If Me.parentRoofElemente IsNot Nothing Then

                    If Me.Selected Then
                        Me.Selected = False
                    Else
                        Me.Selected = True
                    End If

                    Me.parentRoofElemente.zeigeMeldungStatikWurdeManuelGeaender(Me, e)
                    Me.parentRoofElemente.UpdateRoofElemente()

                End If
            End If
        End Sub

        Private Sub DeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        End Sub

#End Region

    End Class

End Namespace
