Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.[Interface].Gestellsystem
Imports Galnelio.Sprache

Partial Public Class RoofElemente
	Inherits System.Windows.Forms.Panel
	Implements IControlMultiLanguage

#Region "Modulplatzierung nach Dimension"
	''' <summary>
	''' Ausgehend von der Dimension (Spalten und Reihen) wird bei dieser Funktion probiert, 
	''' ob so viele Module von der Mindestgröße in dem Raster auf das Dach passen.
	''' Begonnen wird an der gewünschten Startposition (ohne Angabe oben links).
	''' </summary>
	''' <param name="p_IstHochkant">Ist ein Modul Hochkant?</param>
	''' <param name="p_Spalten">Spalten</param>
	''' <param name="p_Reihen">Reihe</param>
	''' <param name="p_Position">Die Startposition auf dem Dach</param>
	Public Sub AddModulNachDimension(ByVal p_IstHochkant As Boolean, ByVal p_Spalten As Integer, ByVal p_Reihen As Integer, Optional ByVal p_Position As StartPosition = Nothing, Optional ByVal p_ModulVertikalAbstand_mm As Single = -1, Optional ByVal p_zeigeKeineMeldungenAn As Boolean = False)
		Dim offsetLinks, offsetOben, offsetRechts, offsetUnten As Double

		Dim dachBildVerkleinert As Bitmap
		Dim bild As Image

		Dim successful As Boolean
		Dim addModuleParameter As addModuleParameter

		Dim skalierungX, skalierungY As Single
		Dim startX_cm, startY_cm As Single
		Dim startX, startY As Integer
		Dim modulGroesse As Size
		Dim abstand As Size
		Dim spaltenBreite, reihenHoehe As Integer

		Dim anzahlPlatziert As Integer
		Dim istGezoomt As Boolean
		Dim belegteRegion As Region
		Dim gueltigerBereich As Region
		Dim freieRegion As Region
		Dim dachRegion As Region
		Dim grafik As System.Drawing.Graphics
		Dim bereich As RectangleF
		Dim bereichPfad As GraphicsPath
		Dim dachUmriss As GraphicsPath
		Dim bereichFrei As Boolean
		Dim pruefungUebersprungen As Boolean

		Dim spaltenRest, spaltenVersatz As Integer
		Dim reihenRest, reihenVersatz As Integer

		Dim modul As PVModul

		' Both early returns happen before any offset, zoom or waiting state is changed, so
		' nothing has to be undone here.
		If ModulplatzierungGesperrt() Then
			Return
		End If

		If Not PruefeModulPlatzierung(p_IstHochkant, p_zeigeKeineMeldungenAn) Then
			Return
		End If

		'Die Verblechung wird während der Platzierung zum Dachbereich hinzugerechnet
		offsetLinks = 0
		offsetOben = 0
		offsetRechts = 0
		offsetUnten = 0
		RaiseEvent OffsetVerblechung(offsetLinks, offsetOben, offsetRechts, offsetUnten)

		' The offsets from the event are divided by 10 and added only for the duration of the
		' placement. The block after refreshModule removes them again.
		Me.VerblechungOffsetLinks = CSng(Me.VerblechungOffsetLinks + offsetLinks / 10)
		Me.VerblechungOffsetRechts = CSng(Me.VerblechungOffsetRechts + offsetRechts / 10)
		Me.VerblechungOffsetOben = CSng(Me.VerblechungOffsetOben + offsetOben / 10)
		Me.VerblechungOffsetUnten = CSng(Me.VerblechungOffsetUnten + offsetUnten / 10)

		If p_Position = Typ.StartPosition.UNBEKANNT Then
			p_Position = StartPosition.LINKSOBEN
		End If

		'Waiting wird signalisiert, dass das Programm arbeitet
		RaiseEvent WaitingStatusChanged(True)

		'Das Bild muss nur einmal verkleinert werden
		dachBildVerkleinert = parentRoof.Bild_Verkleinert(parentRoof.RoofElemente1.pictureBoxRoof, parentRoof.BildGroesse)
		bild = Nothing

		'Der Zoom wird zurückgesetzt
		If m_ScaleFactor > 1 Then
			m_ScaleFactor = 1
			m_zoomCounts = 0
			SetScale(1)
		End If

		successful = False

		'Das Gestellsystem platziert die Module selbst, sofern vorhanden
		If Not Me.parentRoof.Projekt.Gestellsystem Is Nothing Then
			addModuleParameter = New addModuleParameter()
			addModuleParameter.AnzModul = 0
			addModuleParameter.DachVoll = False
			addModuleParameter.ModulMontageHochkant = p_IstHochkant
			addModuleParameter.StartPosition = p_Position
			addModuleParameter.Bereich = New RectangleF()
			addModuleParameter.Reihen = p_Reihen
			addModuleParameter.Spalten = p_Spalten

			successful = CType(Me.parentRoof.Projekt.Gestellsystem, IGestellsystem).platziereModule(addModuleParameter, Me)
		End If

		' The grid placement also runs when a mounting system exists but reports no success.
		If Not successful Then
			aktualisiereRaster(Me.ModulRasterBereich)

			skalierungX = Me.ScaleFactor
			skalierungY = Me.ScaleFactor

			' With DachRechteck.X = 50, an X offset of 10 and scale 1, this gives (50 - 10) *
			' 10 / 1 = 400.
			startX_cm = (Me.DachRechteck.Location.X - m_OffsetXTemp_cm) * 10 / skalierungX
			startY_cm = (Me.DachRechteck.Location.Y - m_OffsetYTemp_cm) * 10 / skalierungY

			RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, p_IstHochkant, abstand, p_ModulVertikalAbstand_mm)

			modulGroesse = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)

			'Startpunkt und Richtung der Spalten und Reihen
			Select Case p_Position
				Case StartPosition.LINKSOBEN
					startX = CInt(startX_cm)
					startY = CInt(startY_cm)
					spaltenBreite = modulGroesse.Width + abstand.Width
					reihenHoehe = modulGroesse.Height + abstand.Height

				Case StartPosition.LINKSUNTEN
					startY_cm = (Me.DachRechteck.Bottom - m_OffsetYTemp_cm) * 10 / skalierungY
					startX = CInt(startX_cm)
					' The first module's bottom edge sits on the roof's bottom edge. With a
					' bottom of 3000 and a module height of 1700, startY is 1300. The negative
					' row height then stacks rows upward.
					startY = CInt(startY_cm - modulGroesse.Height)
					spaltenBreite = modulGroesse.Width + abstand.Width
					reihenHoehe = 0 - modulGroesse.Height - abstand.Height

				Case StartPosition.RECHTSOBEN
					startX_cm = (Me.DachRechteck.Right - m_OffsetXTemp_cm) * 10 / skalierungX
					startX = CInt(startX_cm - modulGroesse.Width)
					' A negative column width makes the columns run leftward from the right
					' edge.
					spaltenBreite = 0 - modulGroesse.Width - abstand.Width
					startY = CInt(startY_cm)
					reihenHoehe = modulGroesse.Height + abstand.Height

				Case StartPosition.RECHTSUNTEN
					startX_cm = (Me.DachRechteck.Right - m_OffsetXTemp_cm) * 10 / skalierungX
					startY_cm = (Me.DachRechteck.Bottom - m_OffsetYTemp_cm) * 10 / skalierungY
					startX = CInt(startX_cm - modulGroesse.Width)
					spaltenBreite = 0 - modulGroesse.Width - abstand.Width
					startY = CInt(startY_cm - modulGroesse.Height)
					reihenHoehe = 0 - modulGroesse.Height - abstand.Height
			End Select

			'An bereits vorhandenen Modulen ausrichten
			If Not KeineModuleVorhanden() Then
				Select Case p_Position
					Case StartPosition.LINKSOBEN, StartPosition.LINKSUNTEN
						startX = CInt(getModulEckpunkt(p_Position).X + startX_cm)
					' Both right-hand start positions align to the RECHTSOBEN corner of the
					' existing modules, whatever p_Position is.
					Case StartPosition.RECHTSOBEN, StartPosition.RECHTSUNTEN
						startX_cm = getModulEckpunkt(StartPosition.RECHTSOBEN).X
						startX = CInt(startX_cm - modulGroesse.Width)
				End Select
			End If

			anzahlPlatziert = 0
			istGezoomt = Me.ScaleFactor > 1
			belegteRegion = Me.BelegterBereich
			gueltigerBereich = GetRegionValidReal(0D, False)
			resetAuswahl()

			'Bei der Aufständerung wird der Start entsprechend verschoben
			If parentRoof.GeneratorMontageGestell = GeneratorMontage.AUFSTAENDERUNG Then
				' A start at the bottom is moved up by the lower offset. A start at the top is
				' moved down by the upper offset.
				If p_Position = StartPosition.RECHTSUNTEN OrElse p_Position = StartPosition.LINKSUNTEN Then
					startY = CInt(startY - Me.AufstaenderungVersatzUnten)
				Else
					startY = CInt(startY + Me.AufstaenderungVersatzOben)
				End If
			End If

			spaltenRest = 0
			grafik = Me.Graphics
			spaltenVersatz = 0
			reihenVersatz = 0

			'Bereich, den die Module einnehmen
			bereich = New RectangleF(Me.DachRechteck.X * 10, Me.DachRechteck.Y * 10, Math.Min(Me.DachRechteck.Width * 10, Math.Abs(spaltenBreite * p_Spalten)), Math.Min(Me.DachRechteck.Height * 10, Math.Abs(reihenHoehe * p_Reihen)))
			bereichPfad = New GraphicsPath()
			bereichPfad.AddRectangle(bereich)

			dachUmriss = Me.DachPfad
			dachRegion = New Region(dachUmriss)
			freieRegion = getFreieRegion(GetRegionValidReal(0D, False))
			' The free-area check is done once for the whole block, and its result is passed
			' to every per-module check.
			bereichFrei = IstBereichFrei(dachUmriss, bereichPfad, freieRegion)

			For spalte As Integer = 0 To p_Spalten - 1
				pruefungUebersprungen = False

				berechneAktuelleSpalteBeiModulplatzierung(spaltenBreite, spaltenRest, spaltenVersatz, spalte, False, p_Position)

				' The row offsets are reset for each column, so every column starts again at
				' startY.
				reihenRest = 0
				reihenVersatz = 0

				For reihe As Integer = 0 To p_Reihen - 1
					berechneAktuelleReiheBeiModulplatzierung(reihenHoehe, reihenRest, reihenVersatz, reihe, False, p_Position)

					modul = New PVModul(Me, p_IstHochkant, CDec(p_ModulVertikalAbstand_mm), New Point(startX + (spalte + spaltenVersatz) * spaltenBreite, startY + (reihe + reihenVersatz) * reihenHoehe), Me.ExterneBerechnung)

					If IstModulPositionGueltig(bereichFrei, pruefungUebersprungen, modul, belegteRegion, gueltigerBereich) Then
						If AddModul(modul, False) Then
							'Das Bild wird nur einmal erzeugt und für alle weiteren Module übernommen
							If bild Is Nothing Then
								modul.updateImage(istGezoomt, bild, bild, bild, bild, False)
								bild = modul.BackgroundImage
							Else
								modul.BackgroundImage = bild
							End If

							anzahlPlatziert += 1
							aktualisiereModulAnzeige()
						Else
							'Das Modul passt nicht mehr auf das Dach
							spalte = p_Spalten
							Exit For
						End If
					Else
						' An invalid position skips only this cell, and the loop continues
						' with the next row.
						modul = Nothing
					End If
				Next
			Next
		End If

		refreshModule()

		' These subtractions undo the additions made before placement. Every path after the
		' event raised above reaches this point, so an early return added between the two
		' blocks would leave the sheet-metal offsets permanently enlarged.
		Me.VerblechungOffsetLinks = CSng(Me.VerblechungOffsetLinks - offsetLinks / 10)
		Me.VerblechungOffsetRechts = CSng(Me.VerblechungOffsetRechts - offsetRechts / 10)
		Me.VerblechungOffsetOben = CSng(Me.VerblechungOffsetOben - offsetOben / 10)
		Me.VerblechungOffsetUnten = CSng(Me.VerblechungOffsetUnten - offsetUnten / 10)

		updateVerschattung()

		RaiseEvent WaitingStatusChanged(False)

	End Sub

#End Region

#Region "KontextMenu"

	''' <summary>
	''' Speichert den aktuellen Stand der Dachzeichnung und markiert den Startpunkt zum Einfügen eines Moduls im Raster
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub addModulInRasterItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim dachz As Data.Dachzeichnung

		dachz = New Data.Dachzeichnung()

		'wird zum eindeutigen Laden der Daten in den Überlauf gegeben.
		dachz = toDatenDachzeichnung(dachz, True, False)

		RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_PLATZIEREN, dachz)

		setzeMarkierung(m_MarkStartpoint)

	End Sub

	''' <summary>
	''' Das Raster wird deaktiviert (unabhängig, ob es sich innerhalb oder außerhalb des Rasters befindet)
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub rasterDeaktivierenItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		ModulRaster(Nothing, True, Nothing)
	End Sub

#End Region

#Region "Defaults"

#End Region

End Class
