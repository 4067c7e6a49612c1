' Prints a report that has one block of module, string and electrical values for each non-empty
' MPPT tracker of every inverter connection in the print data. Paging rests on two fields:
' m_Seite1 marks the first page, which gets an intro text and at most two blocks, and m_lastindex
' counts the blocks printed on earlier pages. Later pages hold at most three blocks. Each print
' call walks all trackers from the start, skips the empty ones and the first m_lastindex non-empty
' ones, prints until the page limit or the last block, and then raises m_lastindex. hasMorePages
' compares m_lastindex with getCntBlocks, and reset must run before the first page.
Imports Galnelio.PVscout
Imports Galnelio.Druck

Public Class PrintRangeMonitoring
	Inherits Galnelio.Druck.PrintRange

	''' <summary>
	''' True only while the first page is still to be printed. The constructor leaves it at the
	''' Boolean default False, so the intro text and the two-block first page depend on reset having
	''' run.
	''' </summary>
	Private m_Seite1 as Boolean
	Private m_ScharzWeiß as Boolean
	''' <summary>
	''' Number of non-empty tracker blocks already printed on earlier pages; print skips this many
	''' before it prints.
	''' </summary>
	Private m_lastindex as Integer
	Private m_druckdaten as Galnelio.Auslegung.Kombination.Data

	Public ReadOnly Property PrintEngine() As Galnelio.PVscout.PrintEngine
		Get
			' DirectCast throws InvalidCastException if the base engine is not a PVscout
			' PrintEngine.
			Return DirectCast(m_PrintEngine, Galnelio.PVscout.PrintEngine)
		End Get
	End Property

	Public Overrides Function hasMorePages() as Boolean
		' While the first page is pending, this always reports more pages, even when there are no
		' blocks at all.
		If m_Seite1 Then
		ElseIf getCntBlocks() < m_lastindex + 1 Then
			Return False
		End If

		Return true
	End Function

	Public Overrides Function Landscape() As Boolean
		return false
	End Function

	''' <summary>
	''' Counts the trackers that print emits a block for. The emptiness test on 41 must match the
	''' one on 76, or the end check in print and hasMorePages get out of step.
	''' </summary>
	Private Function getCntBlocks() as Integer
		getCntBlocks = 0

		' Returns 0 when there is no connection list or the list is empty.
		If m_druckdaten.getVerschaltungen(false) is nothing Then Exit Function
		if m_druckdaten.getVerschaltungen(false).Count <= 0 then Exit Function

		For each cVerschaltung as Galnelio.Auslegung.Verschaltung in m_druckdaten.getVerschaltungen(false)
			Dim iStrang as Integer = 0
			For Each iMPPT As Galnelio.[Interface].Elektrik.IMPPTracker In DirectCast(cVerschaltung.Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker
				' A tracker counts only when modules per string times strings is positive; for
				' example, 10 × 0 is skipped.
				If cVerschaltung.getAnzahlModuleProStrangAnMPPT(iStrang) * cVerschaltung.getAnzahlStraengeAnMPPT(iStrang) > 0 Then
					getCntBlocks += 1
				End If
				iStrang += 1
			Next
		Next
	End Function

	''' <summary>
	''' Fills the four ByRef margins with the engine's default values.
	''' </summary>
	Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
		PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
	End Sub

	Public Overrides Function print() As Boolean
		Dim fPrintingArea1 As New RectangleF

		'Überschrift
		fPrintingArea1 = PrintEngine.doPrintFrame(True, PrintEngine.isCurrentPageFirstPageInRage(), PrintEngine.getHauptUeberschriftBySeite(Style.Translation.Adjustments.getIDText(44998), PrintEngine.isCurrentPageFirstPageInRage()), False)

		' X Position muss mit dem falschen Normalmaßstab gerechnet werden!
		fPrintingArea1.X = PrintEngine.PrintingArea.X
		fPrintingArea1.Width = PrintEngine.PrintingArea.Width
		' Leaves a 5 mm gap below the page frame before the first block.
		fPrintingArea1.Y += 5

		If m_Seite1 Then
			PrintEngine.doPrintText(PrintEngine.getText(Style.Translation.Adjustments.getIDText(45090)), New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_mediumSize, FontStyle.Regular), fPrintingArea1, Galnelio.Druck.PrintEngine.Alignment.Left)
			' Moves the blocks down below the intro text, which is printed on the first page only.
			fPrintingArea1.Y += 40
		End If

		Dim i_BlockCount As Integer = 0
		Dim iIndex As Integer = 0

		For each cVerschaltung as Galnelio.Auslegung.Verschaltung in m_druckdaten.getVerschaltungen(false)
			Dim iStrang as Integer = 0
			' iStrang is the tracker's position among all trackers of the inverter, empty ones
			' included. It is the index for the getXxxAnMPPT calls and is printed 1-based.
			For Each iMPPT As Galnelio.[Interface].Elektrik.IMPPTracker In DirectCast(cVerschaltung.Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker

				If cVerschaltung.getAnzahlModuleProStrangAnMPPT(iStrang) * cVerschaltung.getAnzahlStraengeAnMPPT(iStrang) <= 0 Then
					iStrang += 1
					Continue For
				End If

				' i_BlockCount counts the non-empty blocks seen so far; blocks printed on earlier
				' pages are passed over without drawing.
				If m_lastindex > i_BlockCount Then
					i_BlockCount += 1
					iStrang += 1
					Continue For
				End If

				PrintEngine.doPrintHeadlineSub(True, fPrintingArea1, cVerschaltung.Wechselrichter.Hersteller & cVerschaltung.Wechselrichter.ToString & Style.Translation.Adjustments.getIDText(1120) & PrintEngine.getText(Style.Translation.Adjustments.getIDText(45168)) & Style.Translation.Adjustments.getIDText(1120) & (iStrang + 1).ToString)
				fPrintingArea1.Y += 8

				' Each row returns the rectangle to draw the next row from; half the area width is
				' reserved for the value.
				fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45180)), PrintEngine.getText(Style.Translation.Adjustments.getIDText(45246)) & Style.Translation.Adjustments.getIDText(1120) & (iStrang + 1).ToString, fPrintingArea1.Width / 2)

				If cVerschaltung.getPVModulAnMPPT(iStrang) IsNot Nothing Then
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45326)), cVerschaltung.getPVModulAnMPPT(iStrang).Hersteller, fPrintingArea1.Width / 2)
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45402)), cVerschaltung.getPVModulAnMPPT(iStrang).ToString, fPrintingArea1.Width / 2)
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45480)), cVerschaltung.getPVModulAnMPPT(iStrang).Zellenmaterial.ToString, fPrintingArea1.Width / 2)
				Else
					' Without a module the keys are still printed with empty values, so the block
					' keeps its row count.
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45326)), "", fPrintingArea1.Width / 2)
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45402)), "", fPrintingArea1.Width / 2)
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45480)), "", fPrintingArea1.Width / 2)
				End If

				' Total module count; for example, 10 per string × 2 strings gives 20.
				fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45558)), CStr(cVerschaltung.getAnzahlModuleProStrangAnMPPT(iStrang) * cVerschaltung.getAnzahlStraengeAnMPPT(iStrang)), fPrintingArea1.Width / 2)
				If cVerschaltung.getPVModulAnMPPT(iStrang) IsNot Nothing Then
					' Total power = modules per string × strings × Pmpp_W; for example, 10 × 2 ×
					' 300 gives 6000.
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45626)), cVerschaltung.getAnzahlModuleProStrangAnMPPT(iStrang) * cVerschaltung.getAnzahlStraengeAnMPPT(iStrang) * cVerschaltung.getPVModulAnMPPT(iStrang).Pmpp_W & Style.Translation.Adjustments.getIDText(1120) & PrintEngine.getText(Style.Translation.Adjustments.getIDText(45686)), fPrintingArea1.Width / 2)
					' Voltage scales with modules in series and current with parallel strings; for
					' example, 10 × 40 V gives 400 and 2 × 9 A gives 18.
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45762)), cVerschaltung.getAnzahlModuleProStrangAnMPPT(iStrang) * cVerschaltung.getPVModulAnMPPT(iStrang).Uoc_V & Style.Translation.Adjustments.getIDText(1120) & PrintEngine.getText(Style.Translation.Adjustments.getIDText(45838)), fPrintingArea1.Width / 2)
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45930)), cVerschaltung.getAnzahlStraengeAnMPPT(iStrang) * cVerschaltung.getPVModulAnMPPT(iStrang).Isc_A & Style.Translation.Adjustments.getIDText(1120) & PrintEngine.getText(Style.Translation.Adjustments.getIDText(46006)), fPrintingArea1.Width / 2)
				Else
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45626)), "", fPrintingArea1.Width / 2)
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45762)), "", fPrintingArea1.Width / 2)
					fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(45930)), "", fPrintingArea1.Width / 2)
				End If
				fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(46098)), PrintEngine.getText(Style.Translation.Adjustments.getIDText(46166)), fPrintingArea1.Width / 2)
				fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(46244)), cVerschaltung.getAusrichtungAnMPPT(iStrang) & Style.Translation.Adjustments.getIDText(1120) & PrintEngine.getText(Style.Translation.Adjustments.getIDText(46310)), fPrintingArea1.Width / 2)
				fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(46392)), cVerschaltung.getNeigungAnMPPT(iStrang) & Style.Translation.Adjustments.getIDText(1120) & PrintEngine.getText(Style.Translation.Adjustments.getIDText(46450)), fPrintingArea1.Width / 2)

				' Unlike the rows above, these two rows are left out entirely when the tracker has
				' no module.
				If cVerschaltung.getPVModulAnMPPT(iStrang) IsNot Nothing Then
					' A zero cell count or a zero temperature coefficient is shown as an empty
					' value instead of the number.
					If cVerschaltung.getPVModulAnMPPT(iStrang).ZellenInReihe > 0 Then
						fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(46524)), CStr(cVerschaltung.getPVModulAnMPPT(iStrang).ZellenInReihe), fPrintingArea1.Width / 2)
					Else
						fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(46524)), "", fPrintingArea1.Width / 2)
					End If

					If cVerschaltung.getPVModulAnMPPT(iStrang).TK_Pmpp_WproK <> 0 Then
						fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(46604)), cVerschaltung.getPVModulAnMPPT(iStrang).TK_Pmpp_WproK & Style.Translation.Adjustments.getIDText(1120) & PrintEngine.getText(Style.Translation.Adjustments.getIDText(46664)), fPrintingArea1.Width / 2)
					Else
						fPrintingArea1 = doPrintKeyValueUnit(fPrintingArea1, PrintEngine.getText(Style.Translation.Adjustments.getIDText(46604)), "", fPrintingArea1.Width / 2)
					End If
				End If

				' i_BlockCount keeps the overall block position, while iIndex counts only the
				' blocks drawn on this page.
				i_BlockCount += 1
				iIndex += 1

				' The first page holds two blocks because the intro text takes space. After it,
				' m_Seite1 is False, so hasMorePages goes by the count.
				If iIndex = 2 AndAlso m_Seite1 Then
					m_Seite1 = False
					m_lastindex += iIndex
					Return True
				End If

				' Later pages stop after three blocks, and the next call skips the m_lastindex
				' blocks already printed.
				If iIndex = 3 Then
					m_lastindex += iIndex
					Return True
				End If

				' After the last non-empty block, m_lastindex equals getCntBlocks(), which makes
				' hasMorePages return False (the first page done, too, when it holds the last block).
				If iIndex + m_lastindex = getCntBlocks() Then
					m_Seite1 = False
					m_lastindex += iIndex
					Return True
				End If

				' The tracker index and the 5 mm gap are advanced only when the page continues.
				iStrang += 1
				fPrintingArea1.Y += 5
			Next
		Next

		' Reached when no block was drawn in this call, for example with zero blocks. Clearing the
		' flag lets hasMorePages see 0 < 1 and stop.
		m_Seite1 = False
		Return False

	End Function

	''' <summary>
	''' Prints one key/value/unit row with three fonts of the same family and size and returns the
	''' engine's rectangle for the next row.
	''' </summary>
	Private Function doPrintKeyValueUnit(p_printingArea as RectangleF, p_key As String, p_value As String, p_widthValue_mm As Single, Optional p_unit As String = "", Optional p_widthUnit_mm As Single = 0, Optional p_Zweispaltig As Boolean = False) As RectangleF
		Return PrintEngine.doPrintKeyValueUnit(p_printingArea, p_key, New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular), p_value, p_widthValue_mm, new Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular), p_unit, p_widthUnit_mm, new Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular), p_Zweispaltig)
	End Function

	Public Overrides Sub reset()
		' Restarts the range on the first page, so the intro text and the two-block limit apply
		' again.
		m_Seite1 = True
		' Return to the first block
		m_lastIndex = 0
	End Sub

	''' <summary>
	''' The constructor stores the print data but does not set m_Seite1, so reset is what prepares
	''' the first page.
	''' </summary>
	Public Sub New(
		p_ScharzWeiß As Boolean, p_druckdaten As Galnelio.Auslegung.Kombination.Data
	)
		MyBase.New()

		m_lastindex = 0
		m_ScharzWeiß = p_ScharzWeiß
		m_druckdaten = p_druckdaten
	End Sub

End Class
