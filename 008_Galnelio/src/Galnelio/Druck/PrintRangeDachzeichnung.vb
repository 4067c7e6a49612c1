' Labels each PV module of a roof drawing with its ballast weights and its ballast label, then
' hands all labels to the shared item printer in one batch. For each module it builds a bounding
' box from the outline corners and measures each text with the class's Graphics. It then turns
' every label into a rectangle path in drawing units. Paths, texts and object types go into three
' lists kept index-aligned. Those lists are passed to drucke_Dachzeichnung_Items_Spezial once,
' after all modules are processed.
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem

Namespace Galnelio.Druck
Partial Public Class PrintRangeDachzeichnung

#Region "PrintRanges...ByDruckItem/ByZusammenfassung"
#Region "Dachzeichnung - Tool"
	''' <summary>
	''' p_faktor scales font size up and measured sizes back down. It must be positive, because a
	''' Font cannot be built with a size of zero or less. p_ursprung and p_arrDachpunkte are only
	''' passed through to the item printer.
	''' </summary>
	Private Sub drucke_Dachzeichnung_BallastGewicht(p_ursprung As PointF, p_arrDachpunkte As PointF(), p_faktor As Single, p_ddz As Global.PVscout.Dachzeichnung.DatenDachzeichnung)
		Dim pathDatenDachzeichnung As List(Of System.Drawing.Drawing2D.GraphicsPath) = Nothing
		Dim stageDatenDachzeichnung As List(Of System.String) = Nothing
		Dim listTypeDatenDachzeichnung As List(Of Galnelio.Dachzeichnung.enumDisturbObjektType) = Nothing
		Dim fontBeschriftung As Font
		Dim pathModulBeschriftung_Left As System.Drawing.Drawing2D.GraphicsPath
		Dim pathModulBeschriftung_Right As System.Drawing.Drawing2D.GraphicsPath
		Dim pathModulBeschriftung_Unten As System.Drawing.Drawing2D.GraphicsPath
		Dim pathModulBeschriftung_Oben As System.Drawing.Drawing2D.GraphicsPath
		Dim pathModulBeschriftung_Summe As System.Drawing.Drawing2D.GraphicsPath
		Dim sizeBeschriftung As SizeF
		Dim dAbstand As Decimal
		Dim dModulHoehe As Decimal
		Dim iCounterModule As Integer
		Dim dModulBreite As Decimal
		Dim dMinimumModuleMitY_X As Decimal
		Dim dMinimumModuleMitY_Y As Decimal
		Dim dMaximumModuleMitY_X As Decimal
		Dim dMaximumModuleMitY_Y As Decimal
		Dim pathDach As System.Drawing.Drawing2D.GraphicsPath
		Dim dz As Galnelio.Dachzeichnung.Data.PVModul
		Dim ptDachpunkt As PointF
		Dim sizeModulbeschriftung As SizeF
		Dim ptUrsprungModulbeschriftung As PointF
		Dim ptModulzentrum As PointF
		Dim ptModulUnten As PointF
		Dim ptModulOben As PointF
		Dim strBallastGewichtUnten As String
		Dim strBallastGewichtOben As String
		Dim strBallastGewichtLinks As String
		Dim strBallastGewichtRechts As String
		Dim sizeBezeichnungOben As SizeF
		Dim ptUrsprungBallastGewicht As PointF
		Dim ptUrsprungBezeichnungOben As PointF
		Dim strBallastGewicht As String
		Dim sizeBezeichnung As SizeF
		Dim ptUrsprungBezeichnung As PointF
		Dim strBallastGewichtMitte As String
		Dim dModulMitte_X As Single
		Dim dModulZentrum_Y As Single

		dAbstand = 0.4D
		' These three lists are filled in lockstep: every label adds one path, one text and one
		' type. Index i in each list therefore describes the same label.
		pathDatenDachzeichnung = New List(Of System.Drawing.Drawing2D.GraphicsPath)()
		stageDatenDachzeichnung = New List(Of String)()
		listTypeDatenDachzeichnung = New List(Of Galnelio.Dachzeichnung.enumDisturbObjektType)()

		' Reads p_ddz.ListePVModule by index. With no modules, the lists stay empty and nothing is
		' printed.
		For iCounterModule = 0 To p_ddz.ListePVModule.Count - 1
			dz = p_ddz.ListePVModule(iCounterModule)

			pathDach = New System.Drawing.Drawing2D.GraphicsPath()
			' The module outline is built from its corner list through the Item base type. It
			' serves only as a source of points for the bounding box below.
			pathDach.AddPolygon(DirectCast(dz, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m.ToArray())

			' Starting each bound at the opposite extreme lets the first corner set all four
			' values. The later corners can then only widen the box.
			dMaximumModuleMitY_X = Decimal.MinValue
			dMinimumModuleMitY_X = Decimal.MaxValue
			dMaximumModuleMitY_Y = Decimal.MinValue
			dMinimumModuleMitY_Y = Decimal.MaxValue

			For Each ptDachpunkt In pathDach.PathPoints
				If dMaximumModuleMitY_X < ptDachpunkt.X Then
					dMaximumModuleMitY_X = CDec(ptDachpunkt.X)
				End If
				If dMinimumModuleMitY_X > ptDachpunkt.X Then
					dMinimumModuleMitY_X = CDec(ptDachpunkt.X)
				End If
				If dMaximumModuleMitY_Y < ptDachpunkt.Y Then
					dMaximumModuleMitY_Y = CDec(ptDachpunkt.Y)
				End If
				If dMinimumModuleMitY_Y > ptDachpunkt.Y Then
					dMinimumModuleMitY_Y = CDec(ptDachpunkt.Y)
				End If
			Next

			' Box width and height feed every centering formula below. For X from 1 to 4, the
			' width is 3, and a label 1 unit wide starts at 1 + (3 - 1) * 0.5 = 2.
			dModulBreite = dMaximumModuleMitY_X - dMinimumModuleMitY_X
			dModulHoehe = dMaximumModuleMitY_Y - dMinimumModuleMitY_Y
			dModulMitte_X = CSng((dMaximumModuleMitY_X + dMinimumModuleMitY_X) / 2)
			dModulZentrum_Y = CSng((dMaximumModuleMitY_Y + dMinimumModuleMitY_Y) / 2)

			' New paths are made for each module, because the list keeps references to them.
			' Reusing one path would let a later module's rectangle pile onto an earlier entry.
			pathModulBeschriftung_Summe = New System.Drawing.Drawing2D.GraphicsPath()
			pathModulBeschriftung_Left = New System.Drawing.Drawing2D.GraphicsPath()
			pathModulBeschriftung_Right = New System.Drawing.Drawing2D.GraphicsPath()
			pathModulBeschriftung_Oben = New System.Drawing.Drawing2D.GraphicsPath()
			pathModulBeschriftung_Unten = New System.Drawing.Drawing2D.GraphicsPath()

			' The font is 1 unit times p_faktor, so text is measured at print scale. With p_faktor
			' 10, the font size is 10, and a measured width of 30 becomes 3 drawing units after
			' the division.
			fontBeschriftung = New Font("", 1.0F * p_faktor, FontStyle.Regular)
			sizeBeschriftung = New SizeF()

			' Modules without Ballastierung get no labels at all. The font and outline are still
			' disposed for them at the end of the iteration.
			If dz.Ballastierung IsNot Nothing Then
				' Double.MinValue marks a side without a distributed value. If any of the four
				' sides is set, the side-based layout is used. If none is set, the single
				' Ballast_kg value decides, in the Else branch.
				If dz.Ballastierung.Ballast_Verteilt_Links_kg <> Double.MinValue OrElse dz.Ballastierung.Ballast_Verteilt_Oben_kg <> Double.MinValue OrElse dz.Ballastierung.Ballast_Verteilt_Rechts_kg <> Double.MinValue OrElse dz.Ballastierung.Ballast_Verteilt_Unten_kg <> Double.MinValue Then
					ptUrsprungModulbeschriftung = New PointF()

					' The label text's size sets the summary box and decides its anchor below.
					sizeModulbeschriftung = Me.Graphics.MeasureString(dz.Ballastierung.Beschriftung, fontBeschriftung)
					sizeModulbeschriftung = New SizeF(sizeModulbeschriftung.Width / p_faktor, sizeModulbeschriftung.Height / p_faktor)

					' All three candidate anchors center the text horizontally. Bottom sits at the
					' box's minimum Y. Center is vertically centered. Top subtracts only half a
					' text height: with Y from 2 to 3 and height 0.2, it gives 2 + (1 - 0.1) =
					' 2.9.
					ptModulUnten = New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeModulbeschriftung.Width) * 0.5), CSng(dMinimumModuleMitY_Y))
					ptModulOben = New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeModulbeschriftung.Width) * 0.5), CSng(dMinimumModuleMitY_Y + (dModulHoehe - sizeModulbeschriftung.Height * 0.5)))
					ptModulzentrum = New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeModulbeschriftung.Width) * 0.5), CSng(dMinimumModuleMitY_Y + (dModulHoehe - sizeModulbeschriftung.Height) * 0.5))

					' Oben set without Unten uses the minimum-Y anchor. Unten set without Oben
					' uses ptModulOben. Both set, or both unset, falls through to the next tests.
					' Center is chosen only when Links and Rechts are also unset, which needs Oben
					' and Unten both set, given the outer test. Every other case uses ptModulOben.
					If dz.Ballastierung.Ballast_Verteilt_Oben_kg <> Double.MinValue AndAlso dz.Ballastierung.Ballast_Verteilt_Unten_kg = Double.MinValue Then
						ptUrsprungModulbeschriftung = ptModulUnten
					ElseIf dz.Ballastierung.Ballast_Verteilt_Oben_kg = Double.MinValue AndAlso dz.Ballastierung.Ballast_Verteilt_Unten_kg <> Double.MinValue Then
						ptUrsprungModulbeschriftung = ptModulOben
					ElseIf dz.Ballastierung.Ballast_Verteilt_Links_kg = Double.MinValue AndAlso dz.Ballastierung.Ballast_Verteilt_Rechts_kg = Double.MinValue Then
						ptUrsprungModulbeschriftung = ptModulzentrum
					Else
						ptUrsprungModulbeschriftung = ptModulOben
					End If

					' An empty text measures as zero, so it gets no entry. Without this check, a
					' zero-area rectangle would go into the lists. The box is drawn at 90 % of the
					' measured height.
					If sizeModulbeschriftung.Height > 0 AndAlso sizeModulbeschriftung.Width > 0 Then
						pathModulBeschriftung_Summe.AddRectangle(New RectangleF(ptUrsprungModulbeschriftung.X, ptUrsprungModulbeschriftung.Y, sizeModulbeschriftung.Width, CSng(sizeModulbeschriftung.Height * 0.9)))
						pathDatenDachzeichnung.Add(pathModulBeschriftung_Summe)
						stageDatenDachzeichnung.Add(dz.Ballastierung.Beschriftung)
						listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
					End If

					' A side weight is printed only when it is greater than 0. Zero, negative or
					' unset values add no label.
					If dz.Ballastierung.Ballast_Verteilt_Unten_kg > 0 Then
						strBallastGewichtUnten = dz.Ballastierung.Ballast_Verteilt_Unten_kg.ToString()
						sizeBeschriftung = Me.Graphics.MeasureString(strBallastGewichtUnten, fontBeschriftung)
						' The bottom and top weight boxes are widened by 1 %, so a width of 3.0
						' becomes 3.03. The left and right boxes keep their measured width.
						sizeBeschriftung = New SizeF(CSng(sizeBeschriftung.Width * 1.01 / p_faktor), sizeBeschriftung.Height / p_faktor)
						pathModulBeschriftung_Unten.AddRectangle(New RectangleF(New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeBeschriftung.Width) * 0.5), CSng(dMinimumModuleMitY_Y)), sizeBeschriftung))
						pathDatenDachzeichnung.Add(pathModulBeschriftung_Unten)
						stageDatenDachzeichnung.Add(strBallastGewichtUnten)
						listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
					End If

					If dz.Ballastierung.Ballast_Verteilt_Oben_kg > 0 Then
						strBallastGewichtOben = dz.Ballastierung.Ballast_Verteilt_Oben_kg.ToString()
						sizeBeschriftung = Me.Graphics.MeasureString(strBallastGewichtOben, fontBeschriftung)
						sizeBeschriftung = New SizeF(CSng(sizeBeschriftung.Width * 1.01 / p_faktor), sizeBeschriftung.Height / p_faktor)
						' The top weight sits against the maximum Y edge. With Y from 2 to 3 and
						' height 0.2, the box starts at 2.8.
						pathModulBeschriftung_Oben.AddRectangle(New RectangleF(New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeBeschriftung.Width) * 0.5), dMinimumModuleMitY_Y + (dModulHoehe - sizeBeschriftung.Height)), sizeBeschriftung))
						If sizeBeschriftung.Height > 0 AndAlso sizeBeschriftung.Width > 0 Then
							pathDatenDachzeichnung.Add(pathModulBeschriftung_Oben)
							stageDatenDachzeichnung.Add(strBallastGewichtOben)
							listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
						End If
					End If

					' The left weight is centered on the box's minimum X edge, so half of it lies
					' outside the module. It is also centered vertically.
					If dz.Ballastierung.Ballast_Verteilt_Links_kg > 0 Then
						strBallastGewichtLinks = dz.Ballastierung.Ballast_Verteilt_Links_kg.ToString()
						sizeBeschriftung = Me.Graphics.MeasureString(strBallastGewichtLinks, fontBeschriftung)
						sizeBeschriftung = New SizeF(sizeBeschriftung.Width / p_faktor, sizeBeschriftung.Height / p_faktor)
						' With X starting at 1 and a text width of 0.6, the box starts at 0.7 and
						' ends at 1.3.
						pathModulBeschriftung_Left.AddRectangle(New RectangleF(New PointF(CSng(dMinimumModuleMitY_X - sizeBeschriftung.Width * 0.5), CSng(dMinimumModuleMitY_Y + (dModulHoehe - sizeBeschriftung.Height) * 0.5)), sizeBeschriftung))
						If sizeBeschriftung.Height > 0 AndAlso sizeBeschriftung.Width > 0 Then
							pathDatenDachzeichnung.Add(pathModulBeschriftung_Left)
							stageDatenDachzeichnung.Add(strBallastGewichtLinks)
							listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
						End If
					End If

					' Mirrors the left case on the maximum X edge, so half of the right weight
					' lies past the module.
					If dz.Ballastierung.Ballast_Verteilt_Rechts_kg > 0 Then
						strBallastGewichtRechts = dz.Ballastierung.Ballast_Verteilt_Rechts_kg.ToString()
						sizeBeschriftung = Me.Graphics.MeasureString(strBallastGewichtRechts, fontBeschriftung)
						sizeBeschriftung = New SizeF(sizeBeschriftung.Width / p_faktor, sizeBeschriftung.Height / p_faktor)
						' Only X differs from the left case: with X ending at 4 and a width of
						' 0.6, the box spans 3.7 to 4.3.
						pathModulBeschriftung_Right.AddRectangle(New RectangleF(New PointF(CSng(dMaximumModuleMitY_X - sizeBeschriftung.Width * 0.5), CSng(dMinimumModuleMitY_Y + (dModulHoehe - sizeBeschriftung.Height) * 0.5)), sizeBeschriftung))
						If sizeBeschriftung.Height > 0 AndAlso sizeBeschriftung.Width > 0 Then
							pathDatenDachzeichnung.Add(pathModulBeschriftung_Right)
							stageDatenDachzeichnung.Add(strBallastGewichtRechts)
							listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
						End If
					End If
				Else
					' Zenlalio frame systems print the weight and the name only together, and only
					' when Ballast_kg is above 0.
					If TypeOf p_ddz.Gestellsystem Is Global.PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then
						If dz.Ballastierung.Ballast_kg > 0 Then
							strBallastGewicht = dz.Ballastierung.Ballast_kg.ToString()
							sizeBeschriftung = Me.Graphics.MeasureString(strBallastGewicht, fontBeschriftung)
							sizeBeschriftung = New SizeF(sizeBeschriftung.Width / p_faktor, sizeBeschriftung.Height / p_faktor)
							' The weight is centered in both directions. This point also anchors
							' the name below, so the name follows the weight if the formula
							' changes.
							ptUrsprungBallastGewicht = New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeBeschriftung.Width) * 0.5), CSng(dMinimumModuleMitY_Y + (dModulHoehe - sizeBeschriftung.Height) * 0.5))
							pathModulBeschriftung_Oben.AddRectangle(New RectangleF(ptUrsprungBallastGewicht, sizeBeschriftung))
							If sizeBeschriftung.Height > 0 AndAlso sizeBeschriftung.Width > 0 Then
								pathDatenDachzeichnung.Add(pathModulBeschriftung_Oben)
								stageDatenDachzeichnung.Add(strBallastGewicht)
								listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
							End If

							sizeBezeichnungOben = Me.Graphics.MeasureString(dz.Ballastierung.Beschriftung, fontBeschriftung)
							sizeBezeichnungOben = New SizeF(sizeBezeichnungOben.Width / p_faktor, sizeBezeichnungOben.Height / p_faktor)
							' The name is placed 1.25 label heights lower in Y than the weight
							' box, leaving a quarter of a label height between them. With Zenlalio
							' frames, the name appears only when Mitte > 0.
							ptUrsprungBezeichnungOben = New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeBezeichnungOben.Width) * 0.5), ptUrsprungBallastGewicht.Y - CSng(sizeBezeichnungOben.Height * 1.25))
							pathModulBeschriftung_Summe.AddRectangle(New RectangleF(ptUrsprungBezeichnungOben, sizeBezeichnungOben))
							If sizeBezeichnungOben.Height > 0 AndAlso sizeBezeichnungOben.Width > 0 Then
								pathDatenDachzeichnung.Add(pathModulBeschriftung_Summe)
								stageDatenDachzeichnung.Add(dz.Ballastierung.Beschriftung)
								listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
							End If
						End If
					Else
						' For other frame systems, the weight gets a centered box only when
						' Ballast_kg is above 0. The name test below does not depend on it.
						If dz.Ballastierung.Ballast_kg > 0 Then
							strBallastGewichtMitte = dz.Ballastierung.Ballast_kg.ToString()
							sizeBeschriftung = Me.Graphics.MeasureString(strBallastGewichtMitte, fontBeschriftung)
							sizeBeschriftung = New SizeF(sizeBeschriftung.Width / p_faktor, sizeBeschriftung.Height / p_faktor)
							pathModulBeschriftung_Oben.AddRectangle(New RectangleF(New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeBeschriftung.Width) * 0.5), CSng(dMinimumModuleMitY_Y + (dModulHoehe - sizeBeschriftung.Height) * 0.5)), sizeBeschriftung))
							If sizeBeschriftung.Height > 0 AndAlso sizeBeschriftung.Width > 0 Then
								pathDatenDachzeichnung.Add(pathModulBeschriftung_Oben)
								stageDatenDachzeichnung.Add(strBallastGewichtMitte)
								listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
							End If
						End If

						' This measurement runs even when Ballast_kg is 0 or less. The name's path
						' is still added only if its size is non-zero.
						sizeBezeichnung = Me.Graphics.MeasureString(dz.Ballastierung.Beschriftung, fontBeschriftung)
						sizeBezeichnung = New SizeF(sizeBezeichnung.Width / p_faktor, sizeBezeichnung.Height / p_faktor)
						' For other frame systems, the name is printed even when there is no Mitte
						' value. Its Y is counted from the minimum Y. With Y from 2 to 3 and a
						' label height of 0.2, Y = 2 + (1 - 0.2) = 2.8, which is inside the
						' outline at its maximum Y edge.
						ptUrsprungBezeichnung = New PointF(CSng(dMinimumModuleMitY_X + (dModulBreite - sizeBezeichnung.Width) * 0.5), dMinimumModuleMitY_Y + (dModulHoehe - sizeBezeichnung.Height))
						pathModulBeschriftung_Summe.AddRectangle(New RectangleF(ptUrsprungBezeichnung, sizeBezeichnung))
						If sizeBezeichnung.Height > 0 AndAlso sizeBezeichnung.Width > 0 Then
							pathDatenDachzeichnung.Add(pathModulBeschriftung_Summe)
							stageDatenDachzeichnung.Add(dz.Ballastierung.Beschriftung)
							listTypeDatenDachzeichnung.Add(Galnelio.Dachzeichnung.enumDisturbObjektType.Beschriftung)
						End If
					End If
				End If
			End If
			' The font and outline path belong to this iteration and are released here. The label
			' paths are not disposed, because the lists still hold them for printing.
			fontBeschriftung.Dispose()
			pathDach.Dispose()
		Next

		' The lists are always created and grow together, so this test passes once at least one
		' label was collected.
		If pathDatenDachzeichnung IsNot Nothing AndAlso pathDatenDachzeichnung.Count > 0 AndAlso stageDatenDachzeichnung IsNot Nothing AndAlso stageDatenDachzeichnung.Count > 0 AndAlso listTypeDatenDachzeichnung IsNot Nothing AndAlso listTypeDatenDachzeichnung.Count > 0 Then
			' Every label is sent as type Beschriftung, with a black brush and m_penSchieneRand.
			' The False flags, BemassungsArtenDachzeichnung.Keine and the Nothing arguments are
			' passed as they stand to the shared printer.
			drucke_Dachzeichnung_Items_Spezial(p_ursprung, p_arrDachpunkte, pathDatenDachzeichnung.ToArray(), stageDatenDachzeichnung, listTypeDatenDachzeichnung, Nothing, Brushes.Black, m_penSchieneRand, p_faktor, False, False, BemassungsArtenDachzeichnung.Keine, Nothing, Nothing, Nothing)
		End If
	End Sub
#End Region
#End Region

End Class
End Namespace
