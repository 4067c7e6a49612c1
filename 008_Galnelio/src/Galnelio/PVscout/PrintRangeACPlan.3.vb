' Prints a general-information table: a header, then label/value rows for the Unterverteilung and
' Wechselrichter counts, the fuse after the meter, the fuse before the meter, mains voltage and,
' when m_stueckliste is set, a closing row. Every value is read from m_Projekt.Ts, which is cast
' to ACAnschlussPlan to reach its item lists. Each row is a label cell followed by one or two
' further cells. Only the last cell of a row is passed True as the final argument to
' druckeTabellenText.
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Lastberechnung.ACRoutine
Imports Galnelio.Lastberechnung
Imports Galnelio.Artikel
Imports Galnelio.Artikel.Insel
Imports System.Drawing.Text
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.Helper.MathematischeSonderfunktionen
Imports Galnelio.Helper

Namespace Galnelio.PVscout
	Partial Public Class PrintRangeACPlan
		Inherits PrintRange
#Region "Felder"

#End Region

#Region "Methoden"
		''' <summary>
		''' Splits p_rect.Width into eighths: 5/8 for the label, 2/8 for the value and 1/8 for a
		''' unit. With a width of 160 that gives 100, 40 and 20. Rows are drawn at m_CursorY rather
		''' than at p_rect.Y.
		''' </summary>
		Private Sub zeigeAllgemeinInformationenAn(ByVal p_rect As RectangleF)
			Dim labelWidth As Single
			Dim rowHeight As Single
			Dim arrData() As String
			Dim vorsicherungText As String
			Dim absicherungText As String

			Dim x As Single
			Dim xEingerueckt As Single
			Dim mySize As SizeF
			' widthIndented and offsetX are declared Object, so each use converts them with CSng
			' wherever a Single width or x position is passed.
			Dim widthIndented As Object
			Dim offsetX As Object

			druckeTabellenKopf(PrintEngine.GetText(""), p_rect.Width, New PointF(p_rect.X, p_rect.Y), True)
			x = p_rect.X
			xEingerueckt = p_rect.X + Me.ConvertMM(2.0F)
			mySize = PrintEngine.MeasureString("", m_fontArial10Regular)
			' Every row uses this one height, the measured height of a string in Arial 10 regular.
			rowHeight = mySize.Height
			labelWidth = p_rect.Width * 5 / 8
			widthIndented = p_rect.Width * 2 / 8
			offsetX = p_rect.Width / 8

			'Unterverteilungen und Wechselrichter
			If DirectCast(m_Projekt.Ts, Galnelio.ACAnschlussPlan.ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
				druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x, m_CursorY, labelWidth, rowHeight, Alignment.LinksMitte, False)
				druckeTabellenText(CStr(DirectCast(m_Projekt.Ts, Galnelio.ACAnschlussPlan.ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem.Count), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x + labelWidth, m_CursorY, CSng(widthIndented), rowHeight, Alignment.RechtsMitte, True)
				druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x, m_CursorY, labelWidth, rowHeight, Alignment.LinksMitte, False)
				druckeTabellenText(CStr(m_Projekt.Ts.AlleWechselrichter.Length), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x + labelWidth, m_CursorY, CSng(widthIndented), rowHeight, Alignment.RechtsMitte, True)
			End If

			'Absicherung
			absicherungText = "" & m_Projekt.Ts.Hauptleitung.SicherungStufeNachZaehler.ToString() & ""
			' An inactive Ts blanks the text. Each later rebuild repeats this check, so a rebuilt
			' text never reappears for an inactive Ts.
			If Not m_Projekt.Ts.IstAktiv Then
				absicherungText = String.Empty
			End If

			' The text is rebuilt only for a single consumer with Netzform 0 and Lastfall 0. It
			' reads the phase count of the first Wechselrichter item, so that list must hold at
			' least one entry. Or evaluates both comparisons.
			If Not (m_Projekt.Ts.AnzahlVerbraucher > 1 Or m_Projekt.Ts.Netzform > 0) AndAlso m_Projekt.Ts.Lastfall = 0 Then
				arrData = New String(5) {}
				arrData(0) = PrintEngine.GetText("")
				arrData(1) = ""
				arrData(2) = DirectCast(m_Projekt.Ts, Galnelio.ACAnschlussPlan.ACAnschlussPlan).m_arrACAnschlussplanWechselrichterItem(0).Wechselrichter.AnzahlPhasen.ToString()
				arrData(3) = ""
				arrData(4) = m_Projekt.Ts.Wechselrichterleistung(-1).ToString()
				arrData(5) = ""
				absicherungText = String.Concat(arrData)
				If Not m_Projekt.Ts.IstAktiv Then
					absicherungText = String.Empty
				End If
			End If

			' The row appears only when Wechselrichterleistung(-1) is above zero and the
			' post-meter fuse type is KEINESICHERUNG. Otherwise absicherungText is built but not
			' printed, though the check further down still compares it.
			If m_Projekt.Ts IsNot Nothing AndAlso m_Projekt.Ts.Wechselrichterleistung(-1) > 0D AndAlso m_Projekt.Ts.Hauptleitung.SicherungArtNachZaehler = Sicherungstyp.KEINESICHERUNG Then
				druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x, m_CursorY, labelWidth, rowHeight, Alignment.LinksMitte, False)
				druckeTabellenText(absicherungText, m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x + labelWidth, m_CursorY, CSng(widthIndented + offsetX), rowHeight, Alignment.LinksMitte, True)
			End If

			'Vorsicherung
			vorsicherungText = PrintEngine.GetText("") & "" & m_Projekt.Ts.Hauptleitung.SicherungStufeVorZaehler.ToString() & ""
			If m_Projekt.Ts IsNot Nothing AndAlso m_Projekt.Ts.Hauptleitung IsNot Nothing Then
				' A stage of zero or below, or a KEINESICHERUNG type, suppresses the pre-meter
				' text.
				If m_Projekt.Ts.Hauptleitung.SicherungStufeVorZaehler <= 0D OrElse m_Projekt.Ts.Hauptleitung.SicherungArtVorZaehler = Sicherungstyp.KEINESICHERUNG Then
					vorsicherungText = String.Empty
				End If
			End If
			If Not m_Projekt.Ts.IstAktiv Then
				vorsicherungText = String.Empty
			End If

			' The two comparisons differ: a pre-meter stage of exactly 250 does not enter this
			' branch, but a post-meter stage of 250 does. The rebuilt text includes
			' Einspeiseleistung and overrides any earlier blanking, so only IstAktiv can still
			' clear it.
			If m_Projekt.Ts.Hauptleitung.SicherungStufeVorZaehler > 250D Or m_Projekt.Ts.Hauptleitung.SicherungStufeNachZaehler >= 250D Then
				If absicherungText <> PrintEngine.GetText("") & "" Then
					vorsicherungText = PrintEngine.GetText("") & ""
				Else
					vorsicherungText = PrintEngine.GetText("") & ""
				End If
				arrData = New String(5) {}
				arrData(0) = vorsicherungText
				arrData(1) = ""
				arrData(2) = PrintEngine.GetText("")
				arrData(3) = ""
				arrData(4) = CDec(m_Projekt.Ts.Einspeiseleistung).ToString()
				arrData(5) = ""
				vorsicherungText = String.Concat(arrData)
				If Not m_Projekt.Ts.IstAktiv Then
					vorsicherungText = String.Empty
				End If
			End If

			' If any earlier step left the text empty, the whole row is skipped.
			If Not String.IsNullOrEmpty(vorsicherungText) Then
				druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x, m_CursorY, labelWidth, rowHeight, Alignment.LinksMitte, False)
				druckeTabellenText(vorsicherungText, m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x + labelWidth, m_CursorY, CSng(widthIndented + offsetX), rowHeight, Alignment.LinksMitte, True)
			End If

			'Netzspannung
			druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x, m_CursorY, labelWidth, rowHeight, Alignment.LinksMitte, False)
			' The voltage is fixed at 230 and is printed unconditionally, with its unit text in
			' the narrow last column.
			druckeTabellenText(CStr(230), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x + labelWidth, m_CursorY, CSng(widthIndented), rowHeight, Alignment.RechtsMitte, False)
			druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, CSng(x + labelWidth + widthIndented), m_CursorY, CSng(offsetX), rowHeight, Alignment.LinksMitte, True)

			If m_stueckliste IsNot Nothing Then
				druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, x, m_CursorY, labelWidth, rowHeight, Alignment.LinksMitte, False)
				' This row leaves the middle column empty and writes its second text straight into
				' the last column.
				druckeTabellenText(PrintEngine.GetText(""), m_fontArial10Regular, VBVereinfacher.DrawStringAlignment.StringAlignmentNear, CSng(x + labelWidth + widthIndented), m_CursorY, CSng(offsetX), rowHeight, Alignment.LinksMitte, True)
			End If
		End Sub

#End Region

	End Class

End Namespace
