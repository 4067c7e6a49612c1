Imports Galnelio.Zeichnung.Controls
Imports Galnelio.Sprache

Namespace Controls
    ''' <summary>
    ''' Pfette am Dach
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Roofbeam
        Inherits Item

        Private m_Size As Single
        Private m_Clicked As Boolean
        Private newLocation As Point            'Neue Location auf dem Client
        Private oldlocation As PointF            'Letzte Location auf dem Client
        Private newMouseLocation As Point       'Maus Koordinaten in Cursor.posiotion
        Private oldMouselocation As Point      'Maus Koordinaten in Cursor.posiotion
        Private menuitemMouselocation As Point 'Maus Koordinaten im Client

        Private idOben As Integer 'Id des oberen Roofpoints
        Private idUnten As Integer 'Id des unteren Rooipoints


        'Höhe von oben in  cm
        Public TopInCM As Single

        Private m_Shiftflag As Boolean


        Public Overrides Sub buildContextMenu()
            Dim cnmRoofbeam = New ContextMenu

            Dim miConnect As New Menue.MenuItem()
            ' setContextMenuBySelctionChanged finds entries by these Name strings, so a rename
            ' breaks its show/hide switching. "ConnectRailsItem" is not switched and stays
            ' visible.
            miConnect.Name = "ConnectRailsItem"
            miConnect.TextKey = "ConnectRails"
            cnmRoofbeam.MenuItems.Add(miConnect)
            miConnect.Visible = True
            AddHandler miConnect.Click, AddressOf ConnectRailsItem_Click

            Dim mihide As New Menue.MenuItem()
            mihide.Name = "PfetteHide"
            mihide.TextKey = "HideRoofbeam"
            cnmRoofbeam.MenuItems.Add(mihide)
            ' The starting visibility matches the unselected state that
            ' setContextMenuBySelctionChanged sets.
            mihide.Visible = False
            AddHandler mihide.Click, AddressOf DeleteItem_Click

            Dim mi As New Menue.MenuItem()
            mi.Name = "PfetteRemove"
            mi.TextKey = Global.Galnelio.Sprache.Schluessel.DeleteRoofbeam
            cnmRoofbeam.MenuItems.Add(mi)
            mi.Visible = False
            ' This entry and "removerafter" share the toggle handler. Which of them is shown
            ' depends on the selection, so the same click selects or deselects.
            AddHandler mi.Click, AddressOf Roofbeam_DoubleClick

            Dim rafterremove As New Menue.MenuItem
            rafterremove.Name = "removerafter"
            rafterremove.TextKey = Global.Galnelio.Sprache.Schluessel.DeleteRafter
            cnmRoofbeam.MenuItems.Add(rafterremove)
            rafterremove.Visible = True
            AddHandler rafterremove.Click, AddressOf Roofbeam_DoubleClick

            Me.ContextMenu = cnmRoofbeam

            'Common Kontextmenuitems hinzufügen
            addCommonContextMenuItems(Me.ContextMenu)
        End Sub

        ''' <summary>
        ''' Setzt die Kontext Menu Items bei Selection changed 
        ''' </summary>
        Public Overrides Sub setContextMenuBySelctionChanged()
            Dim mi As MenuItem
            Dim mil As MenuItem
            ' Before buildContextMenu has run there is no menu to update.
            If Me.ContextMenu Is Nothing Then
                Exit Sub
            End If
            'Gruppe
            If Me.Selected Then
                'Alle Kontextmenu Punkte suchen um sie zu enablen bzw. disablen
                For Each mi In Me.ContextMenu.MenuItems
                    '3. Stufe hat keine MenuItems Collection des ContextMenues
                    If mi.Name = "PfetteHide" Then
                        mi.Visible = True
                    End If
                    If mi.Name = "PfetteRemove" Then
                        mi.Visible = True
                    End If
                    If mi.Name = "removerafter" Then
                        mi.Visible = False
                    End If
                Next
            Else
                'Alle Kontextmenu Punkte suchen um sie zu enablen bzw. disablen
                For Each mil In Me.ContextMenu.MenuItems
                    '3. Stufe hat keine MenuItems Collection des ContextMenues
                    If mil.Name = "PfetteHide" Then
                        mil.Visible = False
                    End If
                    If mil.Name = "PfetteRemove" Then
                        mil.Visible = False
                    End If
                    If mil.Name = "removerafter" Then
                        mil.Visible = True
                    End If
                Next
            End If
        End Sub


        Public Overrides Sub updateImage()
            Try
                'Visibility anpassen!
                If Me.IsPfetteVisible AndAlso Not Me.ParentRoofElemente Is Nothing _
                    AndAlso Me.ParentRoofElemente.DachModus = enumDachModus.GestellsystemEbene _
                    AndAlso Me.ParentRoofElemente.parentRoof.AllowDachManuellVerarbeiten Then
                    Me.Visible = True
                Else
                    Me.Visible = False
                    ' A hidden purlin is not redrawn.
                    Exit Sub
                End If

                RedrawImage()

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Skaliert ein Zeichenelement nach dem  Aufruf der ZoomMehtode vom Roofelement
        ''' </summary>
        ''' <param name="factorX"></param>
        ''' <param name="factorY"></param>
        ''' <param name="offsetx"></param>
        ''' <param name="offsetY"></param>
        ''' <remarks></remarks>
        Public Overrides Sub scaleObject(ByVal factorX As Single, _
                                         ByVal factorY As Single, _
                                         ByVal offsetx As Single, _
                                         ByVal offsetY As Single)

            'Orign Y ändern
            Me.Location = New Point(0, Math.Round((Me.TopInCM * factorY) + offsetY))
            'Location und Size ändern
            Me.Size_cm = New SizeF(Me.Width, Me.PfettenSize_cm * factorY)

            'Kann falsch gehen da Size immer noch die alte ist, z.B. Fläche + 3cm
            'Bei updateimage ändert sich Size_cm

        End Sub


        Protected Sub InitializeComponent()
        End Sub


#Region "Eigenschaften"
        ''' <summary>
        ''' Gibt die Höhe der Pfettendicke in Zentimeter an 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PfettenSize_cm() As Single
            Get
                Return m_Size
            End Get
            Set(ByVal value As Single)
                m_Size = value
                'lokale Position abhängig von cm schreiben
                Me.Size_cm = New SizeF(Me.Size_cm.Width, value)
            End Set
        End Property
#End Region


#Region "Methoden"

        ''' <summary>
        ''' Zeicnet die Bild der OnDraw-Funktion neu
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub RedrawImage()

            'Grafik erzeugen 
            Dim grafic As Bitmap
            Dim grafik As Graphics
            Try

                ' A zero width or height makes the Bitmap constructor throw. The empty Catch then
                ' leaves the previous image in place.
                grafic = New Bitmap(Me.Width, Me.Height)
                grafik = Graphics.FromImage(grafic)
                grafik.FillRectangle(ParentRoofElemente.parentRoof.getBrushRafter(Me.Selected), New RectangleF(New Point(0, 0), Me.Size_cm))
                If Me.Selected Then
                    Dim region1 As Region
                    Dim region As Region = New Region(New RectangleF(New Point(0, 0), Me.Size_cm))
                    Try
                        ' The region returned for the margins 1, 1, 1, 1 is painted light green only
                        ' while the purlin is selected.
                        region1 = Me.ParentRoofElemente.GetRandRegion(region, 1, 1, 1, 1)
                        grafik.FillRegion(Brushes.LightGreen, region1)
                    Finally
                        If region1 IsNot Nothing Then region1.Dispose()
                        region.Dispose()
                    End Try
                End If
                MyBase.setImage(grafic)
                grafic = Nothing
                grafik.Dispose()
                grafik = Nothing

            Catch ex As Exception

            Finally
                If grafik IsNot Nothing Then grafik.Dispose()
            End Try

        End Sub


        Private Function IsPfetteVisible() As Boolean
            'Schaut ob der Rand an der linken Seite des Roofbeam grösser als die Dachfläche ist und zeigt sie 
            'dann nicht an.
            If Me.ParentRoofElemente Is Nothing Then
                ' Without a parent there is no roof frame to measure against.
                Return False
            End If
            'rechter Rand > 0
            If Me.Right > 0 Then
                'linker Rand ist kleiner als Dachbreite - AutoScrollPosition 
                If Me.Left < Me.ParentRoofElemente.parentRoof.RoofFrame.ClientRectangle.Width - Me.ParentRoofElemente.parentRoof.RoofFrame.AutoScrollPosition.X Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

#End Region

#Region "DoIt Handler"
        ''' <summary>
        ''' Wechselt die Auswahl der Pfette und hebt die Auswahl der übrigen 
        ''' Dachkonstruktion auf, wenn die Pfette ausgewählt wird. 
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub Roofbeam_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)

            'Alle anderen Objete selectieren den Sparren nicht       
            If Not (Me.ParentRoofElemente Is Nothing) Then
                If Me.Selected Then
                    Me.Selected = False
                Else
                    ' Everything else is deselected first so that only this purlin ends up
                    ' selected. Deselecting leaves the others untouched.
                    Me.ParentRoofElemente.DeselectAlleDachkonstruktion()
                    Me.Selected = True
                End If
            End If
        End Sub

        ''Ausblenden der Pfette folglich auch der Sparren
        Private Sub DeleteItem_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' This call runs outside the Try, so only a failure of UpdateRoof is swallowed.
            Me.ParentRoofElemente.DeleteDachkonstruktion(Me.ID)
            Try
                Me.ParentRoofElemente.UpdateRoof()
            Catch ex As Exception
            End Try
        End Sub

