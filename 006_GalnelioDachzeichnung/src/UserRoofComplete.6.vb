' Rebuilds the roof view's background from the visible part of the scrollable RoofFrame and hands
' it to RoofElemente1's picture layers. UpdateBackground paints several layers onto one
' client-sized bitmap, each shifted by the scroll position: the roof area, an optional division,
' the construction or an open outline, the module raster, hook and module regions, roof points,
' and ridge and south markers. That bitmap goes to the frame and to the background, hook and
' module pictures, whose padding is set to the scroll distance. A second bitmap, sized by the
' scroll distance, is tiled behind RoofElemente1, and then the screen and the coordinates are
' refreshed.
Partial Public Class UserRoofComplete
	Inherits System.Windows.Forms.UserControl
	Implements Sprache.IControlMultiLanguage

	Public Sub UpdateBackground()
		Dim doIt As Boolean
		Dim pic As Image = Nothing
		Dim backpic As Image = Nothing
		Dim graph As System.Drawing.Graphics = Nothing
		Dim propohöhe As Integer
		Dim propobreite As Integer
		Dim offsetX As Integer
		Dim offsetY As Integer
		Dim regionElement As System.Drawing.Region = Nothing
		Dim regionFill As System.Drawing.Region = Nothing
		Dim viewerOffSet As System.Windows.Forms.Padding
		Dim cliprect As Rectangle

		' A Bitmap cannot be created with a zero width or height, so a collapsed frame ends the
		' update here.
		If RoofFrame.ClientRectangle.Width = 0 Then
			Exit Sub
		End If

		If RoofFrame.ClientRectangle.Height = 0 Then
			Exit Sub
		End If

		' Colours are synced before the init and drawing checks, so the layers follow the parent
		' form's colour even when painting is skipped.
		If Me.ParentForm IsNot Nothing Then
			Me.BackColor = Me.ParentForm.BackColor
			If RoofElemente1 IsNot Nothing Then
				RoofElemente1.ModulsPicture.BackColor = Me.BackColor
				RoofElemente1.HooksPicture.BackColor = Me.BackColor
				RoofElemente1.BackgroundPicture.BackColor = Me.BackColor
			End If
		Else
			Me.BackColor = SystemColors.Control
		End If

		' No repaint is done during initialisation or while RoofElemente1 is drawing.
		If m_ByInit Then
			Exit Sub
		End If

		If RoofElemente1 IsNot Nothing AndAlso RoofElemente1.IsDrawing Then
			Exit Sub
		End If

		If RoofElemente1 Is Nothing Then
			Exit Sub
		End If

		' Breite des Hintergrundbildes
		If 0 - RoofFrame.AutoScrollPosition.X >= RoofFrame.ClientRectangle.Width Then
			' Let s be the scrolled distance (−AutoScrollPosition.X) and W the client width. If s
			' = W, the width is W. If s/W < 2, it is s; for example, with W = 400 and s = 600, 1.5
			' < 2 gives 600. Beyond that, CalculateBucketSize(s + W, W) decides.
			If 0 - RoofFrame.AutoScrollPosition.X = RoofFrame.ClientRectangle.Width Then
				propobreite = RoofFrame.ClientRectangle.Width
			ElseIf (0 - RoofFrame.AutoScrollPosition.X) / RoofFrame.ClientRectangle.Width < 2 Then
				propobreite = 0 - RoofFrame.AutoScrollPosition.X
			Else
				propobreite = CalculateBucketSize(0 - RoofFrame.AutoScrollPosition.X + RoofFrame.ClientRectangle.Width, RoofFrame.ClientRectangle.Width)
			End If
		Else
			' Only when scrolled less than one client width is offsetX set. For example, W = 400
			' and s = 100 gives width 500 and offsetX 100; otherwise offsetX stays 0.
			propobreite = 0 - RoofFrame.AutoScrollPosition.X + RoofFrame.ClientRectangle.Width
			offsetX = 0 - RoofFrame.AutoScrollPosition.X
		End If

		' Höhe des Hintergrundbildes
		If 0 - RoofFrame.AutoScrollPosition.Y >= RoofFrame.ClientRectangle.Height Then
			' The height follows the same rule as the width, using the vertical scroll distance
			' and the client height.
			If 0 - RoofFrame.AutoScrollPosition.Y = RoofFrame.ClientRectangle.Height Then
				propohöhe = RoofFrame.ClientRectangle.Height
			ElseIf (0 - RoofFrame.AutoScrollPosition.Y) / RoofFrame.ClientRectangle.Height < 2 Then
				propohöhe = 0 - RoofFrame.AutoScrollPosition.Y
			Else
				propohöhe = CalculateBucketSize(0 - RoofFrame.AutoScrollPosition.Y + RoofFrame.ClientRectangle.Height, RoofFrame.ClientRectangle.Height)
			End If
		Else
			propohöhe = 0 - RoofFrame.AutoScrollPosition.Y + RoofFrame.ClientRectangle.Height
			offsetY = 0 - RoofFrame.AutoScrollPosition.Y
		End If

		cliprect = RoofFrame.ClientRectangle
		' pic covers just the visible client area, so everything drawn into it must be shifted by
		' the (negative) scroll position.
		pic = New Bitmap(cliprect.Width, RoofFrame.ClientRectangle.Height)
		graph = System.Drawing.Graphics.FromImage(pic)
		graph.Clear(RoofElemente1.ModulsPicture.BackColor)

		regionElement = New System.Drawing.Region()
		regionFill = New System.Drawing.Region()

		' Dachfläche
		Try
			' Without a roof region the method leaves here, and the layers keep their previous
			' images.
			If RoofElemente1.RoofRegion Is Nothing Then
				Exit Sub
			End If

			' The region, in cm, is copied at the zoom (ScaleRegion), so that Intersect and
			' Translate leave the element's own region unchanged.
			regionElement = RoofElemente1.ScaleRegion(RoofElemente1.RoofRegion)
			' The clip rectangle is the visible window in content coordinates. After the
			' intersection, translating by the negative scroll position maps it to the bitmap; for
			' example, a scroll of −150 moves content x = 200 to x = 50.
			cliprect = New Rectangle(New Point(0 - RoofFrame.AutoScrollPosition.X, 0 - RoofFrame.AutoScrollPosition.Y), RoofFrame.ClientRectangle.Size)
			regionFill = New System.Drawing.Region(cliprect)
			regionFill.Intersect(regionElement)
			regionFill.Translate(RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
			graph.FillRegion(getBrushRoof(), regionFill)
		Catch ex As Exception
		End Try

		Try
			If ShowEinteilung Then
				' Failures in the roof fill and the division drawing are swallowed without
				' logging, so the rest of the layers are still drawn.
				CType(RoofElemente1, RoofElemente).DrawEinteilungCalnovia(graph, RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
			End If
		Catch ex As Exception
		End Try

		' A closed point list gets the full construction. Otherwise, at least two points are
		' needed because DrawLines requires two or more.
		If CType(RoofElemente1, RoofElemente).AreRoofpointsClosed(Nothing) Then
			CType(RoofElemente1, RoofElemente).DrawDachkonstruktion(graph, RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y, 0)
		ElseIf RoofElemente1.Dacheckpunkte_cm IsNot Nothing AndAlso RoofElemente1.Dacheckpunkte_cm.GetLength(0) >= 2 Then
			graph.DrawLines(Pens.Black, RoofElemente1.Dacheckpunkte_cm)
		End If

		If RoofElemente1.ShowModulRaster Then
			CType(RoofElemente1, RoofElemente).DrawModulRaster(graph, RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
		End If

		' Hakenfläche
		If RoofElemente1.HooksPicture.Region IsNot Nothing Then
			' The region is rebuilt from its data, so the Intersect below does not alter the
			' picture's own region.
			regionElement = New System.Drawing.Region(RoofElemente1.HooksPicture.Region.GetRegionData())
			cliprect = New Rectangle(New Point(0 - RoofFrame.AutoScrollPosition.X, 0 - RoofFrame.AutoScrollPosition.Y), RoofFrame.ClientRectangle.Size)
			regionFill = New System.Drawing.Region(cliprect)
			regionFill.Intersect(regionElement)
			regionFill.Translate(RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
			graph.FillRegion(HooksBrush, regionFill)
		End If

		' Modulfläche
		If RoofElemente1.ModulsPicture.Region IsNot Nothing Then
			regionElement = New System.Drawing.Region(RoofElemente1.ModulsPicture.Region.GetRegionData())
			cliprect = New Rectangle(New Point(0 - RoofFrame.AutoScrollPosition.X, 0 - RoofFrame.AutoScrollPosition.Y), RoofFrame.ClientRectangle.Size)
			regionFill = New System.Drawing.Region(cliprect)
			regionFill.Intersect(regionElement)
			regionFill.Translate(RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
			graph.FillRegion(ModulsBrush, regionFill)
		End If

		Try
			If RoofElemente1.DachModus = enumDachModus.GestellsystemEbene Then
				CType(RoofElemente1, RoofElemente).DrawDachPunkte(graph, RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
			End If
		Catch ex As Exception
			SonnenpunktExceptionHandler.Add("Error@UserRoofComplete:UpdateBackground:DrawCoordinate:" & ex.Message & vbCrLf & ex.StackTrace)
		End Try

		' doIt starts False and is read back after the event. Ridge and south are drawn only when
		' it returns True and a ridge exists.
		doIt = False
		RaiseEvent FirstUndSuedenAnzeigen(Me, Nothing, doIt)

		If RoofElemente1.HasFirst AndAlso doIt Then
			CType(RoofElemente1, RoofElemente).drawFirst(graph, RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
			CType(RoofElemente1, RoofElemente).drawSueden(graph, RoofFrame.AutoScrollPosition.X, RoofFrame.AutoScrollPosition.Y)
		End If

		backpic = Nothing

		' Hintergrundbild an die Anzeigeebenen übergeben
		Try
			RoofFrame.BackgroundImage = pic
			' backpic holds pic at offsetX/offsetY on a transparent ground and is later tiled
			' behind RoofElemente1.
			backpic = New Bitmap(propobreite, propohöhe)
			graph = System.Drawing.Graphics.FromImage(backpic)
			graph.Clear(Color.Transparent)
			graph.DrawImage(pic, New Point(offsetX, offsetY))
			Me.AutoScrollOffset = New Point(offsetX - RoofFrame.AutoScrollPosition.X, offsetY - RoofFrame.AutoScrollPosition.Y)

			RoofElemente1.BackgroundPicture.Image = pic
			' The padding equals the scroll distance, positioning each layer's image at the
			' visible window.
			viewerOffSet = New System.Windows.Forms.Padding(0 - RoofFrame.AutoScrollPosition.X, 0 - RoofFrame.AutoScrollPosition.Y, 0, 0)
			RoofElemente1.BackgroundPicture.Padding = viewerOffSet
			RoofElemente1.BackgroundPicture.Refresh()

			' The hooks picture gets its own copy, while the background and module pictures share
			' pic.
			RoofElemente1.HooksPicture.Image = New Bitmap(pic)
			RoofElemente1.HooksPicture.Padding = viewerOffSet
			RoofElemente1.HooksPicture.Refresh()

			RoofElemente1.ModulsPicture.Image = pic
			RoofElemente1.ModulsPicture.Padding = viewerOffSet
			RoofElemente1.ModulsPicture.Refresh()

			RoofElemente1.BackgroundImage = backpic
			RoofElemente1.BackgroundImageLayout = ImageLayout.Tile
			RoofElemente1.Refresh()
		Catch ex As Exception
			SonnenpunktExceptionHandler.Add("Error@UserRoofComplete:UpdateBackground:ErrorSavingFile:" & ex.StackTrace & vbCrLf & ex.Message)
		End Try

		backpic = Nothing
		pic = Nothing
		regionElement.Dispose()
		regionFill.Dispose()
		graph = Nothing
		' UpdateScreen runs only after all layer images and paddings are assigned.
		CType(RoofElemente1, RoofElemente).UpdateScreen(Me)

		Try
			DrawCoordinate(False)
		Catch ex As Exception
			SonnenpunktExceptionHandler.Add("Error@UserRoofComplete:UpdateBackground:DrawCoordinate:" & ex.Message & vbCrLf & ex.StackTrace)
		End Try

		' DoEvents lets the queued Refresh paints run before the caller continues.
		Application.DoEvents()
	End Sub

End Class
