' Sizes the status monitor frame against the plant list and link editor panels for one-plant and
' two-plant layouts, places the plant selector on the string-wiring toolbar, and connects a
' string-wiring user menu's events to handlers on the form. Most handlers first check that the
' navigation container's selected element is a UserStrangverschaltung, then forward the call to it
' or to its Stringansicht drawing, and do nothing otherwise. removeHandlers detaches the same
' fourteen handlers that addHandlers attaches, so calling them as a pair on one menu instance
' leaves no subscription behind.
Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Berechnung
Imports Galnelio.[Interface]
Imports Galnelio.Lastberechnung
Imports Galnelio.Forms
Imports GUI.Einstellung
Imports GUI.Auslegung
Imports GUI.Berechnung
Imports Infragistics.Win.UltraWinTree
Imports Galnelio.[Interface].LinkDesigner
Imports UnitEmulationAnalysis
Imports Galnelio.Verschattung


Partial Public Class FrmMain
	Inherits Form

#Region "GUI - Initialisation"

	''' <summary>
	''' Sets position of Statusmonitor when two Anlagen displayed side by side
	''' </summary>
	''' <remarks></remarks>
	Private Sub setStatusmonitorPositionsDouble()

		' In the side-by-side layout the frame keeps a fixed height of 450, and the plant list and
		' link connector share whatever height remains; for example, a ContentArea height of 900
		' gives each panel 900 - 450 = 450.
		Dim paneHeight As Single = 450
		Dim paneWidth As Single
		Dim newHeight As Single

		' The current width is reused, so only the frame's height changes here.
		paneWidth = Me.staFrame1.Width

		newHeight = Me.ContentArea.Height - paneHeight

		Me.staFrame1.Size = New Size(CInt(paneWidth), CInt(paneHeight))
		' Refresh repaints the resized frame immediately instead of waiting for the next paint
		' cycle.
		Me.staFrame1.Refresh()

		' Both panels are given the same height, so the offset returned by
		' getStatusmonitorOffest2ndObject is right whichever of them is visible.
		Me.pnlAnlageList.Height = CInt(newHeight)
		Me.madvConnector.Height = CInt(newHeight)

	End Sub


	''' <summary>
	''' Moves the statusmonitor panel when two plants are shown side by side
	''' </summary>
	''' <returns>Height of the statusmonitor</returns>
	''' <remarks></remarks>
	Private Function getStatusmonitorOffest2ndObject() As Integer

		' The plant list is checked first, so it wins when both are flagged visible; it adds a 5
		' pixel gap, the connector adds none, and 10 is used when neither is shown. With the 450
		' high list from the double layout, the result is 455.
		If Me.desktopPanel.isAnlageListVisible Then
			Return Me.pnlAnlageList.Height + 5
		ElseIf Me.desktopPanel.isLinkEditorVisible Then
			Return Me.madvConnector.Height
		Else
			Return 10
		End If

	End Function

	''' <summary>
	''' Sets positions of Statusmonitor for single design (only one anlage)
	''' </summary>
	''' <remarks></remarks>
	Private Sub setStatusmonitorPositionsSingle()

		Dim paneHeight As Single
		Dim paneWidth As Single

		' In the single layout the frame fills the desktop panel minus 65, and both side panels
		' match it; a desktop panel 700 high gives 635 for all three. Unlike the double layout, no
		' Refresh follows.
		paneHeight = Me.desktopPanel.Height - 65

		paneWidth = Me.staFrame1.Width

		Me.staFrame1.Size = New Size(CInt(paneWidth), CInt(paneHeight))

		Me.pnlAnlageList.Height = CInt(paneHeight)
		Me.madvConnector.Height = CInt(paneHeight)

	End Sub

	''' <summary>
	''' Sets the location of the Anlage selection on the ToolbarStrangverschaltung
	''' </summary>
	''' <remarks></remarks>
	Private Sub setAktButtonLoc()
		Dim offset As Single
		Dim x As Integer


		' When the toolbar is not created yet, or no plant is assigned, nothing is moved, so the
		' selector keeps its previous visibility and position.
		If Me.ToolbarStrangverschaltung IsNot Nothing Then

			If isSelectedAnlageAssigned() Then

				offset = 0

				Me.ToolbarStrangverschaltung.ucAnlage.Visible = True
				' The label text is cleared while the plant selector itself is made visible.
				Me.ToolbarStrangverschaltung.lblAnlage.Text = ""

				' The right-edge margin depends on whether a Strangverschaltung exists: with form
				' width 1200 and selector width 200, x is 1200 - 200 - 50 = 950 with one, and 1200
				' - 200 - 20 = 980 without.
				If hasStrangverschaltung() Then
					offset = 50
				Else
					offset = 20
				End If

				' The label is raised before the selector, so the selector ends up on top of the
				' label.
				Me.ToolbarStrangverschaltung.lblAnlage.BringToFront()

				x = Me.Size.Width - Me.ToolbarStrangverschaltung.ucAnlage.Size.Width - offset

				' Only the horizontal position changes; the selector keeps its Y coordinate.
				Me.ToolbarStrangverschaltung.ucAnlage.Location = New Point(x, Me.ToolbarStrangverschaltung.ucAnlage.Location.Y)

				Me.ToolbarStrangverschaltung.ucAnlage.BringToFront()

			End If

		End If

	End Sub

	''' <summary>
	''' Adds handler for Strangverschaltung UserMenu
	''' </summary>
	''' <param name="p_receiver"> Reference to UserMenu</param>
	''' <remarks></remarks>
	Public Sub addHandlers(ByRef p_receiver As UserMenuStrangverschaltung)

		' Each AddHandler adds another subscription, so calling this twice on the same menu
		' without removeHandlers in between makes every handler run twice per event.
		AddHandler p_receiver.eventLoescheSchatten, AddressOf LoescheSchatten
		AddHandler p_receiver.eventMenuDachzeichnungMonatsschatten, AddressOf calcVerschattungMonatsschatten
		AddHandler p_receiver.eventMenuDachzeichnungJahresschatten, AddressOf calcVerschattungJahresschatten
		AddHandler p_receiver.eventMenuStrangverschaltungZurueck, AddressOf strangverschaltungZurueck

		AddHandler p_receiver.eventMenuStrangverschaltungVorwaerts, AddressOf strangverschaltungVorwaerts


		' The waiting-status event switches the form's edit controls on or off through
		' strangverschaltungWaitingStatusChanged.
		AddHandler p_receiver.eventWaitingStatusChanged, AddressOf strangverschaltungWaitingStatusChanged
		AddHandler p_receiver.eventMenuStrangverschaltungAuslegungLinks, AddressOf strangverschaltungAuslegungLinks
		AddHandler p_receiver.eventMenuStrangverschaltungAuslegungRechts, AddressOf strangverschaltungAuslegungRechts
		AddHandler p_receiver.eventMenuStrangverschaltungAuslegungUnten, AddressOf strangverschaltungAuslegungUnten
		AddHandler p_receiver.eventMenuStrangverschaltungAuslegungOben, AddressOf strangverschaltungAuslegungOben
		AddHandler p_receiver.eventMenuStrangverschaltungZoomIn, AddressOf strangverschaltungZoomIn
		AddHandler p_receiver.eventMenuStrangverschaltungZoomOut, AddressOf strangverschaltungZoomOut
		AddHandler p_receiver.eventMenuStrangverschaltungKabelansicht, AddressOf Kabelansicht
		AddHandler p_receiver.eventMenuStrangverschaltungStringansicht, AddressOf Stringansicht


	End Sub


	''' <summary>
	''' Removes Handler of Strangverschaltung UserMenu
	''' </summary>
	''' <param name="p_receiver">Reference to responsible UserMenu</param>
	''' <remarks></remarks>
	Public Sub removeHandlers(ByRef p_receiver As UserMenuStrangverschaltung)
		''''Aufheben der EventHandler
		RemoveHandler p_receiver.eventWaitingStatusChanged, AddressOf strangverschaltungWaitingStatusChanged
		' The removal order differs from the add order, but the set of event and handler pairs is
		' the same, and order does not matter for RemoveHandler.
		RemoveHandler p_receiver.eventMenuStrangverschaltungStringansicht, AddressOf Stringansicht
		RemoveHandler p_receiver.eventMenuStrangverschaltungZurueck, AddressOf strangverschaltungZurueck
		RemoveHandler p_receiver.eventMenuDachzeichnungMonatsschatten, AddressOf calcVerschattungMonatsschatten
		RemoveHandler p_receiver.eventLoescheSchatten, AddressOf LoescheSchatten
		RemoveHandler p_receiver.eventMenuStrangverschaltungKabelansicht, AddressOf Kabelansicht
		RemoveHandler p_receiver.eventMenuDachzeichnungJahresschatten, AddressOf calcVerschattungJahresschatten

		RemoveHandler p_receiver.eventMenuStrangverschaltungZoomIn, AddressOf strangverschaltungZoomIn
		RemoveHandler p_receiver.eventMenuStrangverschaltungZoomOut, AddressOf strangverschaltungZoomOut
		RemoveHandler p_receiver.eventMenuStrangverschaltungAuslegungUnten, AddressOf strangverschaltungAuslegungUnten
		RemoveHandler p_receiver.eventMenuStrangverschaltungAuslegungRechts, AddressOf strangverschaltungAuslegungRechts
		RemoveHandler p_receiver.eventMenuStrangverschaltungAuslegungOben, AddressOf strangverschaltungAuslegungOben
		RemoveHandler p_receiver.eventMenuStrangverschaltungAuslegungLinks, AddressOf strangverschaltungAuslegungLinks
		RemoveHandler p_receiver.eventMenuStrangverschaltungVorwaerts, AddressOf strangverschaltungVorwaerts

	End Sub

	''' <summary>
	''' Sets Dachmodus to Stringansicht
	''' </summary>
	''' <remarks></remarks>
	Public Sub Stringansicht(ByVal sender As Object, ByVal e As EventArgs)

		' Stringansicht and Kabelansicht act on the same Zeichnung of pvMidiStringansicht and
		' differ only in the enumDachModus value passed to setDachModus.
		If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserStrangverschaltung Then
			setDachModus(TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserStrangverschaltung).pvMidiStringansicht.Zeichnung, enumDachModus.Strangverschaltung)
		End If

	End Sub

	''' <summary>
	''' Sets Dachmodus to Kabelansicht
	''' </summary>
	''' <remarks></remarks>
	Public Sub Kabelansicht(ByVal sender As Object, ByVal e As EventArgs)

		If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserStrangverschaltung Then
			' Switches the same drawing to the cable-layer mode,
			' StrangverschaltungVekabelungsEbene, instead of the plain string-wiring mode.
			setDachModus(TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserStrangverschaltung).pvMidiStringansicht.Zeichnung, enumDachModus.StrangverschaltungVekabelungsEbene)
		End If

	End Sub

	''' <summary>
	''' Decides whether the functions of the Strangverschaltung-Toolbar should be enabled
	''' </summary>
	''' <param name="p_waiting">Is used function waiting for input or done?</param>
	''' <remarks></remarks>
	Public Sub strangverschaltungWaitingStatusChanged(ByVal p_waiting As Boolean)

		' True means a started function is still waiting for input, so edits are disabled on this
		' form until the event reports False again.
		If p_waiting Then
			disableEditsStrangverschaltung(Me)
		Else
			enableEditsStrangverschaltung(Me)

		End If

	End Sub

	''' <summary>
	'''<see cref="UserMenuStrangverschaltung.eventMenuStrangverschaltungAuslegungLinks"/>
	''' </summary>
	''' <param name="sender">Object that fired the event</param>
	''' <param name="e">possible args</param>
	''' <remarks></remarks>
	Public Sub strangverschaltungAuslegungLinks(ByVal sender As Object, ByVal e As System.EventArgs)

		' The TypeOf check guarantees that the TryCast below yields a non-Nothing
		' UserStrangverschaltung, so the forwarded call cannot act on an empty reference.
		If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserStrangverschaltung Then

			Dim ustrang As UserStrangverschaltung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserStrangverschaltung)
			' The menu's sender and arguments are passed through unchanged, so the user control
			' sees the same event source the form received.
			ustrang.starteAutomatikHorizontaleVerschaltungLinks(sender, e)
		End If


	End Sub

	''' <summary>
	'''<see cref="UserMenuStrangverschaltung.eventMenuStrangverschaltungAuslegungRechts"/>
	''' </summary>
	''' <param name="sender">Object that fired the event</param>
	''' <param name="e">possible args</param>
	''' <remarks></remarks>
	Public Sub strangverschaltungAuslegungRechts(ByVal sender As Object, ByVal e As System.EventArgs)

		If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserStrangverschaltung Then

			Dim ustrang As UserStrangverschaltung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserStrangverschaltung)
			' Same guard and forwarding as the left variant, starting the automatic horizontal
			' wiring from the right.
			ustrang.starteAutomatikHorizontaleVerschaltungRechts(sender, e)

		End If

	End Sub

	''' <summary>
	'''<see cref="UserMenuStrangverschaltung.eventMenuStrangverschaltungAuslegungOben"/>
	''' </summary>
	''' <param name="sender">Object that fired the event</param>
	''' <param name="e">possible args</param>
	''' <remarks></remarks>
	Public Sub strangverschaltungAuslegungOben(ByVal sender As Object, ByVal e As System.EventArgs)

		If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserStrangverschaltung Then

			Dim ustrang As UserStrangverschaltung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserStrangverschaltung)
			' Starts the automatic vertical wiring from the top on the selected string-wiring
			' control.
			ustrang.starteAutomatikVertikaleVerschaltungOben(sender, e)

		End If


	End Sub

	''' <summary>
	'''<see cref="UserMenuStrangverschaltung.eventMenuStrangverschaltungAuslegungUnten"/>
	''' </summary>
	''' <param name="sender">Object that fired the event</param>
	''' <param name="e">possible args</param>
	''' <remarks></remarks>
	Public Sub strangverschaltungAuslegungUnten(ByVal sender As Object, ByVal e As System.EventArgs)

		If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserStrangverschaltung Then

			Dim ustrang As UserStrangverschaltung = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserStrangverschaltung)
			' Starts the automatic vertical wiring from the bottom, otherwise matching the other
			' three Auslegung handlers.
			ustrang.starteAutomatikVertikaleVerschaltungUnten(sender, e)

		End If


	End Sub

	''' <summary>
	'''<see cref="UserMenuStrangverschaltung.eventMenuStrangverschaltungZoomIn"/>
	''' </summary>
	''' <param name="sender">Object that fired the event</param>
	''' <param name="e">possible args</param>
	''' <remarks></remarks>
	Public Sub strangverschaltungZoomIn(ByVal sender As Object, ByVal e As System.EventArgs)

		If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is UserStrangverschaltung Then

			' Zooming goes to the Stringansicht drawing's RoofElemente1_zoomIn rather than to the
			' UserStrangverschaltung itself, again passing the original sender and arguments.
			TryCast(Me.navUserMainFrameUserContainer.SelectedElement, UserStrangverschaltung).pvMidiStringansicht _
			  .RoofElemente1_zoomIn(sender, e)

		End If

	End Sub
#End Region

End Class
