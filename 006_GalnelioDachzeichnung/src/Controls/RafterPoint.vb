' Draws a roof-plan marker point as a filled circle and places it either centred on a linked
' construction element or at its own centimetre position. The centimetre geometry comes from the
' properties below, and scaleObject turns it into a pixel Location and size using the caller's
' factors and offsets before repainting. Both context-menu entries and the selection toggle run
' through picturebox_DoubleClick. setContextMenuBySelctionChanged shows one entry or the other
' depending on Selected. Painting and toggling only happen when parentRoofElemente is set and its
' parent roof allows manual editing.
Namespace Controls
    Public Class RafterPoint
        Inherits Item

#Region "Private Member"
        ''' <summary>
        ''' Point diameter in centimetres; it is used to centre the point and to size it when
        ''' scaled.
        ''' </summary>
        Private m_Size As Single
        Private m_HasError As Boolean
#End Region

#Region "Public Member"
        ''' <summary>
        ''' Passed with Selected to the parent roof's brush lookup, so it affects the fill colour
        ''' unless HasError is set.
        ''' </summary>
        Public IsActive As Boolean
        Public modulFeldId As Integer
        ''' <summary>
        ''' The rafter and roof beam ids index GesamteDachkonstruktionAufDach, and a negative value
        ''' means no linked element on that axis.
        ''' </summary>
        Public rafterId As Integer
        Public roofbeamId As Integer
        Public railId As Integer
        ''' <summary>
        ''' Centre of the point in centimetres, used for any axis that has no linked element.
        ''' </summary>
        Public positionInCM As PointF
#End Region

#Region "Public Property"
        Public Property PointSize() As Single
            Get
                Return m_Size
            End Get
            Set(ByVal value As Single)
                m_Size = value
            End Set
        End Property

        Public Property HasError() As Boolean
            Get
                Return m_HasError
            End Get
            Set(ByVal value As Boolean)
                m_HasError = value
                ' Repaints at once, so a change to the error state shows without a rescale.
                updateImage()
            End Set
        End Property

        Public ReadOnly Property Left_cm() As Single
            Get
                ' The point centres on the rafter's narrower side, whichever way it lies. For
                ' example, leftInCM 100, Size_cm 8x300 and PointSize 6 give 100 + 4 - 3 = 101.
                If rafterId > -1 Then
                    Return parentRoofElemente.GesamteDachkonstruktionAufDach(rafterId).leftInCM + (Math.Min(parentRoofElemente.GesamteDachkonstruktionAufDach(rafterId).Size_cm.Width, parentRoofElemente.GesamteDachkonstruktionAufDach(rafterId).Size_cm.Height) / 2) - PointSize / 2
                Else
                    Return positionInCM.X - PointSize / 2
                End If
            End Get
        End Property

        Public ReadOnly Property Right_cm() As Single
            Get
                Return Left_cm + PointSize
            End Get
        End Property

        Public ReadOnly Property Top_cm() As Single
            Get
                ' Works like Left_cm but uses the roof beam's top edge. Top_cm is only used in
                ' scaleObject when no rafter is linked.
                If roofbeamId > -1 Then
                    Return parentRoofElemente.GesamteDachkonstruktionAufDach(roofbeamId).topInCM + (Math.Min(parentRoofElemente.GesamteDachkonstruktionAufDach(roofbeamId).Size_cm.Width, parentRoofElemente.GesamteDachkonstruktionAufDach(roofbeamId).Size_cm.Height) / 2) - PointSize / 2
                Else
                    Return positionInCM.Y - PointSize / 2
                End If
            End Get
        End Property

        Public ReadOnly Property Bottom_cm() As Single
            Get
                Return Top_cm + PointSize
            End Get
        End Property
#End Region

#Region "Public Methodes"
        ''' <summary>
        ''' Entry "1180" starts hidden and "253" visible. setContextMenuBySelctionChanged swaps them
        ''' by these exact names, and both toggle selection.
        ''' </summary>
        Public Overrides Sub buildContextMenu()
            Dim menue As Zeichnung.Controls.Menue.MenuItem
            Dim cMenu As ContextMenu
            Dim menue2 As Zeichnung.Controls.Menue.MenuItem

            cMenu = New ContextMenu

            menue = New Zeichnung.Controls.Menue.MenuItem
            menue.Name = "1180"
            menue.TextKey = "1208"
            cMenu.MenuItems.Add(menue)
            menue.Visible = False
            AddHandler menue.Click, AddressOf picturebox_DoubleClick

            menue2 = New Zeichnung.Controls.Menue.MenuItem
            menue2.Name = "253"
            menue2.TextKey = "253"
            cMenu.MenuItems.Add(menue2)
            menue2.Visible = True
            AddHandler menue2.Click, AddressOf picturebox_DoubleClick

            Me.ContextMenu = cMenu
            ' The common items are added after the two point-specific entries, so those two stay
            ' first in the menu.
            Me.addCommonContextMenuItems(Me.ContextMenu)
        End Sub

        Public Overrides Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetX As Single, ByVal offsetY As Single)
            If Not (parentRoofElemente Is Nothing) Then
                ' With a rafter, X comes from the rafter and Y from positionInCM. With only a
                ' roof beam, X comes from positionInCM and Y from the roof beam.
                If (rafterId >= 0) Then
                    ' Here PointSize/2 is subtracted in centimetres before scaling. For example,
                    ' positionInCM.Y 50, PointSize 6, factorY 2 and offsetY 10 give 50*2 - 6 + 10
                    ' = 104.
                    Location = New Point(CInt(Left_cm * factorX + offsetX), CInt(positionInCM.Y * factorY - PointSize * factorY / 2 + offsetY))
                Else
                    If (roofbeamId >= 0) Then
                        Location = New Point(CInt(positionInCM.X * factorX - PointSize * factorX / 2 + offsetX), CInt(Top_cm * factorY + offsetY))
                    Else
                        Location = New Point(CInt(positionInCM.X * factorX - PointSize * factorX / 2 + offsetX), CInt(positionInCM.Y * factorY - PointSize * factorY / 2 + offsetY))
                    End If
                End If
                ' PointSize is scaled separately on each axis, and CInt rounds each result.
                Size_cm = New Size(CInt(PointSize * factorX), CInt(PointSize * factorY))
                updateImage()
            End If
        End Sub

        Public Overrides Sub setContextMenuBySelctionChanged()
            ' Returns early when buildContextMenu has not run yet.
            If (ContextMenu Is Nothing) Then
                Return
            End If

            If ((Selected = True)) Then
                For Each item As MenuItem In ContextMenu.MenuItems
                    If (item.Name = "1180") Then
                        item.Visible = True
                    End If
                    If (item.Name = "253") Then
                        item.Visible = False
                    End If
                Next
            Else
                For Each item As MenuItem In ContextMenu.MenuItems
                    If (item.Name = "1180") Then
                        item.Visible = False
                    End If
                    If (item.Name = "253") Then
                        item.Visible = True
                    End If
                Next
            End If
        End Sub

        Public Overrides Sub updateImage()
            Dim v_image As Bitmap = Nothing
            Dim v_Graphic As Graphics
            Dim gr As Drawing2D.GraphicsPath
            Dim r As Region
            ' A Bitmap cannot have a zero dimension, so a point scaled to nothing is left
            ' unpainted.
            If (Width = 0) Then
                Return
            End If
            If (Height = 0) Then
                Return
            End If
            Try
                If (Not (parentRoofElemente Is Nothing)) Then
                    If (parentRoofElemente.parentRoof.AllowDachManuellVerarbeiten) Then
                        v_image = New Bitmap(Width, Height)
                        v_Graphic = Graphics.FromImage(v_image)
                        gr = New Drawing2D.GraphicsPath
                        ' The circle's diameter comes from Width on both axes, so with unequal
                        ' scale factors it is cut off or leaves empty space in the control's
                        ' height.
                        gr.AddPie(0, 0, Me.Width, Me.Width, 0, 360)
                        r = New Region(gr)

                        ' The red error fill takes priority over the active and selection colours.
                        If (HasError) Then
                            v_Graphic.FillRegion(Brushes.Red, r)
                        Else
                            v_Graphic.FillRegion(parentRoofElemente.parentRoof.getBrushRafterPoint(IsActive, Selected), r)
                        End If
                        ' The bitmap is passed on to setImage and not disposed here. Only the
                        ' drawing objects are released.
                        Me.setImage(v_image)
                        v_image = Nothing
                        r.Dispose()
                        gr.Dispose()
                        v_Graphic.Dispose()
                        v_Graphic = Nothing
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' Any exception from painting or from UpdateRoof is swallowed.
        ''' </summary>
        Private Sub picturebox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            If parentRoofElemente Is Nothing Then
                Return
            End If

            If (parentRoofElemente.parentRoof.AllowDachManuellVerarbeiten) Then
                If (Selected) Then
                    Try
                        ' Selected changes before updateImage so the repaint picks the brush for
                        ' the new state.
                        Selected = False
                        updateImage()
                        parentRoofElemente.UpdateRoof()
                    Catch ex As Exception
                    End Try
                Else
                    Try
                        Selected = True
                        updateImage()
                        parentRoofElemente.UpdateRoof()
                    Catch ex As Exception
                    End Try
                End If

                ' Runs after either branch, even if the update inside the Try failed.
                Call parentRoofElemente.zeigeMeldungStatikWurdeManuelGeaender(Me, e)
                parentRoofElemente.UpdateRoofElemente()
            End If
        End Sub
    End Class
End Namespace