#End Region

        Private Sub Pfette_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try
                ' The bitmap is rebuilt at the new Width and Height.
                Me.updateImage()
            Catch ex As Exception

            End Try
        End Sub

        Private Sub SetContextMenuRail()

        End Sub
#Region "EventHandler Kontext Menu"
        Private Sub ConnectRailsItem_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Me.ParentRoofElemente.UpdateRoof()
            Catch ex As Exception

            End Try
        End Sub
#End Region

#Region "Mouse Event Handler"
        Private Sub Roofbeam_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
            'Tooltip anzeigen
            Dim ToolTipText As String
            ' The tooltip gives the height of the purlin's centre above the roof origin in cm. For
            ' example, Origin_cm.Y 500, TopInCM 200 and PfettenSize_cm 16 give 500 - 200 - 8 =
            ' 292, shown as "H292cm".
            ToolTipText = "H" & CInt(Me.ParentRoofElemente.Origin_cm.Y - Me.TopInCM - Me.PfettenSize_cm / 2).ToString & "cm"
            Me.setToolTipText(Me.Name & ": " & ToolTipText)
        End Sub

        Private Sub Roofbeam_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
            'ToolTipReset
            Me.setToolTipText("")
        End Sub

        Private Sub Roofbeam_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        End Sub

        Public Sub Roofbeam_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim tmppunktUL As Point
            Dim PunktLeftX As Single
            Dim PunktTopY As Single
            ' The drag trace is drawn only while m_Clicked is set.
            If m_Clicked Then
                Me.ParentRoofElemente.Cursor = Windows.Forms.Cursors.NoMove2D

                'Position der Pfette setzen
                tmppunktUL = Me.Location 'Linke,obere Ecke der Pfette
                'x Posiotion der Pfette ermitteln 
                PunktLeftX = tmppunktUL.X + e.X - oldMouselocation.X
                ' y Posiotion der Pfette ermitteln 
                PunktTopY = tmppunktUL.Y + e.Y - oldMouselocation.Y
                Me.ParentRoofElemente.DrawSelectedDachkonstruktionSpur(PunktLeftX, PunktTopY)
            End If
        End Sub


#End Region

    End Class
End Namespace
