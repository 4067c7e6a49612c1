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

		' A zero width or height would make the Bitmap constructors below throw, so nothing is
		' drawn for an empty panel.
		If RoofPanel.ClientRectangle.Width = 0 Then
			Exit Sub
		End If

		If RoofPanel.ClientRectangle.Height = 0 Then
			Exit Sub
		End If

		' The back colours are set before the init and drawing checks, so they follow the parent
		' form even when no image is rendered.
		If Me.ParentForm IsNot Nothing Then
			Me.BackColor = Me.ParentForm.BackColor
			RoofElementDrawedByTheUser.ModulsPicture.BackColor = Me.BackColor
			RoofElementDrawedByTheUser.HooksPicture.BackColor = Me.BackColor
			RoofElementDrawedByTheUser.BackgroundPicture.BackColor = Me.BackColor
		Else
			Me.BackColor = SystemColors.Control
		End If

		If m_ByInit Then
			Exit Sub
		End If

		' Skipped while the user is drawing, so the background is not rebuilt under an unfinished
		' edit.
		If RoofElementDrawedByTheUser IsNot Nothing AndAlso RoofElementDrawedByTheUser.IsDrawing Then
			Exit Sub
		End If

		If RoofElementDrawedByTheUser Is Nothing Then
			Exit Sub
		End If

		' Breite des Hintergrundbildes
		If 0 - RoofPanel.AutoScrollPosition.X >= RoofPanel.ClientRectangle.Width Then
			' AutoScrollPosition is negative when scrolled, so 0 - X is the scroll distance. For a
			' width of 200: scrolled 100 gives 300 with offsetX 100, scrolled 200 gives 200, and
			' scrolled 300 (ratio 1.5) gives 300.
			If 0 - RoofPanel.AutoScrollPosition.X = RoofPanel.ClientRectangle.Width Then
				propobreite = RoofPanel.ClientRectangle.Width
			ElseIf (0 - RoofPanel.AutoScrollPosition.X) / RoofPanel.ClientRectangle.Width < 2 Then
				propobreite = 0 - RoofPanel.AutoScrollPosition.X
			Else
				propobreite = CalculateBucketSize(0 - RoofPanel.AutoScrollPosition.X + RoofPanel.ClientRectangle.Width, RoofPanel.ClientRectangle.Width)
			End If
		Else
			propobreite = 0 - RoofPanel.AutoScrollPosition.X + RoofPanel.ClientRectangle.Width
			offsetX = 0 - RoofPanel.AutoScrollPosition.X
		End If

		' Höhe des Hintergrundbildes
		If 0 - RoofPanel.AutoScrollPosition.Y >= RoofPanel.ClientRectangle.Height Then
			' Same rule as for the width. offsetY stays 0 unless the scroll distance is below one
			' client height.
			If 0 - RoofPanel.AutoScrollPosition.Y = RoofPanel.ClientRectangle.Height Then
				propohöhe = RoofPanel.ClientRectangle.Height
			ElseIf (0 - RoofPanel.AutoScrollPosition.Y) / RoofPanel.ClientRectangle.Height < 2 Then
				propohöhe = 0 - RoofPanel.AutoScrollPosition.Y
			Else
				propohöhe = CalculateBucketSize(0 - RoofPanel.AutoScrollPosition.Y + RoofPanel.ClientRectangle.Height, RoofPanel.ClientRectangle.Height)
			End If
		Else
			propohöhe = 0 - RoofPanel.AutoScrollPosition.Y + RoofPanel.ClientRectangle.Height
			offsetY = 0 - RoofPanel.AutoScrollPosition.Y
		End If

		cliprect = RoofPanel.ClientRectangle
		pic = New Bitmap(cliprect.Width, RoofPanel.ClientRectangle.Height)
		graph = System.Drawing.Graphics.FromImage(pic)
		' When there is a parent form, this colour equals its back colour.
		graph.Clear(RoofElementDrawedByTheUser.ModulsPicture.BackColor)

		regionElement = New System.Drawing.Region()
		regionFill = New System.Drawing.Region()

		' Dachfläche
		Try
			If RoofElementDrawedByTheUser.RoofRegion Is Nothing Then
				Exit Sub
			End If

			' The region is copied so that Intersect and Translate leave the element's own region
			' unchanged.
			regionElement = New System.Drawing.Region(RoofElementDrawedByTheUser.RoofRegion.GetRegionData())
			' The clip rectangle is in scrolled content coordinates. The translate moves the
			' result back into client coordinates. Scrolled 300 right, content x 350 lands at 50.
			cliprect = New Rectangle(New Point(0 - RoofPanel.AutoScrollPosition.X, 0 - RoofPanel.AutoScrollPosition.Y), RoofPanel.ClientRectangle.Size)
			regionFill = New System.Drawing.Region(cliprect)
			regionFill.Intersect(regionElement)
			regionFill.Translate(RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
			graph.FillRegion(RoofBrush, regionFill)
		Catch ex As Exception
		End Try

		Try
			If ShowEinteilung Then
				CType(RoofElementDrawedByTheUser, RoofElemente).DrawEinteilungCalnovia(graph, RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
			End If
		Catch ex As Exception
		End Try

		If CType(RoofElementDrawedByTheUser, RoofElemente).AreRoofpointsClosed(Nothing) Then
			CType(RoofElementDrawedByTheUser, RoofElemente).DrawDachkonstruktion(graph, RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y, 0)
		ElseIf RoofElementDrawedByTheUser.RoofPoints IsNot Nothing AndAlso RoofElementDrawedByTheUser.RoofPoints.GetLength(0) >= 2 Then
			graph.DrawLines(Pens.Black, RoofElementDrawedByTheUser.RoofPoints)
		End If

		If RoofElementDrawedByTheUser.ShowModulRaster Then
			CType(RoofElementDrawedByTheUser, RoofElemente).DrawModulRaster(graph, RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
		End If

		' Hakenfläche
		If RoofElementDrawedByTheUser.HooksPicture.Region IsNot Nothing Then
			regionElement = New System.Drawing.Region(RoofElementDrawedByTheUser.HooksPicture.Region.GetRegionData())
			cliprect = New Rectangle(New Point(0 - RoofPanel.AutoScrollPosition.X, 0 - RoofPanel.AutoScrollPosition.Y), RoofPanel.ClientRectangle.Size)
			regionFill = New System.Drawing.Region(cliprect)
			regionFill.Intersect(regionElement)
			regionFill.Translate(RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
			graph.FillRegion(HooksBrush, regionFill)
		End If

		' Modulfläche
		If RoofElementDrawedByTheUser.ModulsPicture.Region IsNot Nothing Then
			regionElement = New System.Drawing.Region(RoofElementDrawedByTheUser.ModulsPicture.Region.GetRegionData())
			cliprect = New Rectangle(New Point(0 - RoofPanel.AutoScrollPosition.X, 0 - RoofPanel.AutoScrollPosition.Y), RoofPanel.ClientRectangle.Size)
			regionFill = New System.Drawing.Region(cliprect)
			regionFill.Intersect(regionElement)
			regionFill.Translate(RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
			graph.FillRegion(ModulsBrush, regionFill)
		End If

		Try
			If RoofElementDrawedByTheUser.RoofdisplayModus = enumDachModus.GestellsystemEbene Then
				CType(RoofElementDrawedByTheUser, RoofElemente).DrawDachPunkte(graph, RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
			End If
		Catch ex As Exception
			SonnenpunktExceptionHandler.Add("Error@UserRoofComplete:UpdateBackground:DrawCoordinate:" & ex.Message & vbCrLf & ex.StackTrace)
		End Try

		' Reset before raising, so the first and south markers are drawn only when doIt comes back
		' True.
		doIt = False
		RaiseEvent FirstUndSuedenAnzeigen(Me, Nothing, doIt)

		If RoofElementDrawedByTheUser.HasFirst AndAlso doIt Then
			CType(RoofElementDrawedByTheUser, RoofElemente).drawFirst(graph, RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
			CType(RoofElementDrawedByTheUser, RoofElemente).drawSueden(graph, RoofPanel.AutoScrollPosition.X, RoofPanel.AutoScrollPosition.Y)
		End If

		backpic = Nothing

		' Hintergrundbild an die Anzeigeebenen übergeben
		Try
			RoofPanel.BackgroundImage = pic
			' This image is sized by the width and height computed above, and the client-sized
			' image is placed at offsetX and offsetY within it.
			backpic = New Bitmap(propobreite, propohöhe)
			graph = System.Drawing.Graphics.FromImage(backpic)
			graph.Clear(Color.Transparent)
			graph.DrawImage(pic, New Point(offsetX, offsetY))
			Me.AutoScrollOffset = New Point(offsetX - RoofPanel.AutoScrollPosition.X, offsetY - RoofPanel.AutoScrollPosition.Y)

			RoofElementDrawedByTheUser.BackgroundPicture.Image = pic
			viewerOffSet = New System.Windows.Forms.Padding(0 - RoofPanel.AutoScrollPosition.X, 0 - RoofPanel.AutoScrollPosition.Y, 0, 0)
			RoofElementDrawedByTheUser.BackgroundPicture.Padding = viewerOffSet
			RoofElementDrawedByTheUser.BackgroundPicture.Refresh()

			' The hooks layer gets its own copy, while the background and module layers share pic.
			RoofElementDrawedByTheUser.HooksPicture.Image = New Bitmap(pic)
			RoofElementDrawedByTheUser.HooksPicture.Padding = viewerOffSet
			RoofElementDrawedByTheUser.HooksPicture.Refresh()

			RoofElementDrawedByTheUser.ModulsPicture.Image = pic
			RoofElementDrawedByTheUser.ModulsPicture.Padding = viewerOffSet
			RoofElementDrawedByTheUser.ModulsPicture.Refresh()

			RoofElementDrawedByTheUser.BackgroundImage = backpic
			' Tile repeats backpic when the element is larger than the image.
			RoofElementDrawedByTheUser.BackgroundImageLayout = ImageLayout.Tile
			RoofElementDrawedByTheUser.Refresh()
		Catch ex As Exception
			SonnenpunktExceptionHandler.Add("Error@UserRoofComplete:UpdateBackground:ErrorSavingFile:" & ex.StackTrace & vbCrLf & ex.Message)
		End Try

		backpic = Nothing
		pic = Nothing
		regionElement.Dispose()
		regionFill.Dispose()
		graph = Nothing

		Try
			DrawCoordinate(False)
		Catch ex As Exception
			SonnenpunktExceptionHandler.Add("Error@UserRoofComplete:UpdateBackground:DrawCoordinate:" & ex.Message & vbCrLf & ex.StackTrace)
		End Try

		Application.DoEvents()
	End Sub

End Class
