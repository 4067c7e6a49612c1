' Draws and maintains the elements of a roof drawing panel. UpdateRoofElemente builds the visible
' picture: it copies the background layer's image onto the drawing layer's image, then draws
' module fields, modules, shadows, mounting parts, roof points, obstacles and cabling on top
' according to Dachmodus, and forces a repaint. Deleting a roof point removes one entry from
' m_Points and its control, and renumbers the points after it. DeleteRoofElement and setDeactive
' reset the panel's lists and clipboard state, and AddModulFeld turns a module field given in
' millimetres into PVModul controls placed in pixels through ScaleFactor.
#Region "Imports"

Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Helper
Imports Galnelio.[Interface]
Imports Galnelio.Sprache

#End Region 'Imports Framework

Partial Public Class RoofElemente
	Inherits System.Windows.Forms.Panel
	Implements IControlMultiLanguage

#Region "Fields"

#End Region 'Fields

#Region "Methods"

#Region "Design Dachpunkte"

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Draw the roofpoints.
	''' </summary>
	''' <param name="p_Graphic"> graphic into which will be drawn.</param>
	''' -----------------------------------------------------------------------------
Public Sub DrawDachPunkte(ByRef p_Graphic As System.Drawing.Graphics, Optional ByVal p_OffsetX As Integer = 0, Optional ByVal p_OffsetY As Integer = 0)
	Dim i_UP As Integer
	Dim myPath As GraphicsPath
	Dim myRegion As Region

	' Nothing is drawn without a parent roof, because the fill brush for each point's status comes
	' from parentRoof.GetRoofpointBrush.
	If parentRoof IsNot Nothing Then
		If Me.RoofpointsControls.Count > 0 Then

			For i_UP = 0 To Me.RoofpointsControls.Count - 1
				'Draw the roofpoint
				myPath = New GraphicsPath
				' A pie from 0 to 360 degrees fills the whole ellipse within the roof point
				' control's bounds, so each point is drawn as a filled circle of the control's
				' size.
				myPath.AddPie(Me.RoofpointsControls(i_UP).Location.X, Me.RoofpointsControls(i_UP).Location.Y, Me.RoofpointsControls(i_UP).Size.Width, Me.RoofpointsControls(i_UP).Size.Height, 0, 360)

				' The shape is wrapped in a Region so that it can be shifted by the caller's
				' offset before filling.
				myRegion = New Region(myPath)

				If -Me.parentRoof.RoofElemente1.Location.X >= Me.parentRoof.RoofElemente1.Size.Width Then
					myRegion.Translate(p_OffsetX, p_OffsetY)
				Else
					myRegion.Translate(p_OffsetX, p_OffsetY)
				End If

				'Draw everything into the Image.
				p_Graphic.FillRegion(Me.parentRoof.GetRoofpointBrush(Me.RoofpointsControls(i_UP).Status), myRegion)
			Next
		End If

	End If

End Sub

#End Region 'Design Dachpunkte

#Region "Eventhandling"

	''' <summary>
	''' The three layers are disposed together, but only when BauelementEbene is set, so a second
	''' Disposed call finds it Nothing and does nothing.
	''' </summary>
	Private Sub RoofElemente_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)

		If Me.BauelementEbene IsNot Nothing Then
			Me.BauelementEbene.Dispose()
			Me.BauelementEbene = Nothing
			Me.Hintergrundebene.Dispose()
			Me.Hintergrundebene = Nothing
			Me.Zeichenebene.Dispose()
			Me.Zeichenebene = Nothing
		End If
	End Sub

	Private Sub RoofElemente_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

		' The panel's clip region is reset to its full client rectangle after every resize, so no
		' earlier custom shape limits where it paints.
		Dim MyRect As New System.Drawing.Rectangle(0, 0, Me.Width, Me.Height)
		Dim myRegion As New Drawing.Region(MyRect)

		Me.Region = New Region(myRegion.GetRegionData)
	End Sub

	Private Sub RoofElemente_RoofpointDeleted(ByRef sender As Object, ByVal e As EventArgs)

		Dim PointsToConnect() As PointF
		Dim roofpointDeleted As Int32
		Dim i As Int32
		Dim j As Int32

		' The sender's RoofPointId is used as its index in m_Points and m_RoofpointsControls, so
		' ids must stay equal to list positions.
		roofpointDeleted = DirectCast(sender, Roofpoint).RoofPointId

		' The candidate array is one shorter and skips the deleted index. With five points and id
		' 2 deleted, it holds old points 0, 1, 3 and 4.
		PointsToConnect = Array.CreateInstance(GetType(PointF), Me.m_Points.Length - 1)

		'All points from 0..RoofPointDeleted-1
		For i = 0 To roofpointDeleted - 1
			PointsToConnect(i) = DirectCast(Me.m_Points, PointF())(i)
		Next

		'All points from RoofPointDeleted+1..end and reset the roofpoint ids
		For j = roofpointDeleted To Me.m_Points.Length - 2 'Because starts with index 0
			'j is the index of my roofpoint after deletion
			'j + 1 is the index of my roofpoint before deletion
			PointsToConnect(j) = DirectCast(Me.m_Points, PointF())(j + 1)
		Next

		' The candidate is only applied when isNotConnectedToPoint accepts it. Otherwise m_Points
		' and the controls stay unchanged and the deletion has no effect.
		If Me.isNotConnectedToPoint(PointsToConnect) Then
			' Each control after the deleted one gets an id one lower before the removal. In the
			' five-point example, old ids 3 and 4 become 2 and 3.
			For j = roofpointDeleted To Me.m_Points.Length - 2
				Me.m_RoofpointsControls(j + 1).RoofPointId = j
			Next
			Me.m_RoofpointsControls.RemoveAt(roofpointDeleted)
			Me.m_Points = PointsToConnect

			' The connection that led into the deleted point is removed, which is the one at the
			' previous index (1 when deleting point 2). Deleting point 0, or leaving a single
			' point, removes connection 0.
			If roofpointDeleted > 0 And Me.m_Points.Length > 1 Then
				Me.Removeconnection(roofpointDeleted - 1)
			Else
				Me.Removeconnection(0)
			End If

			Me.Invalidate(True)
		End If

	End Sub

#End Region 'Eventhandling

#Region "Modulfunktionen"


	''' <summary>
	''' Switches back to the module layer mode, turns off the module grid and drops the modules and
	''' roof object held for copying.
	''' </summary>
	Public Sub setDeactive()

		Me.Dachmodus = enumDachModus.ModulEbene
		Me.m_ModulRasterAktiv = False

		Me.m_listSelektiertePVModuleDieKopiertWerdenSollen = Nothing
		Me.m_zwischenablageDachobjekt = Nothing

	End Sub

	Public Sub UpdateRoofElemente()

		Dim gr As System.Drawing.Graphics

		' Nothing is drawn until the drawing layer has an image, because every draw call below
		' targets that image.
		If Me.Zeichenebene.Image IsNot Nothing Then

			' The background layer is hidden because its image is painted directly into the
			' drawing layer as the bottom of the picture.
			Me.Hintergrundebene.Visible = False
			gr = System.Drawing.Graphics.FromImage(Me.Zeichenebene.Image)
			' The background picture and the elements are drawn at the frame's scroll position (the
			' visible part); the layer scrolls with the panel, so they are moved back to the panel.
			gr.TranslateTransform(-parentRoof.RoofFrame.AutoScrollPosition.X, -parentRoof.RoofFrame.AutoScrollPosition.Y)
			gr.DrawImage(Me.Hintergrundebene.Image, 0, 0)

			' Any exception stops the rest of the drawing silently, but the layer is still
			' invalidated with whatever was drawn so far.
			Try
				Me.DrawModulFelder(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
				If Me.Dachmodus <> enumDachModus.GestellsystemEbene Then
					' A failure while drawing modules, shadows or ballast only skips that group;
					' obstacles, cabling, the tile grid and the arrow are still drawn.
					Try
						Me.DrawModule(gr)
						Me.DrawSchatten(gr, parentRoof.SchattenIndex)
						' Ballast is drawn only once the first module in the list has
						' WechselrichterSetzen set.
						If Me.m_ListePVModule.Count > 0 Then
							If Me.m_ListePVModule(0).WechselrichterSetzen IsNot Nothing Then
								Me.DrawModulballastierung(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
							End If
						End If
					Catch ex As Exception
					End Try
				Else
					' In mounting system mode, modules are drawn only for the preview, under the
					' battens, rails, hooks and brackets drawn afterwards.
					If Me.parentRoof.isVorschau() Then Me.DrawModule(gr)
					Me.DrawQuerlattung(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y, 0)
					Me.DrawSchienen(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
					Me.DrawHaken(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
					If Me.ListeBuegel.Count > 0 Then
						Me.DrawModuleSchema(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
					End If

					' Pruefung, ob die Liste PVModule groesser als 0 ist. (Modulliste)
					' Pruefung, ob das erste Element der Liste PVModule nicht gleich nothing ist. (Modulliste)
					' Dient dazu, dass sobald ein Modul im Layer Modulebene platziert wurde. Die Kabelverbindung sichtbar wird.
					If Me.m_ListePVModule.Count > 0 AndAlso Not Me.m_ListePVModule(0).WechselrichterSetzen Is Nothing Then
						Me.DrawModulballastierung(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
					End If

					Me.DrawVerblechung(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
					Me.DrawBuegel(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
					Me.DrawDachPunkte(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
				End If

				Me.DrawStoerobjekte(gr)

				If Me.Dachmodus = enumDachModus.StrangverschaltungVekabelungsEbene Then
					Me.drawAnschlussDose(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
					Me.drawKabel(gr, parentRoof.RoofElemente1.Location.X, parentRoof.RoofElemente1.Location.Y)
				End If

				parentRoof.drawZiegelraster(gr)

				If Me.parentRoof.PfeilAnzeigen Then
					If Me.parentRoof.Ausrichtung.Dachart = Dachart.FLACHDACH Then
						' On a flat roof the XY arrow appears only at azimuth 180 or when
						' AbstandZuParapet holds; on any other roof type it is always drawn when
						' PfeilAnzeigen is on.
						If Me.parentRoof.Ausrichtung.Azimut = 180 OrElse Me.parentRoof.Ausrichtung.AbstandZuParapet Then
							Me.DrawXYPfeil(gr)
						End If
					Else
						Me.DrawXYPfeil(gr)
					End If
				End If

			Catch ex As Exception
			End Try

			' Invalidate followed by Update and DoEvents makes the drawing layer repaint right
			' away instead of waiting for the next message loop pass.
			Me.Zeichenebene.Invalidate()
			Me.Zeichenebene.Update()
			Application.DoEvents()
		End If
	End Sub

	Public Sub DeleteRoofElement()

		' Setting -1 clears the id of the copied obstacle.
		Me.m_copiedStoerobjektId = -1

		Dim deletePoint As System.Drawing.Point

		deletePoint = New Point(0, 0)
		' All three layers are moved back to the panel's origin before the content is cleared.
		Me.Zeichenebene.Location = deletePoint

		deletePoint = New Point(0, 0)
		Me.Hintergrundebene.Location = deletePoint

		deletePoint = New Point(0, 0)
		Me.BauelementEbene.Location = deletePoint

		' The clear calls share one Try, so if one fails, the ones after it are skipped without
		' any error being shown.
		Try
			Me.clearDachobject()
			Me.clearVerschattung()
			ClearRoofPoints(Me)
			Me.clearLists()
		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' Prueft durch Abgleich mit Listen ob Modulfeld schon berechnet werden muss
	''' </summary>
	''' <param name="p_modulfeldNichStatikBerechnet"></param>
	Private Function mussFeldNeuberechnetWerden(ByVal p_modulfeldNichStatikBerechnet As Boolean) As Boolean

		' Returns True only when checkRoofpointAreas is True and either the field has not been
		' statically calculated or CheckForVerschattung is True.
		If Not p_modulfeldNichStatikBerechnet Then
			If Not Me.CheckForVerschattung Then Return False
		End If

		If Me.parentRoof.checkRoofpointAreas() Then Return True

		Return False

	End Function

#Region "obsoleted"

	Public Sub AddModulFeld(ByRef p_Feld As ModulField)

		Dim modulbreite As Single
		Dim modulhoehe As Single

		modulbreite = Me.ScaleFactor
		modulhoehe = Me.ScaleFactor

		Dim modSize As System.Drawing.Size


		Dim ZeichnungsModulgroesse As System.Drawing.Size
		Dim modZur As PVModul
		Dim moduleWidth_mm As Single
		Dim moduleHeight_mm As Single
		Dim abstandBreite As Single
		Dim abstandHoehe As Single

		modSize = p_Feld.ModulGroesse
		' The field's ModulGroesse supplies the gap between modules, and the column and row
		' spacing below is module size plus gap.
		abstandBreite = modSize.Width
		modSize = p_Feld.ModulGroesse
		abstandHoehe = modSize.Height

		moduleWidth_mm = (p_Feld.ModulAbmessungen_mm.Width + abstandBreite)
		moduleHeight_mm = (p_Feld.ModulAbmessungen_mm.Height + abstandHoehe)

		' For a module field the millimetre size is drawn as given; otherwise width and height are
		' swapped.
		If p_Feld.IstModulFeld Then
			ZeichnungsModulgroesse = New System.Drawing.Size(p_Feld.ModulAbmessungen_mm)
		Else
			ZeichnungsModulgroesse = New System.Drawing.Size(p_Feld.ModulAbmessungen_mm.Height, p_Feld.ModulAbmessungen_mm.Width)
		End If

		For i As Integer = 0 To p_Feld.Zeilenanzahl - 1
			For x As Integer = 0 To p_Feld.Spaltenanzahl - 1
				' Millimetres are divided by 10 to get centimetres, then multiplied by ScaleFactor
				' to get pixels and rounded. A 1000 mm width at ScaleFactor 2 becomes 200 px.
				modSize = New System.Drawing.Size(ZeichnungsModulgroesse.Width / 10 * modulbreite, ZeichnungsModulgroesse.Height / 10 * modulhoehe)

				modZur = New PVModul(Me, modSize, New PVModul.delegateAddModulNachReferenzModul(AddressOf Me.AddModulNachReferenzModul), p_Feld.IstModulFeld, -1, -1, -1, Nothing, -1, Me.m_ModulHoeheZ_m, 0, 0)
				' Each position is the field origin plus column or row times the spacing, scaled
				' the same way, plus half of SizeX and the temporary offsets. With 1000 mm width,
				' a 20 mm gap and ScaleFactor 2, column 1 lies 204 px right of column 0.
				modZur.Location = New System.Drawing.Point((p_Feld.Left_mm + (x * moduleWidth_mm)) / 10 * modulbreite + Me.SizeX / 2 + Me.m_OffsetXTemp_cm, (p_Feld.Top_mm + (i * moduleHeight_mm)) / 10 * modulhoehe + Me.SizeX / 2 + Me.m_OffsetYTemp_cm)
				modZur.sizeInMM = p_Feld.ModulAbmessungen_mm
				modZur.zeichnungsModulgroesse = p_Feld.ModulGroesse

				' The unscaled millimetre position is stored alongside the pixel location.
				modZur.locationInMM = New System.Drawing.Point((p_Feld.Left_mm + (x * moduleWidth_mm)), (p_Feld.Top_mm + (i * moduleHeight_mm)))

				' The module is added to the panel first, and only then registered through
				' AddPVModul.
				Me.AddModul(modZur, False)
				modZur.AddPVModul()
			Next
		Next
	End Sub

#End Region 'obsoleted

#End Region 'Modulfunktionen

#End Region 'Methods

#Region "Structures"

#End Region 'Structures

End Class
