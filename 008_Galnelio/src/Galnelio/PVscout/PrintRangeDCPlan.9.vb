' Draws the DC wiring plan of one inverter: strings, then first-stage module distributors, then DC
' disconnectors, then the inverter. The single method first places the distributor rectangles
' around the vertical reference centre. It then divides the print rectangle into one band per
' distributor, draws and labels the strings in each band and merges their lines into that
' distributor. The points each drawing helper returns are passed to the next merge, so the lines
' run strings → distributors → disconnector(s) → inverter. All sizes and positions come from the
' class's m_ layout fields.
Imports Galnelio.Typ

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
	Inherits PrintRange

#Region "Verschaltung"

	Private Sub druckeVerschaltungPVGUndMV1UndMV2DCFUndWR(p_DruckeInRechteck As RectangleF, p_Verschaltung As Auslegung.Verschaltung)
		'Diese Methode druckt die Verschaltung der Stränge über Modulverteiler und DC-Freischalter an den Wechselrichter

		Dim anzahlMV1 As Integer = p_Verschaltung.ModulVerteiler1.Anzahl
		' The disconnector's connection area is four fifths of its height and shares its top edge,
		' so lines end inside the disconnector symbol.
		Dim hoeheDCFAnschluss As Single = m_HightDCF * 4 / 5
		Dim hoeheLeitzusammen1 As Single = 0
		' Merge areas 3 and 4 span the whole print rectangle. Merge area 1 is one band high and is
		' moved down band by band.
		Dim hoeheLeitzusammen3 As Single = p_DruckeInRechteck.Height
		Dim hoeheLeitzusammen4 As Single = p_DruckeInRechteck.Height
		'Abstand zwischen den Modulverteilern
		Dim abstandMV As Single = m_HightMV / m_MaxAnzahlModulverteilerErsteStufe
		Dim yPosDCF As Single = m_XposMitteBezugsRechteck - m_HightDCF / 2
		Dim yPosLeitzusammen1 As Single = p_DruckeInRechteck.Y
		Dim yPosLeitzusammen3 As Single = p_DruckeInRechteck.Y
		Dim yPosLeitzusammen4 As Single = p_DruckeInRechteck.Y
		Dim yPosMV As Single = 0
		Dim anzahlMVRechtecke As Integer = anzahlMV1

		'Die Modulverteiler werden mittig zum Bezugsrechteck angeordnet
		If m_MaxAnzahlModulverteilerErsteStufe >= anzahlMV1 Then
			' With an odd count one distributor is centred on the middle. With an even count the
			' gap straddles it. For example, middle 100, height 30 and gap 10 give 85 for odd, and
			' 100-30-5=65 for even (box 65..95, gap 95..105).
			If anzahlMV1 Mod 2 <> 0 Then
				yPosMV = m_XposMitteBezugsRechteck - m_HightMV / 2
			Else
				yPosMV = m_XposMitteBezugsRechteck - m_HightMV - abstandMV / 2
			End If
		Else
			'Zu viele Modulverteiler: nur der erste und der letzte werden gezeichnet
			yPosMV = m_XposMitteBezugsRechteck - m_HightMV * 3 / 2 - abstandMV
			anzahlMVRechtecke = 2
		End If

		'Höhe des Bereichs je Modulverteiler
		Dim hoeheStrang As Single = p_DruckeInRechteck.Height / anzahlMVRechtecke
		'maximale Anzahl der Stränge, die in einem Bereich Platz haben
		Dim maxAnzahlStraenge As Integer = CInt(hoeheStrang / m_HightStraengeOhneYST)

		'Anzahl der Stränge je belegtem Wechselrichter-Eingang
		Dim listeAnzahlStraenge As New List(Of Integer)

		' An input counts as occupied only if it exists and both its module count and string count
		' are non-zero. The search stops once the reported number of occupied inputs has been
		' found.
		If p_Verschaltung.WR.AnzahlBelegteEingaenge <= m_MaxAnzahlModulverteilerErsteStufe Then
			Dim anzahlGefunden As Integer = 0
			For eingangIndex As Integer = 0 To p_Verschaltung.WR.Eingaenge.GetLength(0) - 1
				If p_Verschaltung.WR.Eingang(eingangIndex) IsNot Nothing AndAlso p_Verschaltung.WR.Eingang(eingangIndex).AnzahlModule * p_Verschaltung.WR.Eingang(eingangIndex).AnzahlStraenge <> 0 Then
					listeAnzahlStraenge.Add(p_Verschaltung.WR.Eingang(eingangIndex).AnzahlStraenge)
					anzahlGefunden += 1
					If anzahlGefunden = p_Verschaltung.WR.AnzahlBelegteEingaenge Then
						Exit For
					End If
				End If
			Next
		Else
			'erster belegter Eingang
			For eingangIndex As Integer = 0 To p_Verschaltung.WR.Eingaenge.GetLength(0) - 1
				If p_Verschaltung.WR.Eingang(eingangIndex) IsNot Nothing AndAlso p_Verschaltung.WR.Eingang(eingangIndex).AnzahlModule * p_Verschaltung.WR.Eingang(eingangIndex).AnzahlStraenge <> 0 Then
					listeAnzahlStraenge.Add(p_Verschaltung.WR.Eingang(eingangIndex).AnzahlStraenge)
					Exit For
				End If
			Next
			'letzter belegter Eingang
			For eingangIndex As Integer = p_Verschaltung.WR.Eingaenge.GetLength(0) - 1 To 0 Step -1
				If p_Verschaltung.WR.Eingang(eingangIndex) IsNot Nothing AndAlso p_Verschaltung.WR.Eingang(eingangIndex).AnzahlModule * p_Verschaltung.WR.Eingang(eingangIndex).AnzahlStraenge <> 0 Then
					listeAnzahlStraenge.Add(p_Verschaltung.WR.Eingang(eingangIndex).AnzahlStraenge)
					Exit For
				End If
			Next
		End If

		'Rechtecke der Modulverteiler
		Dim listeRechteckeMVs As New List(Of RectangleF)
		Dim oben As Boolean = True
		Dim bisherigeStraenge As Integer = 0

		' The offsets add up, so boxes alternate outward. With three boxes starting at 85 (height
		' 30, gap 10): 85, then 85+40=125, then 125-80=45.
		For mvZaehler As Integer = 0 To anzahlMVRechtecke - 1
			If m_MaxAnzahlModulverteilerErsteStufe >= anzahlMV1 Then
				'abwechselnd oberhalb und unterhalb der Mitte
				If oben Then
					yPosMV -= mvZaehler * (m_HightMV + abstandMV)
				Else
					yPosMV += mvZaehler * (m_HightMV + abstandMV)
				End If
			ElseIf Not oben Then
				yPosMV += 2 * (m_HightMV + abstandMV)
				ZeichneAuslassungspunkte(CSng(m_HightStraengeOhneYST * 2), m_xPosMV1 + m_WidthMV / 2, m_XposMitteBezugsRechteck)
				ZeichneAuslassungspunkte(CSng(m_HightStraengeOhneYST * 2), m_xPosDCF + m_WidthDCF / 2, m_XposMitteBezugsRechteck)
			End If

			listeRechteckeMVs.Add(New RectangleF(m_xPosMV1, yPosMV, m_WidthMV, m_HightMV))
			oben = Not oben
		Next

		' With one or two boxes the loop already yields ascending Y. Three or more must be sorted
		' so that box index i matches band i.
		If listeRechteckeMVs.Count > 2 Then
			listeRechteckeMVs.Sort(AddressOf CompareRechteckeNachYPosition)
		End If

		' Vertical centre of the first band. Band i is centred hoeheStrang*i lower.
		Dim yPosErsterStrang As Single = hoeheStrang / 2 + p_DruckeInRechteck.Y
		hoeheLeitzusammen1 = hoeheStrang

		'Flächen der Leitungszusammenführungen
		Dim positionLeitzusammen1 As New RectangleF(m_xPosleitungszusammenFuehrung1, yPosLeitzusammen1, m_WidthletungszusammenFuehrung, hoeheLeitzusammen1)
		Dim positionLeitzusammen3 As New RectangleF(m_xPosleitungszusammenFuehrung3, yPosLeitzusammen3, m_WidthletungszusammenFuehrung, hoeheLeitzusammen3)
		Dim positionLeitzusammen4 As New RectangleF(m_xPosleitungszusammenFuehrung4, yPosLeitzusammen4, m_WidthletungszusammenFuehrung, hoeheLeitzusammen4)

		' Without any occupied input there is nothing to connect, so nothing further is drawn.
		If listeAnzahlStraenge Is Nothing OrElse listeAnzahlStraenge.Count = 0 Then
			Return
		End If

		Dim positionWR As New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWR)
		Dim positionWRMitDCF As New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWRMitDCF)
		Dim positionDCF As New RectangleF(m_xPosDCF, yPosDCF, m_WidthDCF, m_HightDCF)
		Dim positionDCFAnschluss As New RectangleF(m_xPosDCF, yPosDCF, m_WidthDCF, hoeheDCFAnschluss)
		Dim solarLeitungPunkte As New List(Of PointF)
		Dim mitAnschluss As Boolean = True
		Dim mitSteckverbinder As Boolean = True

		' Plug connectors are only drawn when the inverter does not use clamps and its connection
		' type is known.
		If p_Verschaltung.WRTyp.Anschluss = Anschluss.KLEMME OrElse p_Verschaltung.WRTyp.Anschluss = Anschluss.UNBEKANNT Then
			mitSteckverbinder = False
		End If

		'Endpunkte der Leitungen von den Modulverteilern
		Dim punkteVonMVs As New List(Of PointF)
		Dim anzahlAusgelassen As Integer = 0
		Dim anzahlOben As Integer = 0
		Dim anzahlUnten As Integer = 0
		Dim anzahlGezeichnet As Integer
		Dim anzahlModuleProStrang As Integer
		Dim positionStrang As RectangleF

		For rechteckIndex As Integer = 0 To listeRechteckeMVs.Count - 1
			'Rechtecke an Anfang und Ende der Stränge für die Beschriftung
			Dim rechteckeStrangAnfang As New List(Of RectangleF)
			Dim rechteckeStrangEnde As New List(Of RectangleF)

			' A single string is centred on the band centre. With several, the first rectangle
			' ends at the centre, so the strings stack outward alternately above and below it.
			If listeAnzahlStraenge(rechteckIndex) <= 1 Then
				positionStrang = New RectangleF(m_XPosStaenge, CSng(yPosErsterStrang - m_HightStraengeOhneYST / 2 + rechteckIndex * hoeheStrang), m_WidthStaenge, CSng(m_HightStraengeOhneYST))
			Else
				positionStrang = New RectangleF(m_XPosStaenge, CSng(yPosErsterStrang - m_HightStraengeOhneYST + rechteckIndex * hoeheStrang), m_WidthStaenge, CSng(m_HightStraengeOhneYST))
			End If

			solarLeitungPunkte = New List(Of PointF)
			oben = True

			' Overflow: the two central slots (indices 0 and 1) hold an ellipsis of double string
			' height, and the remaining slots show the outermost strings.
			If listeAnzahlStraenge(rechteckIndex) > maxAnzahlStraenge Then
				'Es passen nicht alle Stränge, die mittleren werden durch Punkte ersetzt
				anzahlOben = 0
				anzahlUnten = 0

				' Offsets accumulate as in the distributor loop. With string height 10 and start
				' 40, the slots are 40, 50, 30, 60, 20, and so on. Indices 0 and 1 only move the
				' position.
				For strangIndex As Integer = 0 To maxAnzahlStraenge - 1
					If oben Then
						positionStrang.Y = CSng(positionStrang.Y - strangIndex * m_HightStraengeOhneYST)
					Else
						positionStrang.Y = CSng(positionStrang.Y + strangIndex * m_HightStraengeOhneYST)
					End If

					If strangIndex > 1 Then
						If oben Then
							anzahlOben += 1
						Else
							anzahlUnten += 1
						End If
						For Each punkt As PointF In zeichenEinenStrangmitAnschluss(positionStrang, mitAnschluss, rechteckeStrangAnfang, rechteckeStrangEnde)
							solarLeitungPunkte.Add(punkt)
						Next
					ElseIf strangIndex = 0 Then
						ZeichneAuslassungspunkte(CSng(m_HightStraengeOhneYST * 2), m_XPosStaenge + m_WidthStaenge / 2, yPosErsterStrang + rechteckIndex * hoeheStrang)
					End If

					oben = Not oben
				Next

				' Example: 5 slots and 10 strings draw indices 2, 3 and 4. That gives 2 above and
				' 1 below, so 7 are left out.
				anzahlGezeichnet = anzahlOben + anzahlUnten
				anzahlAusgelassen = listeAnzahlStraenge(rechteckIndex) - anzahlGezeichnet

				' Sorting top-down makes the first anzahlOben label rectangles the upper strings.
				rechteckeStrangAnfang.Sort(AddressOf CompareRechteckeNachYPosition)
				rechteckeStrangEnde.Sort(AddressOf CompareRechteckeNachYPosition)

				anzahlModuleProStrang = p_Verschaltung.WR.AnzahlModuleProStrang

				For beschriftungIndex As Integer = 0 To rechteckeStrangAnfang.Count - 1
					' Lower strings skip the omitted ones. In the example above, the third
					' rectangle gets number 2+1+7=10, the last string. Start labels carry module 1
					' and end labels the modules-per-string count.
					If beschriftungIndex + 1 > anzahlOben Then
						ZeicheneStringInRechteck(CStr(beschriftungIndex + 1 + anzahlAusgelassen + bisherigeStraenge) & "" & CStr(1), rechteckeStrangAnfang(beschriftungIndex), 1, 1, Nothing)
						ZeicheneStringInRechteck(CStr(beschriftungIndex + 1 + anzahlAusgelassen + bisherigeStraenge) & "" & CStr(anzahlModuleProStrang), rechteckeStrangEnde(beschriftungIndex), 1, 1, Nothing)
					Else
						ZeicheneStringInRechteck(CStr(beschriftungIndex + 1 + bisherigeStraenge) & "" & CStr(1), rechteckeStrangAnfang(beschriftungIndex), 1, 1, Nothing)
						ZeicheneStringInRechteck(CStr(beschriftungIndex + 1 + bisherigeStraenge) & "" & CStr(anzahlModuleProStrang), rechteckeStrangEnde(beschriftungIndex), 1, 1, Nothing)
					End If
				Next
			Else
				' With no gap, zero above and zero omitted are passed to the merge, so all lines
				' are treated as one run.
				anzahlOben = 0
				anzahlAusgelassen = 0
				'Alle Stränge werden abwechselnd oberhalb und unterhalb gezeichnet
				For strangIndex As Integer = 0 To listeAnzahlStraenge(rechteckIndex) - 1
					If oben Then
						positionStrang.Y = CSng(positionStrang.Y - strangIndex * m_HightStraengeOhneYST)
					Else
						positionStrang.Y = CSng(positionStrang.Y + strangIndex * m_HightStraengeOhneYST)
					End If

					oben = Not oben

					For Each punkt As PointF In zeichenEinenStrangmitAnschluss(positionStrang, mitAnschluss, rechteckeStrangAnfang, rechteckeStrangEnde)
						solarLeitungPunkte.Add(punkt)
					Next
				Next

				rechteckeStrangAnfang.Sort(AddressOf CompareRechteckeNachYPosition)
				rechteckeStrangEnde.Sort(AddressOf CompareRechteckeNachYPosition)

				anzahlModuleProStrang = p_Verschaltung.WR.AnzahlModuleProStrang

				For beschriftungIndex As Integer = 0 To rechteckeStrangAnfang.Count - 1
					ZeicheneStringInRechteck(CStr(beschriftungIndex + 1 + bisherigeStraenge) & "" & CStr(1), rechteckeStrangAnfang(beschriftungIndex), 1, 1, Nothing)
					ZeicheneStringInRechteck(CStr(beschriftungIndex + 1 + bisherigeStraenge) & "" & CStr(anzahlModuleProStrang), rechteckeStrangEnde(beschriftungIndex), 1, 1, Nothing)
				Next
			End If

			' Numbering continues across distributors, so the next band starts after the strings
			' already labelled.
			bisherigeStraenge += listeAnzahlStraenge(rechteckIndex)

			If solarLeitungPunkte.Count > 0 Then
				'Modulverteiler mittig zu seinen Strängen ausrichten
				Dim rechteckMV As New RectangleF
				rechteckMV = listeRechteckeMVs(rechteckIndex)
				rechteckMV.Y = yPosErsterStrang + rechteckIndex * hoeheStrang - listeRechteckeMVs(rechteckIndex).Height / 2
				listeRechteckeMVs(rechteckIndex) = rechteckMV

				' The string lines are merged into the distributor with twice its input count. The
				' upper count and the omitted count, both doubled, tell the merge where the gap
				' lies. The distributor's output points are collected for the disconnector stage.
				For Each punkt As PointF In ZeichneModulverteiler(FuereLeitungenZusammen(solarLeitungPunkte, positionLeitzusammen1, listeRechteckeMVs(rechteckIndex), p_Verschaltung.ModulVerteiler1.Artikel.AnzahlEingaenge * 2, anzahlOben * 2, anzahlAusgelassen * 2), listeRechteckeMVs(rechteckIndex), True, p_Verschaltung.ModulVerteiler1.Artikel.AnzahlEingaenge * 2)
					punkteVonMVs.Add(punkt)
				Next
			End If

			' Merge area 1 moves down one band for the next distributor.
			positionLeitzusammen1.Y = positionLeitzusammen1.Y + hoeheStrang
		Next

		' One distributor: its outputs pass through one disconnector into the inverter. For
		' inverters with a built-in disconnector, the taller inverter rectangle is the merge
		' target and the last flag is True.
		If listeRechteckeMVs.Count = 1 Then
			If punkteVonMVs.Count > 0 Then
				If p_Verschaltung.WRTyp.MitDCFreischalter Then
					ZeichneWechselrichter(FuereLeitungenZusammen(ZeichenDCFreischalter(FuereLeitungenZusammen(punkteVonMVs, positionLeitzusammen3, positionDCFAnschluss, p_Verschaltung.DCFreischalter.Artikel.AnzahlEingaenge * 2, -1, 0), positionDCFAnschluss, positionDCF, p_Verschaltung.DCFreischalter.Artikel.AnzahlEingaenge * 2), positionLeitzusammen4, positionWRMitDCF, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, -1, 0), positionWR, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, mitSteckverbinder, True)
				Else
					ZeichneWechselrichter(FuereLeitungenZusammen(ZeichenDCFreischalter(FuereLeitungenZusammen(punkteVonMVs, positionLeitzusammen3, positionDCFAnschluss, p_Verschaltung.DCFreischalter.Artikel.AnzahlEingaenge * 2, -1, 0), positionDCFAnschluss, positionDCF, p_Verschaltung.DCFreischalter.Artikel.AnzahlEingaenge * 2), positionLeitzusammen4, positionWR, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, -1, 0), positionWR, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, mitSteckverbinder, False)
				End If
			End If
		ElseIf listeRechteckeMVs.Count > 1 Then
			'Je Modulverteiler ein DC-Freischalter auf gleicher Höhe
			Dim punkteVonDCFs As New List(Of PointF)
			Dim punkteFuerDCF As New List(Of PointF)
			' Starts at -1 and is incremented before each read, so distributor i takes the points
			' at 2i and 2i+1. Each distributor is expected to have returned exactly two points.
			Dim punktIndex As Integer = -1

			For dcfIndex As Integer = 0 To listeRechteckeMVs.Count - 1
				punkteFuerDCF = New List(Of PointF)
				punktIndex += 1
				punkteFuerDCF.Add(punkteVonMVs(punktIndex))
				punktIndex += 1
				punkteFuerDCF.Add(punkteVonMVs(punktIndex))

				' Each disconnector is centred vertically on its distributor, with its connection
				' area at the same top edge.
				positionDCF.Y = listeRechteckeMVs(dcfIndex).Y + listeRechteckeMVs(dcfIndex).Height / 2 - positionDCF.Height / 2
				positionDCFAnschluss.Y = positionDCF.Y

				For Each punkt As PointF In ZeichenDCFreischalter(FuereLeitungenZusammen(punkteFuerDCF, positionLeitzusammen3, positionDCFAnschluss, p_Verschaltung.DCFreischalter.Artikel.AnzahlEingaenge * 2, -1, 0), positionDCFAnschluss, positionDCF, p_Verschaltung.DCFreischalter.Artikel.AnzahlEingaenge * 2)
					punkteVonDCFs.Add(punkt)
				Next
			Next

			' The outputs of all disconnectors are merged into the inverter, using the same
			' built-in disconnector choice as in the single-distributor case.
			If p_Verschaltung.WRTyp.MitDCFreischalter Then
				ZeichneWechselrichter(FuereLeitungenZusammen(punkteVonDCFs, positionLeitzusammen4, positionWRMitDCF, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, -1, 0), positionWR, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, mitSteckverbinder, True)
			Else
				ZeichneWechselrichter(FuereLeitungenZusammen(punkteVonDCFs, positionLeitzusammen4, positionWR, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, -1, 0), positionWR, p_Verschaltung.WRTyp.AnzahlMPPTracker * 2, mitSteckverbinder, False)
			End If
		End If

	End Sub

#End Region

End Class
End Namespace
