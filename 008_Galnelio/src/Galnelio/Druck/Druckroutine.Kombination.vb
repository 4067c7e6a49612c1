' Lays out and draws the wiring of one Verschaltung onto a caller-supplied Graphics surface.
' drucken must run first: it fixes margins, the 15-by-13 layout grid and the start cursor, stores
' the Kombination, and, when a Verschaltung is given, rebuilds the fonts, pens and brushes before
' handing over to druckVerschaltung. druckVerschaltung totals strings and modules across the
' Anschlussklemmen, fills text templates from getText and prints a header row with druckeZeile. It
' then builds per-input arrays of modules per string and string counts.
Option Explicit On
Option Strict On
Imports Galnelio
Imports Galnelio.Lastannahmen
Imports Galnelio.clsLeitung
Imports System.Drawing.Printing
Imports Galnelio.Forms

Namespace Galnelio.Druck

	Partial Public Class Kombination

		''' <summary>
		''' Usable drawing width after both side margins are taken off; m_einheitX is one fifteenth
		''' of it.
		''' </summary>
		Private m_Width As Single

		Private m_AnzStringsNochZuZeichnen As Integer

		''' <summary>
		''' Combination from the latest drucken call; its AnzahlWechselrichter is passed on to
		''' druckVerschaltung.
		''' </summary>
		Private m_kombi As Global.Galnelio.Kombination

		''' <summary>
		''' Hold p_size from the latest drucken call that had a Graphics and are exposed through
		''' SizeX and SizeY; both stay 0 until such a call.
		''' </summary>
		Private m_PropertyDirect_maxX As Single
		Private m_PropertyDirect_maxY As Single

		<System.Diagnostics.DebuggerNonUserCode()> _
		Public Sub New()
			MyBase.New()
			InitializeComponent()
		End Sub

		Public ReadOnly Property SizeX As Single
			Get
				Return m_PropertyDirect_maxX
			End Get
		End Property

		Public ReadOnly Property SizeY As Single
			Get
				Return m_PropertyDirect_maxY
			End Get
		End Property

		Public Sub drucken(ByVal p_sender As Object, ByVal p_verschaltung As Global.Galnelio.Verschaltung, ByVal p_kombi As Global.Galnelio.Kombination, ByVal p_g As Graphics, ByVal p_size As Size)

			' Without a Graphics, all layout fields keep the values from the previous call.
			If Not p_g Is Nothing Then
				With Me
					.m_g = p_g
					.m_randRechts = 20
					.m_randLinks = 20
					.m_randOben = 17
					.m_PropertyDirect_maxX = p_size.Width
					.m_PropertyDirect_maxY = p_size.Height
					' Uses the control's own Width, not p_size: Width 340 gives m_Width 300 and
					' m_einheitX 20.
					.m_Width = .Width - .m_randRechts - .m_randLinks
					' Only the top margin is taken off the height before it is split into 13 rows:
					' Height 277 gives 260 and m_einheitY 20.
					.m_Height = .Height - .m_randOben
					.m_einheitX = .m_Width / 15
					.m_einheitY = .m_Height / 13
					.m_CursorY = .m_randOben
					.m_CursorX = .m_randLinks
				End With
			End If

			' Paint objects are rebuilt and drawing happens only when both the combination and the
			' Verschaltung are present.
			If Not p_kombi Is Nothing Then
				Me.m_kombi = p_kombi
				If Not p_verschaltung Is Nothing Then
					Me.initPaintObjects()
					Me.druckVerschaltung(Me.m_kombi.AnzahlWechselrichter, p_verschaltung)
				End If
			End If

		End Sub

		''' <summary>
		''' Disposes the objects from any earlier run before creating new ones, so repeated drucken
		''' calls do not pile up undisposed GDI fonts, pens and brushes.
		''' </summary>
		Private Sub initPaintObjects()

			freigeben(Me.m_fontSehrSehrGrossBold)
			freigeben(Me.m_fontGross)
			freigeben(Me.m_fontGrossBold)
			freigeben(Me.m_fontNormal)
			freigeben(Me.m_fontKlein)
			freigeben(Me.m_fontSehrKlein)
			freigeben(Me.m_fontSuperKlein)
			freigeben(Me.m_blackBrush)
			freigeben(Me.m_whiteBrush)
			freigeben(Me.m_blackPen)
			freigeben(Me.m_blackPenDotted)
			freigeben(Me.m_blackPenDottedErdung)

			Me.m_fontSehrSehrGrossBold = New Font(Drucken._FONT, 32, FontStyle.Bold)
			Me.m_fontGross = New Font(Drucken._FONT, 16, FontStyle.Regular)
			Me.m_fontGrossBold = New Font(Drucken._FONT, 16, FontStyle.Bold)
			Me.m_fontNormal = New Font(Drucken._FONT, 13, FontStyle.Regular)
			Me.m_fontKlein = New Font(Drucken._FONT, 10, FontStyle.Regular)
			Me.m_fontSehrKlein = New Font(Drucken._FONT, 8, FontStyle.Regular)
			Me.m_fontSuperKlein = New Font(Drucken._FONT, 6, FontStyle.Regular)
			Me.m_blackBrush = New SolidBrush(Color.Black)
			Me.m_whiteBrush = New SolidBrush(Color.White)
			Me.m_blackPen = New Pen(Color.Black, 0.5F)
			Me.m_blackPenDotted = New Pen(Color.Black, 0.25F)

			Me.m_blackPenDotted.DashStyle = Drawing2D.DashStyle.Dot

			Me.m_blackPenDottedErdung = New Pen(Color.Black, 0.25F)

			Me.m_blackPenDottedErdung.DashStyle = Drawing2D.DashStyle.DashDot

		End Sub

		''' <summary>
		''' Tolerates Nothing, because on the first run none of the paint fields has been created
		''' yet.
		''' </summary>
		Private Sub freigeben(ByVal p_obj As IDisposable)
			If Not p_obj Is Nothing Then
				p_obj.Dispose()
			End If
		End Sub

		''' <summary>
		''' Gathers strings, modules and cable data for the inverter of p_aktuelleVerschaltung,
		''' prints the header row and prepares per-input arrays and a summary text.
		''' </summary>
		Private Sub druckVerschaltung(ByVal p_anzWR As Integer, ByVal p_aktuelleVerschaltung As Global.Galnelio.Verschaltung)

			If Not p_aktuelleVerschaltung Is Nothing Then
				If Not p_aktuelleVerschaltung.Wechselrichter Is Nothing Then
					Dim wrText As String = ""
					Dim anzStringsGesamt As Integer = 0
					' Defaults to one array slot per inverter input; the Sammelleitung branch
					' below can resize this.
					Dim anzStrings As Integer = p_aktuelleVerschaltung.Wechselrichter.AnzahlEingaenge
					' Starts at Integer.MinValue so the first terminal sets it; it stays MinValue
					' if every entry is Nothing or the list is empty.
					Dim maxValue As Integer = Integer.MinValue
					Dim anzModule As Integer = 0
					Dim anzParallelStrings As Integer = 0
					Dim strTmp As String = ""
					Dim anzHauptStrings As Integer = 0
					Dim text As String = ""
					Dim strangQuerschnitt As String = ""
					Dim hauptQuerschnitt As String = ""
					Dim istTrafolos As Boolean = False
					If p_aktuelleVerschaltung.Wechselrichter.Technologie = Global.Galnelio.Typ.WechselrichterTechnologie.TRAFOLOS Then
						istTrafolos = True
					End If
					Dim isFirst As Boolean = False
					' Also true when the tracker count is 0, not only when it is above 1.
					If p_aktuelleVerschaltung.Wechselrichter.AnzahlMPPTracker <> 1 Then
						isFirst = True
					End If
					Dim wrNummer As Integer = p_aktuelleVerschaltung.Wechselrichter.Nummer
					Dim symmetrisch As Boolean = p_aktuelleVerschaltung.IstSymmetrisch
					If p_aktuelleVerschaltung.Wechselrichter.IstDreiphasig Then
						wrText = getText(22).Replace("%WR%", p_aktuelleVerschaltung.Wechselrichter.Bezeichnung)
					Else
						wrText = getText(23).Replace("%WR%", p_aktuelleVerschaltung.Wechselrichter.Bezeichnung)
					End If

					Dim klemmCursor As Global.Datentypen.Anschlussklemme
					' Example: terminals with 2 strings × 10 modules and 1 string × 12 give
					' anzStringsGesamt 3, maxValue 12 and anzModule 32.
					For Each klemmCursor In p_aktuelleVerschaltung.Anschlussklemmen.ToArray()
						If Not klemmCursor Is Nothing Then
							anzStringsGesamt += klemmCursor.AnzahlStrings
							If maxValue < klemmCursor.ModuleProString Then
								maxValue = klemmCursor.ModuleProString
							End If
							anzModule += klemmCursor.AnzahlStrings * klemmCursor.ModuleProString
						End If
					Next

					Dim sRet As String = String.Empty
					If Not p_aktuelleVerschaltung.Strangleitung Is Nothing Then
						anzParallelStrings = p_aktuelleVerschaltung.Strangleitung.Anzahl
						strangQuerschnitt = CStr(p_aktuelleVerschaltung.Strangleitung.Querschnitt)
						' Template 24 reads terminals 0 and 1 by index, so at least two
						' Anschlussklemmen must exist whenever the inverter has two or more
						' inputs.
						If p_aktuelleVerschaltung.Wechselrichter.AnzahlEingaenge >= 2 Then
							sRet = String.Format(getText(24), _
							 p_aktuelleVerschaltung.Anschlussklemmen.Count.ToString("0"), _
							 p_aktuelleVerschaltung.Anschlussklemmen(0).AnzahlStrings.ToString("#0"), _
							 p_aktuelleVerschaltung.Anschlussklemmen(0).ModuleProString.ToString("#0"), _
							 p_aktuelleVerschaltung.Anschlussklemmen(1).AnzahlStrings.ToString("#0"), _
							 p_aktuelleVerschaltung.Anschlussklemmen(1).ModuleProString.ToString("#0"), _
							 p_aktuelleVerschaltung.Modul.Bezeichnung, _
							 p_aktuelleVerschaltung.Wechselrichter.Bezeichnung)
						End If
					End If
					If Not p_aktuelleVerschaltung.Hauptleitung Is Nothing Then
						anzHauptStrings = p_aktuelleVerschaltung.Hauptleitung.Anzahl
						hauptQuerschnitt = CStr(p_aktuelleVerschaltung.Hauptleitung.Querschnitt)
					End If

					' The header row joins template 25, the inverter number and template 26; the
					' total module count is then stored for the drawing steps that follow.
					Dim substringStr As String = getText(25) & " " & wrNummer.ToString() & getText(26)
					Me.druckeZeile(substringStr, getText(27), getText(28), getText(29), getText(30))
					Me.AnzModuleNochZuZeichnen = anzModule

					Dim modulProString() As Integer = New Integer(anzStrings - 1) {}
					Dim anzSubstrings() As Integer = New Integer(anzStrings - 1) {}
					Dim iTmp As Integer
					Dim iTmp2 As Integer
					' `And` evaluates both tests. With a Sammelleitung and no Strangleitung, only
					' terminal 0 counts. Each of its strings gets one slot with a single
					' substring, so 3 strings × 12 modules give {12,12,12} and {1,1,1}. Otherwise
					' terminal i fills slot i, which needs at least AnzahlEingaenge terminals.
					If Not p_aktuelleVerschaltung.Sammelleitung Is Nothing And p_aktuelleVerschaltung.Strangleitung Is Nothing Then
						anzStrings = p_aktuelleVerschaltung.Anschlussklemmen(0).AnzahlStrings
						modulProString = New Integer(anzStrings - 1) {}
						anzSubstrings = New Integer(anzStrings - 1) {}
						For iTmp = 0 To anzStrings - 1
							modulProString(iTmp) = p_aktuelleVerschaltung.Anschlussklemmen(0).ModuleProString
							anzSubstrings(iTmp) = 1
						Next
					Else
						For iTmp2 = 0 To anzStrings - 1
							modulProString(iTmp2) = p_aktuelleVerschaltung.Anschlussklemmen(iTmp2).ModuleProString
							anzSubstrings(iTmp2) = p_aktuelleVerschaltung.Anschlussklemmen(iTmp2).AnzahlStrings
						Next
					End If

					' Reached with an empty text when there is no Strangleitung or the inverter
					' has fewer than two inputs. Template 31 takes the module counts of the first
					' two terminals. Template 32 takes the terminal count and the first terminal's
					' modules.
					If sRet = "" Then
						If p_aktuelleVerschaltung.Wechselrichter.AnzahlMPPTracker > 1 And p_aktuelleVerschaltung.Wechselrichter.AnzahlEingaenge > 1 Then
							sRet = String.Format(getText(31), _
							 p_aktuelleVerschaltung.Anschlussklemmen(0).ModuleProString.ToString("#0"), _
							 p_aktuelleVerschaltung.Anschlussklemmen(1).ModuleProString.ToString("#0"), _
							 p_aktuelleVerschaltung.Modul.Bezeichnung, _
							 p_aktuelleVerschaltung.Wechselrichter.Bezeichnung)
						Else
							sRet = String.Format(getText(32), _
							 p_aktuelleVerschaltung.Anschlussklemmen.Count.ToString("0"), _
							 p_aktuelleVerschaltung.Anschlussklemmen(0).ModuleProString.ToString("#0"), _
							 p_aktuelleVerschaltung.Modul.Bezeichnung, _
							 p_aktuelleVerschaltung.Wechselrichter.Bezeichnung)
						End If
					End If
				End If
			End If

		End Sub

	End Class

End Namespace
