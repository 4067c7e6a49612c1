' Draws a roof outline polygon scaled into a print frame and returns the origin used for it. The
' function builds a path from the roof points and derives a drawing area from the inner frame
' minus the margins. It computes one uniform scale factor, which it hands back through p_faktor,
' and picks the lower-left origin, centred or not. Without outer dimensioning it draws the height
' and width arrows and their labels itself, then draws the roof through
' drucke_Dachzeichnung_Objekt_Spezial. With outer dimensioning it leaves the roof undrawn here and
' passes a copy of the path to druckeMasspfeile.
#Region "Imports"

Imports Galnelio.Druck
Imports Galnelio.Druck.Dimensioning
Imports Galnelio.Berechnung.Dachzeichnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Geometry
Imports Galnelio.Sprache

#End Region

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung : Inherits Galnelio.Druck.PrintRangeDachzeichnung

#Region "Dachzeichnung"

	''' <summary>
	''' Returns the lower-left origin of the scaled roof and writes the scale factor into p_faktor
	''' for the caller.
	''' </summary>
	Private Function drucke_Dachzeichnung_Dachkontur( _
		 ByVal p_arrDachpunkte As System.Drawing.PointF(), _
		 ByVal p_rectInnererRahmen As System.Drawing.RectangleF, _
		 ByVal p_SolidBrushDach As System.Drawing.Brush, _
		 ByVal p_PenDachRand As System.Drawing.Pen, _
		 ByVal p_offsetZumRahmen_mm As Single, _
		 ByVal p_offsetFuerMasspfeilUntenUndLinks As Single, _
		 ByVal p_offsetOben_mm As Single, _
		 ByRef p_faktor As Single, _
		 ByVal p_zentriert As Boolean, _
		 ByVal p_zeigeHauptmasse As Boolean, _
		 Optional ByVal p_bemassungAussenbemassung As Boolean = False, _
		 Optional ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing, _
		 Optional ByVal p_spezialBerechnung As Boolean = False) As System.Drawing.PointF

		Dim gp As Drawing2D.GraphicsPath
		Dim gpMasspfeil As Drawing2D.GraphicsPath
		Dim rectDachRaum As Rectangle
		Dim pUrsprung As PointF
		Dim pMasspfeil As PointF
		Dim textFont As Font
		Dim penMass As Pen
		Dim pfeilspitzeBreite As Single
		Dim pfeilspitzeLaenge As Single

		' Drucke das Dach in seiner Position zum Dach/Workspace

		gp = New Drawing2D.GraphicsPath
		gp.AddPolygon(p_arrDachpunkte)

		' Rectangle takes integers, so the frame-based Single values are converted to whole units
		' here.
		rectDachRaum = New Rectangle(p_rectInnererRahmen.Left + p_offsetZumRahmen_mm, _
				 p_rectInnererRahmen.Top + p_offsetZumRahmen_mm + p_offsetOben_mm, _
				 p_rectInnererRahmen.Width - 2 * p_offsetZumRahmen_mm, _
				 p_rectInnererRahmen.Height - 2 * p_offsetZumRahmen_mm - p_offsetOben_mm)

		' The smaller ratio keeps the aspect ratio and fits both directions. For example, with an
		' area of 200 by 150, an arrow strip of 10 and bounds of 95 by 40, the factor is
		' min(190/95, 140/40) = 2.
		p_faktor = Math.Min((rectDachRaum.Width - p_offsetFuerMasspfeilUntenUndLinks) / gp.GetBounds().Width, _
				 (rectDachRaum.Height - p_offsetFuerMasspfeilUntenUndLinks) / gp.GetBounds().Height)

		' The origin is the bottom-left corner because page Y grows downward. The centred case
		' puts the bounding box in the middle of the space to the right of and above the arrow
		' strip.
		If p_zentriert Then
			pUrsprung = New PointF(rectDachRaum.Left + p_offsetFuerMasspfeilUntenUndLinks + (rectDachRaum.Width - p_offsetFuerMasspfeilUntenUndLinks) / 2.0F - gp.GetBounds().Width * p_faktor / 2.0F, _
				 rectDachRaum.Bottom - p_offsetFuerMasspfeilUntenUndLinks - (rectDachRaum.Height - p_offsetFuerMasspfeilUntenUndLinks) / 2.0F + gp.GetBounds().Height * p_faktor / 2.0F)
		Else
			pUrsprung = New PointF(rectDachRaum.Left + p_offsetFuerMasspfeilUntenUndLinks, rectDachRaum.Bottom - p_offsetFuerMasspfeilUntenUndLinks)
		End If

		' The arrow origin and the cloned path keep the unadjusted values for druckeMasspfeile
		' later.
		pMasspfeil = New PointF(pUrsprung.X, pUrsprung.Y)
		gpMasspfeil = CType(gp.Clone(), Drawing2D.GraphicsPath)

		If p_bemassungAussenbemassung Then
			If p_zentriert Then
				pUrsprung.X = rectDachRaum.Left + rectDachRaum.Width / 2.0F - (p_offsetFuerMasspfeilUntenUndLinks + gp.GetBounds().Width * p_faktor) / 2.0F
			Else
				pUrsprung.X = rectDachRaum.Left
			End If
		Else
			' Arrow head sizes come from the strip offset: width is 1/6 and length is 1/2, so an
			' offset of 12 gives 2 and 6. With no strip, no inline dimensions are drawn.
			If p_zeigeHauptmasse And Not (p_offsetFuerMasspfeilUntenUndLinks = 0) Then
				textFont = New Font("", 8, FontStyle.Regular)
				pfeilspitzeBreite = p_offsetFuerMasspfeilUntenUndLinks / 6
				pfeilspitzeLaenge = p_offsetFuerMasspfeilUntenUndLinks / 2
				penMass = New Pen(Color.Black, 0.25F)

				' Masspfeil links (Hoehe)
				Me.PrintEngine.DrawDimensionArrow(penMass, _
					 New PointF(pUrsprung.X - p_offsetFuerMasspfeilUntenUndLinks / 2.0F, pUrsprung.Y - gp.GetBounds().Height * p_faktor), _
					 DimensionArrowHeadDirection.Up, _
					 New PointF(pUrsprung.X - p_offsetFuerMasspfeilUntenUndLinks / 2.0F, pUrsprung.Y), _
					 DimensionArrowHeadDirection.Down, _
					 penMass, pfeilspitzeBreite, pfeilspitzeLaenge)

				' Masspfeil unten (Breite)
				Me.PrintEngine.DrawDimensionArrow(penMass, _
					 New PointF(pUrsprung.X, pUrsprung.Y + p_offsetFuerMasspfeilUntenUndLinks / 2.0F), _
					 DimensionArrowHeadDirection.Left, _
					 New PointF(pUrsprung.X + gp.GetBounds().Width * p_faktor, pUrsprung.Y + p_offsetFuerMasspfeilUntenUndLinks / 2.0F), _
					 DimensionArrowHeadDirection.Right, _
					 penMass, pfeilspitzeBreite, pfeilspitzeLaenge)

				' Rotating by -90 degrees makes the height label run along the left arrow. Its
				' rectangle at 0,0 then spans the scaled height.
				Me.PrintEngine.TranslateTransform(pUrsprung.X - p_offsetFuerMasspfeilUntenUndLinks, pUrsprung.Y)
				Me.PrintEngine.RotateTransform(-90.0F)

				' The labels print the unscaled bounds, not the scaled lengths.
				Me.PrintEngine.doPrintText(Uebersetzung.GetText("") & gp.GetBounds().Height.ToString(""), _
					 textFont, Brushes.Black, _
					 New Rectangle(0, 0, CInt(gp.GetBounds().Height * p_faktor), CInt(p_offsetFuerMasspfeilUntenUndLinks / 2)), _
					 Galnelio.Druck.PrintEngine.Alignment.Center)

				' Fuege das Worldtransformationsmatrix wieder auf Normal zurueck.
				Me.PrintEngine.RotateTransform(90.0F)
				' The transform is undone in the reverse order. Otherwise the width label and the
				' roof would be drawn rotated and shifted.
				Me.PrintEngine.TranslateTransform(-(pUrsprung.X - p_offsetFuerMasspfeilUntenUndLinks), -pUrsprung.Y)

				Me.PrintEngine.doPrintText(Uebersetzung.GetText("") & gp.GetBounds().Width.ToString(""), _
					 textFont, Brushes.Black, _
					 New Rectangle(CInt(pUrsprung.X), CInt(pUrsprung.Y), CInt(gp.GetBounds().Width * p_faktor), CInt(p_offsetFuerMasspfeilUntenUndLinks / 2)), _
					 Galnelio.Druck.PrintEngine.Alignment.Center)

				textFont.Dispose()
				penMass.Dispose()
			End If
		End If

		If Not p_bemassungAussenbemassung Then
			If p_zentriert Then
				' The special case centres the arrow strip and the roof together. The other case
				' centres only the roof beside the strip, as at the start.
				If p_spezialBerechnung Then
					pUrsprung.X = rectDachRaum.Left + rectDachRaum.Width / 2.0F - (p_offsetFuerMasspfeilUntenUndLinks + gp.GetBounds().Width * p_faktor) / 2.0F
				Else
					pUrsprung.X = rectDachRaum.Left + p_offsetFuerMasspfeilUntenUndLinks + (rectDachRaum.Width - p_offsetFuerMasspfeilUntenUndLinks) / 2.0F - gp.GetBounds().Width * p_faktor / 2.0F
				End If
			Else
				' Not centred, the roof starts at the area's left edge rather than after the
				' strip.
				pUrsprung.X = rectDachRaum.Left
			End If

			Me.drucke_Dachzeichnung_Objekt_Spezial(pUrsprung, p_faktor, gp, p_SolidBrushDach, p_PenDachRand, Nothing, False)
		End If

		If p_bemassungAussenbemassung Then
			If p_zentriert Then
				pMasspfeil.X = rectDachRaum.Left + rectDachRaum.Width / 2.0F - (p_offsetFuerMasspfeilUntenUndLinks + gpMasspfeil.GetBounds().Width * p_faktor) / 2.0F
			Else
				pMasspfeil.X = rectDachRaum.Left
			End If

			druckeMasspfeile(p_offsetFuerMasspfeilUntenUndLinks, p_zeigeHauptmasse, pMasspfeil, p_faktor, gpMasspfeil, p_DDZ)
		End If

		gp.Dispose()
		gpMasspfeil.Dispose()

		' Only X has been adjusted; Y stays as first computed.
		drucke_Dachzeichnung_Dachkontur = pUrsprung

	End Function

#End Region

End Class
End Namespace
