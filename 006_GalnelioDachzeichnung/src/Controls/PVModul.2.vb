' Renders the picture of a PV module item on the roof drawing and keeps it in step with scaling
' and selection. RedrawImage fills in any width or height of -1 from the parent roof element's
' bitmap. It then draws the outline or the 2D drawing, an optional frame-mode overlay, the
' parent's bitmap and a compass marker, and hands the result to SetImage. scaleObject maps
' location and millimetre size through the given factors and then calls RedrawImage, so every
' rescale rebuilds the image. Selection changes refresh the menu and raise the selection event.
#Region "imports"

Imports Galnelio.Dachzeichnung.Elemente
Imports Galnelio.Verschattung

#End Region

Namespace Controls

    Partial Public Class PVModul
        Inherits Item

#Region "Bild nachzeichnen"

        ''' <summary>
        ''' zeichnet schraffur nach
        ''' </summary>
        Private Sub RedrawImage()

            ' Any exception in sizing or drawing is only logged, and the item falls back to
            ' CreateGraphics.
            Try
                'Bestimmen der Imagesize
                If Me.Width = -1 Then
                    ' -> derzeit nur im RoofElement 
                    If parentRoofElemente.Bitmap_Sel IsNot Nothing Then
                        ' -1 means "not sized yet". The size is then the parent's bitmap size,
                        ' with Bitmap_Sel preferred over Bitmap, divided by 5000 and scaled by
                        ' ScaleFactor times 100. For example, a 2500 px wide bitmap with
                        ' ScaleFactor 2 gives 2500/5000*2*100 = 100.
                        Me.Width = (parentRoofElemente.Bitmap_Sel.Width / 5000.0 * parentRoofElemente.parentRoof.ScaleFactor * 100)
                    Else
                        Me.Width = (parentRoofElemente.Bitmap.Width / 5000.0 * parentRoofElemente.parentRoof.ScaleFactor * 100)
                    End If

                End If
                ' Height is derived the same way, independently of width.
                If Me.Height = -1 Then
                    If parentRoofElemente.Bitmap_Sel IsNot Nothing Then
                        Me.Height = (parentRoofElemente.Bitmap_Sel.Height / 5000.0 * parentRoofElemente.parentRoof.ScaleFactor * 100)
                    Else
                        Me.Height = (parentRoofElemente.Bitmap.Height / 5000.0 * parentRoofElemente.parentRoof.ScaleFactor * 100)
                    End If
                End If

                ' A zero dimension cannot back a Bitmap, so nothing is redrawn and the previous
                ' image stays.
                If Me.Width = 0 Or Me.Height = 0 Then Exit Sub
                'Sind wir skaliert?
                If Me.Width = -1 Then
                    If Me.Height = -1 Then
                        If Me.m_Hochkant Then
                            Me.Width = 1000
                        Else
                            Me.Height = 1000
                        End If
                    Else
                        If Me.m_Hochkant Then
                            Me.Width = (Me.Height / 190.0 * 100)
                        Else
                            Me.Width = (Me.Height / 100.0 * 190)
                        End If
                    End If
                End If



                'erstellen eines neuen Images
                Dim image1 As New Bitmap(Me.Width, Me.Height)
                Dim grafic1 As Graphics = Graphics.FromImage(image1)

                'malen der Rahmenlinie 
                Dim myPen As New Pen(System.Drawing.Color.FromArgb(CType(CType(parentRoofElemente.parentRoof.ColorPen.R, Integer), Byte), CType(CType(parentRoofElemente.parentRoof.ColorPen.G, Integer), Byte), CType(CType(parentRoofElemente.parentRoof.ColorPen.B, Integer), Byte)), parentRoofElemente.parentRoof.StiftDicke)
                ' The pen colour is set straight from ColorPen. Besides this, the pen only
                ' supplies its width to inset the frame overlay below.
                myPen.Color = parentRoofElemente.parentRoof.ColorPen

                ' Upright modules get only the selection frame and are then turned 90 degrees.
                ' Landscape modules get the 2D drawing stretched to full size, with the frame on
                ' top.
                If Me.m_Hochkant Then
                    If Me.IsSelectable = True Then
                        ' The rectangle starts at (1,1) and shrinks by the pen width so the frame
                        ' stays inside the bitmap edges.
                        grafic1.DrawRectangle(m_Penseleted, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))))
                    End If
                    image1.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Else
                    grafic1.DrawImage(Me.getDrawing2D, 0, 0, image1.Width, image1.Height)
                    If Me.IsSelectable = True Then
                        grafic1.DrawRectangle(m_Penseleted, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - m_Penseleted.Width), CInt(Me.Height - m_Penseleted.Width))))

                    End If
                End If

                'Nun kommt noch der Fall dass wir im GestellE Modus sind
                Dim imageSel As Bitmap = Me.Bitmap_Sel
                ' The item's own Bitmap_Sel is cleared on every redraw.
                If imageSel IsNot Nothing Then
                    Me.Bitmap_Sel = Nothing
                End If

                If parentRoofElemente.parentRoof.X_Obj IsNot Nothing Then
                    ' The X_Obj overlay is drawn only in the frame-system layer mode. It is inset
                    ' by the pen width plus 2 px and drawn through its own Graphics, which is
                    ' disposed straight away.
                    If parentRoofElemente.parentRoof.dachModus = enumDachModus.GestellsystemEbene Then
                        Dim grafic1_prepare As Graphics = Graphics.FromImage(image1)
                        grafic1_prepare.DrawImage(parentRoofElemente.parentRoof.X_Obj, New Rectangle(New Point(1, 1), New Size(CInt(Me.Width - myPen.Width - 2), CInt(Me.Height - myPen.Width - 2))))
                        grafic1_prepare.Dispose()

                    End If
                End If

                'Sind wir skaliert?
                If Me.Width <> -1 Then
                    If Me.Height <> -1 Then
                        ' The parent's bitmap is stretched over the whole image last, so it lies
                        ' on top of everything drawn before it.
                        grafic1.DrawImage(parentRoofElemente.getBitmap(), 0, 0, image1.Width, image1.Height)

                    End If
                End If

                'malen des Mittelpunktes für die Gravition-schräge 
                If parentRoofElemente.parentRoof.PVAusrichtung = enumPVAusrichtung.Süd Then
                    ' With south orientation, the 5x5 compass at the bottom-left is always drawn,
                    ' and drawn a second time when the category is undefined. Otherwise it appears
                    ' only for an undefined category.
                    If Me.gFKategorie = enumGFKategorie.Undefiniert Then grafic1.DrawImage(My.Resources.Compass, New Rectangle(New Point(-1, Me.Height - 5), New Size(5, 5)))
                    grafic1.DrawImage(My.Resources.Compass, New Rectangle(New Point(-1, Me.Height - 5), New Size(5, 5)))
                Else
                    If Me.gFKategorie = enumGFKategorie.Undefiniert Then grafic1.DrawImage(My.Resources.Compass, New Rectangle(New Point(-1, Me.Height - 5), New Size(5, 5)))
                End If


                ' The Graphics and the pen are released before the image is handed on.
                grafic1.Dispose()
                myPen.Dispose()

                Me.repaint = True

                Me.CreateGraphics()

                Dim imageWithoutSel As Bitmap = Nothing

                'skalieren
                If Me.parentRoofElemente.Bitmap_Sel Is Nothing Then
                    ' Without a parent Bitmap_Sel, the bitmap itself is handed over. Otherwise
                    ' SetImage receives a new copy of it.
                    Me.SetImage(image1)
                Else
                    imageWithoutSel = New Bitmap(image1)
                    Me.SetImage(imageWithoutSel)
                End If
                image1 = Nothing


            Catch ex As Exception
                ERW.Log.WriteLog(ex.ToString())
                'und malen irgendwelche Rechtecke drauf
                Me.CreateGraphics()
            End Try

        End Sub

#End Region

        ''' <summary>
        ''' Position is scaled by factor/10 plus the offset. For example, X 500 with factorX 2 and
        ''' offset 10 gives 500*2/10+10 = 110. The size comes from sizeInMM rather than the current
        ''' size, so repeated calls do not compound.
        ''' </summary>
        Public Overrides Sub scaleObject(ByVal factorX As System.Single, ByVal factorY As System.Single, ByVal offsetx As Single, ByVal offsetY As Single)

            'scalieren Position
            Me.Location = New Point(CInt((Me.Location.X) * factorX / 10 + offsetx), CInt((Me.Location.Y) * factorY / 10 + offsetY))

            'Zu scalieren ist die Breite und Höhe der Platte
            'scalieren Größe in mm ( stimmt wenn nicht gedreht)

            Me.Size = New Size(CInt(Me.sizeInMM.Width * factorX / 10), CInt(Me.sizeInMM.Height * factorY / 10))
            ' The image is rebuilt for the new size. A size of zero leaves the old image in place
            ' because of the early exit in RedrawImage.
            Me.RedrawImage()

        End Sub


        'Handler für das Contextmenü
        Private Sub contextmenu_popup(ByVal sender As Object, ByVal e As System.EventArgs)

            ' Opening the context menu only refreshes it through ShowMenu.
            Me.ShowMenu()

        End Sub

        'Als PV zeichnen
        Public Overloads Overrides Sub SelectWithOutUpdate(ByVal p_Selected As Boolean)

            ' The menu is refreshed for the new state, and the event then receives the m_Selected
            ' field rather than p_Selected.
            Me.Selected = p_Selected

            Me.ShowMenu()

            'Anzeige wiederholen
            Me.OnSelectedChanged(Me, Me.m_Selected)

        End Sub

    End Class

End Namespace
