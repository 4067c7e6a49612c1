' Moves the current selection on the roof drawing by keyboard shortcuts, draws an object's
' movement trace, and handles the context-menu actions for the grid, the tile grid, the coordinate
' display and measuring. The hotkey handlers first save the drawing's state as a
' Data.Dachzeichnung and pass it down. In roof-point mode the movement routines convert
' centimetres to pixels and shift the selected roof point. In other modes they pass centimetres to
' the module shift start/end pair. The menu handlers change layer visibility on parentRoof and
' call Invalidate so the panel repaints.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache

Partial Public Class RoofElemente
	Inherits System.Windows.Forms.Panel
	Implements IControlMultiLanguage

#Region "Grenzbereich"


#End Region

	''' <summary>
	''' Gibt die neue lage zum zu verschiebenden Punkt mit übergebener Bewegung in cm
	''' </summary>
	''' <param name="p_wieWeitSollVerschobenWerden_cm">Anzahl der in cm zu bewegenden Einheit</param>
	''' <param name="p_nachLinks">True = nach Links, False nach Rechts</param>
	''' <param name="p_DatenDZ">Notwendig um Nachträglich oder im Nachgang Einträge im Undoredo zu tätigen.</param>
	Private Sub verschiebeSelectionNachLinksOderRechts(p_wieWeitSollVerschobenWerden_cm As Single, p_nachLinks As Boolean, Optional p_DatenDZ As Data.Dachzeichnung = Nothing)
		' Moves only while the module grid is off; with m_ModulRasterAktiv set, the call does
		' nothing. A negative sign moves left.
		Dim vorzeichen As Single
		If Not m_ModulRasterAktiv Then
			' ohne Raster
			If p_nachLinks Then
				vorzeichen = -1
			Else
				vorzeichen = 1
			End If

			' Roof points are stored in pixels, so the distance is multiplied by m_ScaleFactor /
			' ObjektGroesse. For example, 10 cm with a factor of 2 / 1 gives 20 px. Only X
			' changes.
			If Me.Dach_Modus = enumDachModus.GestellsystemEbene Then
				If Me.m_SelectedRoofpointID >= 0 Then
					Try
						' Zentimeter umrechnen in Pixel
						Me.SelectedRoofpointShift(New Point(Me.SelectedRoofPoints(Me.m_SelectedRoofpointID).X + vorzeichen * p_wieWeitSollVerschobenWerden_cm * (m_ScaleFactor / Me.parentRoof.ObjektGroesse), Me.SelectedRoofPoints(Me.m_SelectedRoofpointID).Y), True)
					Catch ex As Exception
						' Any failure, for example a missing point at the selected index or a zero
						' ObjektGroesse, is shown to the user instead of propagating.
						MessageBox.Show("DebugLog : " & ex.Message & " - Stacktrace: " & ex.StackTrace)
					End Try
				End If
			Else
				' Modules take the distance in centimetres unchanged. Start receives the saved
				' drawing so the move can be recorded for undo, and End must follow it with the
				' same offsets.
				Me.SelectedModulShiftStart(vorzeichen * p_wieWeitSollVerschobenWerden_cm, 0, 0, 0, p_DatenDZ)
				Me.SelectedModulShiftEnd(vorzeichen * p_wieWeitSollVerschobenWerden_cm, 0)
			End If
		End If
	End Sub

	''' <summary>
	''' Verschiebt die Aktuelle Selektion um einen Abstand in Zentimeter
	''' </summary>
	''' <param name="p_HotKeyID">Klartext ob Pfeiltaste oder einzelne Buchstaben übergeben wurden</param>
	''' <param name="p_wieWeitSollVerschobenWerden_PointF">X ist für Breite Y für Höhe</param>
	''' <remarks>Hotkeys Für die Selektion</remarks>
	Private Sub verschiebeSelektionUmEinenAbstand_cm(ByVal p_HotKeyID As String, _
									   ByVal p_wieWeitSollVerschobenWerden_PointF As PointF)
		' Captures the drawing before anything moves, so the shift routines can record that state
		' for undo.
		Dim bisWohinR As New Data.Dachzeichnung
		bisWohinR = Me.toDatenDachzeichnung(bisWohinR, True, False)

		' The divisor of 10 undoes the factor of 10 applied in berechneAbstandFuerDieVerschiebung.
		' For example, an X of 1020 becomes a move of 102 cm.
		Select Case p_HotKeyID

			Case String.Format("Sch{0}", "ift+re")
				verschiebeSelectionNachLinksOderRechts(p_wieWeitSollVerschobenWerden_PointF.X / 10, False, bisWohinR)

			Case String.Format("Sch{0}", "ift+l")
				verschiebeSelectionNachLinksOderRechts(p_wieWeitSollVerschobenWerden_PointF.X / 10, True, bisWohinR)

			Case String.Format("Sch{0}", "ift+up")
				verschiebeSelectionNachUntenOderUnten(p_wieWeitSollVerschobenWerden_PointF.Y / 10, True, bisWohinR)

			Case String.Format("Sch{0}", "ift+down")
				verschiebeSelectionNachUntenOderUnten(p_wieWeitSollVerschobenWerden_PointF.Y / 10, False, bisWohinR)
		End Select

		' Runs after every call, even when the hotkey matched no case.
		Me.RecalcRoofEinheit()
	End Sub

	''' <summary>
	''' Verschiebt die Aktuelle Selektion um einen Abstand in Zentimeter
	''' </summary>
	''' <param name="p_HotKeyID">Klartext ob Pfeiltaste oder einzelne Buchstaben übergeben wurden</param>
	''' <param name="p_wieWeitSollVerschobenWerden">Abstand der Verschiebung in cm</param>
	''' <remarks>Hotkeys Für die Selektion</remarks>
	Private Sub verschiebeSelektionEinfach_cm(ByVal p_HotKeyID As String,
									   ByVal p_wieWeitSollVerschobenWerden As Single)
		' Takes the same state snapshot as the hotkey variant, but the distance is used as given,
		' without dividing by 10.
		Dim bisWohinR As New Data.Dachzeichnung
		bisWohinR = Me.toDatenDachzeichnung(bisWohinR, True, False)
		Select Case p_HotKeyID
			Case String.Format("{0}ft", "l")
				verschiebeSelectionNachLinksOderRechts(p_wieWeitSollVerschobenWerden, True, bisWohinR)

			Case String.Format("{0}ight", "r")
				verschiebeSelectionNachLinksOderRechts(p_wieWeitSollVerschobenWerden, False, bisWohinR)

			Case String.Format("{0}p", "u")
				verschiebeSelectionNachUntenOderUnten(p_wieWeitSollVerschobenWerden, False, bisWohinR)

			Case String.Format("{0}own", "d")
				verschiebeSelectionNachUntenOderUnten(p_wieWeitSollVerschobenWerden, True, bisWohinR)
		End Select

		Me.RecalcRoofEinheit()

	End Sub

	''' <summary>
	''' Verschiebt die Selektion nach oben oder unten
	''' </summary>
	''' <param name="p_wieWeitSollVerschobenWerden_cm">Abstand der Verschiebung in cm</param>
	''' <param name="p_nachOben"> Richtung der Verschiebung</param>
	''' <param name="p_DatenDZ">Dachzeichnung Instanz die im Aufrufer der Methode schon geRedOne</param>
	Private Sub verschiebeSelectionNachUntenOderUnten(p_wieWeitSollVerschobenWerden_cm As Single, p_nachOben As Boolean, Optional p_DatenDZ As Data.Dachzeichnung = Nothing)
		Dim vorzeichen As Single
		' Mirrors the left/right routine on the Y axis. A negative sign moves toward smaller
		' screen Y, which is upward.
		If Not m_ModulRasterAktiv Then
			' ohne Raster
			If p_nachOben Then
				vorzeichen = -1
			Else
				vorzeichen = 1
			End If

			If Me.Dach_Modus = enumDachModus.GestellsystemEbene Then
				If Me.m_SelectedRoofpointID >= 0 Then
					Try
						' Zentimeter umrechnen in Pixel
						Me.SelectedRoofpointShift(New Point(Me.SelectedRoofPoints(Me.m_SelectedRoofpointID).X, Me.SelectedRoofPoints(Me.m_SelectedRoofpointID).Y + vorzeichen * p_wieWeitSollVerschobenWerden_cm * (m_ScaleFactor / Me.parentRoof.ObjektGroesse)), True)
					Catch ex As Exception
						MessageBox.Show("DebugLog : " & ex.Message & " - Stacktrace: " & ex.StackTrace)
					End Try
				End If
			Else
				Me.SelectedModulShiftStart(0, vorzeichen * p_wieWeitSollVerschobenWerden_cm, 0, 0, p_DatenDZ)
				Me.SelectedModulShiftEnd(0, vorzeichen * p_wieWeitSollVerschobenWerden_cm)
			End If
		End If
	End Sub

	''' <summary>
	''' Berechnet Einen Standart Abstand zwischen Fläche oder Stördachobjekt und einem Modul
	''' </summary>
	''' <param name="p_HotKeyID">Anders Lautendes Hotkey</param>
	Private Function berechneAbstandFuerDieVerschiebung(p_HotKeyID) As PointF
		Dim eingabeAbstandY As Single
		Dim eingabeAbstandX As Single
		Dim willigerDachgutemodulBruder As Boolean
		Dim va As SizeF

		eingabeAbstandX = -1
		eingabeAbstandY = -1

		willigerDachgutemodulBruder = False

		If Me.m_ListePVModule IsNot Nothing AndAlso Me.m_ListePVModule.Count > 0 Then
			For Each iterator In Me.m_ListePVModule
				If iterator.Selektiert Then
					willigerDachgutemodulBruder = True
					va = New SizeF(20, 20)

					' In landscape orientation (Querformat) width feeds X. Otherwise width and
					' height are swapped, so X uses the module's height.
					If iterator.Querformat Then
						eingabeAbstandX = va.Width + ((iterator.Abmessung.Width / (m_ScaleFactor / Me.parentRoof.ObjektGroesse)) * 10)
						eingabeAbstandY = va.Height + ((iterator.Abmessung.Height / (m_ScaleFactor / Me.parentRoof.ObjektGroesse)) * 10)
					Else
						eingabeAbstandX = va.Height + ((iterator.Abmessung.Height / (m_ScaleFactor / Me.parentRoof.ObjektGroesse)) * 10)
						eingabeAbstandY = va.Width + ((iterator.Abmessung.Width / (m_ScaleFactor / Me.parentRoof.ObjektGroesse)) * 10)
					End If

					' Only the first selected module is used, and it takes precedence over any
					' selected disturbance objects.
					Exit For
				End If
			Next
		End If

		If Not willigerDachgutemodulBruder Then
			If Me.ListeStoerObjekte IsNot Nothing AndAlso Me.ListeStoerObjekte.Count > 0 Then
				' Without a module selection, the loop runs through all disturbance objects, so
				' the last selected one decides. No 20-unit margin is added here.
				For Each iterator In Me.ListeStoerObjekte
					If iterator.Selektiert Then
						eingabeAbstandX = (iterator.Abmessung.Width / (m_ScaleFactor / Me.parentRoof.ObjektGroesse)) * 10
						eingabeAbstandY = (iterator.Abmessung.Height / (m_ScaleFactor / Me.parentRoof.ObjektGroesse)) * 10
					End If
				Next
			End If
		End If

		Return New PointF(eingabeAbstandX, eingabeAbstandY)
	End Function

	Private Sub DrawObjektSpur(objRegion As Region, offsetX As Single, offsetY As Single)
		' Rebuilds the region from its data so that Translate moves only the copy and leaves the
		' caller's region where it was.
		Dim scaleR = New Region(objRegion.GetRegionData())
		scaleR.Translate(offsetX, offsetY)

		' The shifted copy is filled with SpurPinsel on the drawing layer, leaving a trace at the
		' offset position.
		Dim g0 As Region = GenerateRegionCopy(scaleR, 1, 1, 1, 1)
		Me.Zeichenebene.Graphics.FillRegion(SpurPinsel, g0)
	End Sub

	Public Sub zeigeEigenschaftenAn()

	End Sub

	Public Sub ShowRaster(sender As Object, e As EventArgs)
		' Both menu entries stay visible whichever way the grid is switched. Invalidate makes the
		' panel repaint with the new setting.
		showRasterItem.Visible = True
		hideRasterItem.Visible = True
		parentRoof.ShowRaster(True)
		Me.Invalidate()
	End Sub

	Public Sub HideRaster(sender As Object, e As EventArgs)
		showRasterItem.Visible = True
		hideRasterItem.Visible = True
		parentRoof.ShowRaster(False)
		Me.Invalidate()
		' Hiding the grid also switches off the coordinate drawing on parentRoof.
		Me.parentRoof.DrawCoordinate(False)
	End Sub


	Public Sub ShowZiegelRaster(sender As Object, e As EventArgs)
		parentRoof.ShowZiegelRaster(True)
		Me.Invalidate()
	End Sub

	Public Sub HideZiegelRaster(sender As Object, e As EventArgs)
		parentRoof.ShowZiegelRaster(False)
		Me.Invalidate()
	End Sub

	''' <summary>
	''' Starts measuring by turning on the scale and swapping which coordinate menu entry is
	''' offered.
	''' </summary>
	Public Sub StartMessen(sender As Object, e As EventArgs)
		ShowMassstab = True
		HideCoordinateItem.Visible = True
		showCoordinateItem.Visible = False
	End Sub

	Public Sub HideCoordinate(sender As Object, e As EventArgs)
		' TranslateTransform adds the roof offset to whatever transform the drawing layer already
		' has. The scale and coordinate layers are then cleared to their own background colours.
		Me.Zeichenebene.Graphics.TranslateTransform(parentRoof.Verschiebung.X, parentRoof.Verschiebung.Y)
		Me.Massstabebene.Graphics.Clear(Me.Massstabebene.Hintergrundfarbe)
		Me.Koordinatenebene.Graphics.Clear(Me.Koordinatenebene.Hintergrundfarbe)
	End Sub

	Public Sub StopMessen(sender As Object, e As EventArgs)
		ShowMassstab = False
		' Ends the active measurement first, then applies the roof offset to the drawing layer and
		' restores the menu entries to their state before StartMessen.
		Me.Messung.Beenden()
		Me.Zeichenebene.Graphics.TranslateTransform(parentRoof.Verschiebung.X, parentRoof.Verschiebung.Y)
		HideCoordinateItem.Visible = False
		showCoordinateItem.Visible = True
	End Sub


End Class
