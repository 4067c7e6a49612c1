' Chooses, one step at a time, which photovoltaic module comes next when modules are wired into
' strings, starting bottom left and working right. Every decision compares modules' lower-left
' corners in metres from getLinkeUntereEckeBezogenAufUntenLinks_m and uses the
' IstStrangverschaltet flag to ignore modules already in a string.
' getNextModulFuerStrangVonLinksUntenNachRechts collects neighbour candidates around the current
' module. It ranks them by gap size and then by distance, and lets the vertical step replace its
' pick. Neighbour lookups match rows and columns by exact coordinate equality, so only corners
' with identical X or Y count as aligned.
Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung.DXF.Export

Namespace Data
Partial Public Class Dachzeichnung : Implements IXmlSerializable

#Region "Functions: Find PVMod"


	''' <summary>
	''' Returns the string start when p_Modul is Nothing; otherwise p_Modul must be a PVModul, and
	''' its lower-left corner is the reference point for every candidate and gap below.
	''' </summary>
	Private Shared Function getNextModulFuerStrangVonLinksUntenNachRechts(ByVal p_Modul As Object, ByVal p_NeuerStrang As Boolean,
																												ByVal p_PVModul_Laenge_mm As Single, ByVal p_PVModul_Breite_mm As Single,
																												ByVal p_Module As List(Of PVModul)) As PVModul

		Dim newRytCp As PVModul = Nothing 'neuer Punkt rechts
		Dim newDn As PVModul = Nothing 'neuer Punkt links
		Dim newRytZweit As PVModul = Nothing ' neuer rechter Zweitpunkt
		Dim neuUp As PVModul = Nothing 'neuer Punkt unterhalb
		Dim newA As PVModul = Nothing 'neuer Punkt oberhalb

		' Gaps stay -1 when their candidate is missing; the priority checks test the candidate for
		' Nothing before the gap, so -1 never selects anything on its own.
		Dim AbstCp As Single = -1
		Dim AbstDwn As Single = -1
		Dim AbstZw As Single = -1
		Dim AbstUp As Single = -1
		Dim AbstGg As Single = -1
		Dim AbstLft As Single = -1
		Dim AbstOb As Single = -1
		Dim AbstBots As Single = -1
		Dim AbstRgt As Single = -1

		' Tolerance in metres: a neighbour is treated as touching when the space left after
		' subtracting one module dimension is below this.
		Dim begrenzungsabstand As Single = 0.05 '50mm


		Dim neuerStrang As Boolean = True
		Dim firstinit As Boolean = True

		'return modul, wenn modul nothing
		If p_Modul Is Nothing Then
			'hole den ersten der in der ersten Zeile nach keinem weiteren steht und kein Blindmodul ist
			getNextModulFuerStrangVonLinksUntenNachRechts = getErstesModulVonLinksUntenKeinBlindmodul(p_Module)
			Exit Function
		End If

		' Highest lower-left Y among modules not yet in a string; stays Single.MinValue if every
		' module is already wired.
		Dim sollY As Single = Single.MinValue
		For Each m As PVModul In p_Module
			If m.getLinkeUntereEckeBezogenAufUntenLinks_m.Y > sollY AndAlso Not m.IstStrangverschaltet Then

				sollY = m.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
			End If
		Next

		' bsPP = Bezugspunkt
		Dim bsPP As New PointF
		Dim aktModul As PVModul
		aktModul = CType(p_Modul, PVModul)
		If aktModul IsNot Nothing Then
			bsPP = New PointF( _
			aktModul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, aktModul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
		End If


		'cp: von der nullstelle des uPunktes ausgegangen nach rechts zB
		newRytCp = getModulRechtsDanebenMitMaxYPosDasNichtImStrangIst(bsPP, sollY, p_Module)
		newDn = getModulLinksDanebenMitMaxYPosDasNichtVerschlatenIst(bsPP, sollY, p_Module)
		newRytZweit = getNaechstesNichtBlindmodulDasInKeinemStrangIst(p_Modul, p_Module)
		neuUp = getModulUnterhalbDasNochNichImStrangIst(bsPP, p_Module)
		newA = getModulOberhalbsNochNichImStrangIst(bsPP, p_Module)

		' A missing candidate gets Single.MaxValue so it loses every nearest-distance comparison
		' in the fallback below.
		If newRytCp Is Nothing Then
			AbstCp = Single.MaxValue
		Else
			AbstCp = berechenAbstandZwischenZweiPunkten(bsPP, newRytCp.getLinkeUntereEckeBezogenAufUntenLinks_m())
		End If

		If newRytCp Is Nothing Then
			AbstCp = Single.MaxValue
		Else
			AbstCp = berechenAbstandZwischenZweiPunkten(bsPP, newRytCp.getLinkeUntereEckeBezogenAufUntenLinks_m())
		End If

		If newDn Is Nothing Then
			AbstDwn = Single.MaxValue
		Else
			AbstDwn = berechenAbstandZwischenZweiPunkten(bsPP, newDn.getLinkeUntereEckeBezogenAufUntenLinks_m())
		End If

		If newRytZweit Is Nothing Then
			AbstZw = Single.MaxValue
		Else
			AbstZw = berechenAbstandZwischenZweiPunkten(bsPP, newRytZweit.getLinkeUntereEckeBezogenAufUntenLinks_m())
		End If

		If neuUp Is Nothing Then
			AbstUp = Single.MaxValue
		Else
			AbstUp = berechenAbstandZwischenZweiPunkten(bsPP, neuUp.getLinkeUntereEckeBezogenAufUntenLinks_m())
		End If

		''check abstände
		Dim reihenAbstandv As Single = p_PVModul_Laenge_mm / 1000
		Dim reihenAbstand As Single = p_PVModul_Breite_mm / 1000
		' Landscape: length runs along X and width along Y; the portrait branch swaps them.
		' Example landscape 1700 x 1000 mm, reference at (0,0), right candidate at (1.72,0):
		' AbstGg = 1.72 - (0 + 1.7) = 0.02, below 0.05, so it counts as touching.
		If CType(p_Modul, PVModul).Hochkant = False Then

			'vertikaler Abstand nach unten
			If neuUp IsNot Nothing Then AbstBots = bsPP.Y - (neuUp.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + reihenAbstand)
			If neuUp IsNot Nothing Then AbstBots = bsPP.Y - reihenAbstand - neuUp.getLinkeUntereEckeBezogenAufUntenLinks_m.Y

			' Space between the reference's right edge and the right candidate's left edge.
			If newRytCp IsNot Nothing Then AbstGg = newRytCp.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (bsPP.X + reihenAbstandv)
			' Space between the reference's top edge and the candidate above.
			If newA IsNot Nothing Then AbstOb = newA.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (bsPP.Y + reihenAbstand)

		Else
			If neuUp IsNot Nothing Then AbstBots = bsPP.Y - (neuUp.getLinkeUntereEckeBezogenAufUntenLinks_m.Y + reihenAbstandv)

			' Space between the left candidate's right edge and the reference's left edge.
			If newDn IsNot Nothing Then AbstLft = bsPP.X - reihenAbstand - newDn.getLinkeUntereEckeBezogenAufUntenLinks_m.X

			If newRytCp IsNot Nothing Then AbstGg = newRytCp.getLinkeUntereEckeBezogenAufUntenLinks_m.X - (bsPP.X + reihenAbstand)
			If newA IsNot Nothing Then AbstOb = newA.getLinkeUntereEckeBezogenAufUntenLinks_m.Y - (bsPP.Y + reihenAbstandv)
		End If

		'prio abhängigkeit modul:

		'var new modul return
		Dim p_returnmodul As PVModul = Nothing

		' Fixed priority: touching right, touching left, touching below, touching above, then the
		' second candidate at any distance. A negative gap (overlap) also passes the "<" test. The
		' module above is not taken directly but passed through
		' getNextModulOberhalbInAbhaengigkeitVonLage, which may swap it for a row end.
		If newRytCp IsNot Nothing AndAlso AbstGg < begrenzungsabstand Then
			p_returnmodul = newRytCp
		ElseIf newDn IsNot Nothing AndAlso AbstLft < begrenzungsabstand Then
			p_returnmodul = newDn
		ElseIf neuUp IsNot Nothing AndAlso AbstBots < begrenzungsabstand Then
			p_returnmodul = neuUp
		ElseIf newA IsNot Nothing AndAlso AbstOb < begrenzungsabstand Then
			p_returnmodul = getNextModulOberhalbInAbhaengigkeitVonLage(newA, CType(p_Modul, PVModul).StrangNummerFortlaufend, p_NeuerStrang, p_Module)
		ElseIf newRytZweit IsNot Nothing Then
			p_returnmodul = newRytZweit
		End If

		'sonst das naechstgelegene Modul
		If p_returnmodul Is Nothing Then
			' Fallback compares right, left and second candidate after rounding to two decimals
			' (centimetres), so 1.704 and 1.696 tie at 1.70. Ties go to the right candidate first,
			' then the left.
			If Math.Round(AbstCp, 2) <= Math.Round(AbstDwn, 2) AndAlso Math.Round(AbstCp, 2) <= Math.Round(AbstZw, 2) Then
				p_returnmodul = newRytCp
			ElseIf Math.Round(AbstDwn, 2) <= Math.Round(AbstCp, 2) AndAlso Math.Round(AbstDwn, 2) <= Math.Round(AbstZw, 2) Then
				p_returnmodul = newDn
			ElseIf Math.Round(AbstZw, 2) <= Math.Round(AbstDwn, 2) AndAlso Math.Round(AbstZw, 2) <= Math.Round(AbstCp, 2) Then
				p_returnmodul = newRytZweit
			End If
		End If

		' Passed ByRef: may replace the pick with a lower free module when a new string is being
		' started, or with the free module directly under the reference.
		getNextModulWennWeiterUntenVertikal(p_returnmodul, p_NeuerStrang, p_Modul, CInt(sollY), p_Module)

		Return p_returnmodul

	End Function


	''' <summary>
	''' Prüft ob es ein Modul gibt, das RECHTS Distanzgleich ist, zu p_Module.
	''' </summary>
	Private Shared Function getNextModulRechtsInAbhaengigkeitVonLage(ByVal p_ModulRechts As Object, ByVal p_StrangNummerFortlaufend As Integer, ByVal p_NeuerStrang As Boolean, ByVal p_Module As List(Of PVModul)) As PVModul
		' Applies only when the given module has free modules both directly above and directly
		' below it. It then scans its column for the lowest free module and the highest free one.
		' Each end wins if its left neighbour already belongs to string p_StrangNummerFortlaufend.
		' Otherwise, when a new string starts, the nearer end wins. In every other case the input
		' module is returned unchanged.
		Dim mRe As PVModul

		Dim bsPP As PointF = CType(p_ModulRechts, Item).getLinkeUntereEckeBezogenAufUntenLinks_m
		mRe = getModulOberhalb(bsPP, p_Module)
		Dim mU As PVModul = getModulUnterhalb(bsPP, p_Module)

		If mRe IsNot Nothing AndAlso Not mRe.IstStrangverschaltet AndAlso _
		 mU IsNot Nothing AndAlso Not mU.IstStrangverschaltet Then


			Dim mOb As PVModul = Nothing
			' newDn and mOb end up as the lowest Y and its module among free modules sharing
			' bsPP.X exactly.
			Dim newDn As Single = Single.MaxValue

			Dim m As PVModul
			For Each m In p_Module
				Dim bssP As PointF = m.getLinkeUntereEckeBezogenAufUntenLinks_m
				If bssP.Y < newDn Then

					Dim bnP As PointF = m.getLinkeUntereEckeBezogenAufUntenLinks_m
					If bnP.X = bsPP.X AndAlso Not m.IstStrangverschaltet Then
						Dim bP As PointF = m.getLinkeUntereEckeBezogenAufUntenLinks_m
						newDn = bP.Y
						mOb = m
					End If
				End If
			Next

			Dim mU2 As PVModul = Nothing
			' tmpMaxYPos and mU2 end up as the highest Y and its module in the same column.
			Dim tmpMaxYPos As Single = Single.MinValue
			Dim m2 As PVModul
			For Each m2 In p_Module
				Dim bP As PointF = m2.getLinkeUntereEckeBezogenAufUntenLinks_m
				If bP.Y > tmpMaxYPos Then

					Dim bnP As PointF = m2.getLinkeUntereEckeBezogenAufUntenLinks_m
					If bnP.X = bsPP.X AndAlso Not m2.IstStrangverschaltet Then
						Dim bssP As PointF = m2.getLinkeUntereEckeBezogenAufUntenLinks_m
						tmpMaxYPos = bssP.Y
						mU2 = m2
					End If
				End If
			Next

			'neu
			If mOb IsNot Nothing Then
				Dim m_next As PVModul = getModulLinksDaneben(mOb.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module)
				If m_next IsNot Nothing _
					AndAlso m_next.StrangNummerFortlaufend = p_StrangNummerFortlaufend Then

					Return mOb
				End If
			End If

			If mU2 IsNot Nothing Then
				Dim m_next2 As PVModul = getModulLinksDaneben(mU2.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module)
				If m_next2 IsNot Nothing _
					AndAlso m_next2.StrangNummerFortlaufend = p_StrangNummerFortlaufend Then

					Return mU2
				End If
			End If

			If p_NeuerStrang Then

				'now das naheliegendere
				If bsPP.Y - newDn < tmpMaxYPos - bsPP.Y Then
					Return mOb
				Else
					Return mU2
				End If
			End If
		End If

		Return CType(p_ModulRechts, PVModul)

	End Function

	''' <summary>
	''' Row counterpart of the column method above. It only acts when the module has free neighbours
	''' on both sides in its row and sits centred between them. It then finds the leftmost and
	''' rightmost free modules of that row. Each end wins if the module under it belongs to the
	''' given string. Otherwise, when a new string starts, the nearer end wins. In every other case
	''' the module passed in is returned.
	''' </summary>
	Private Shared Function getNextModulOberhalbInAbhaengigkeitVonLage(ByVal p_ModulOberhalb As Object, ByVal p_StrangNummerFortlaufend As Integer, ByVal p_NeuerStrang As Boolean, ByVal p_Module As List(Of PVModul)) As PVModul

		Dim bsPP As PointF = CType(p_ModulOberhalb, Item).getLinkeUntereEckeBezogenAufUntenLinks_m

		' Each Daneben call rescans the whole list. The flag must be checked here because
		' getModulRechtsDaneben also returns wired modules.
		If getModulRechtsDaneben(bsPP, p_Module) IsNot Nothing AndAlso Not getModulRechtsDaneben(bsPP, p_Module).IstStrangverschaltet AndAlso _
		 getModulLinksDaneben(bsPP, p_Module) IsNot Nothing AndAlso Not getModulLinksDaneben(bsPP, p_Module).IstStrangverschaltet Then
			' Centring test: |(right.X - this.X) - (this.X - left.X)| < 0.1 m. Example left 0,
			' this 1.7, right 3.4: |1.7 - 1.7| = 0, passes.
			If Math.Abs(getModulRechtsDaneben(bsPP, p_Module).getLinkeUntereEckeBezogenAufUntenLinks_m.X - CType(p_ModulOberhalb, Item).getLinkeUntereEckeBezogenAufUntenLinks_m.X - _
								(CType(p_ModulOberhalb, Item).getLinkeUntereEckeBezogenAufUntenLinks_m.X - getModulLinksDaneben(bsPP, p_Module).getLinkeUntereEckeBezogenAufUntenLinks_m.X)) < 0.1 Then
				Dim mL As PVModul = Nothing
				' newDn and mL end up as the smallest X and its module among free modules with
				' exactly the same Y.
				Dim newDn As Single = Single.MaxValue

				Dim m As PVModul
				For Each m In p_Module
					Dim bssP As PointF = m.getLinkeUntereEckeBezogenAufUntenLinks_m
					If bssP.X < newDn Then

						Dim bnP As PointF = m.getLinkeUntereEckeBezogenAufUntenLinks_m
						If bnP.Y = bsPP.Y AndAlso Not m.IstStrangverschaltet Then
							Dim bP As PointF = m.getLinkeUntereEckeBezogenAufUntenLinks_m
							newDn = bP.X
							mL = m
						End If
					End If
				Next

				Dim mL2 As PVModul = Nothing
				' In this loop tmpMaxYPos holds the largest X in the row, and mL2 the module at
				' that X.
				Dim tmpMaxYPos As Single = Single.MinValue
				Dim m2 As PVModul
				For Each m2 In p_Module
					Dim bP As PointF = m2.getLinkeUntereEckeBezogenAufUntenLinks_m
					If bP.X > tmpMaxYPos Then

						Dim bnP As PointF = m2.getLinkeUntereEckeBezogenAufUntenLinks_m
						If bnP.Y = bsPP.Y AndAlso Not m2.IstStrangverschaltet Then
							Dim bssP As PointF = m2.getLinkeUntereEckeBezogenAufUntenLinks_m
							tmpMaxYPos = bssP.X
							mL2 = m2
						End If
					End If
				Next

				'neu
				If mL IsNot Nothing Then
					Dim m_next As PVModul = getModulUnterhalb(mL.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module)
					If m_next IsNot Nothing _
						AndAlso m_next.StrangNummerFortlaufend = p_StrangNummerFortlaufend Then

						Return mL
					End If
				End If

				If mL2 IsNot Nothing Then
					Dim m_next2 As PVModul = getModulUnterhalb(mL2.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module)
					If m_next2 IsNot Nothing _
						AndAlso m_next2.StrangNummerFortlaufend = p_StrangNummerFortlaufend Then

						Return mL2
					End If
				End If

				If p_NeuerStrang Then

					'now das naheliegendere
					If bsPP.X - newDn < tmpMaxYPos - bsPP.X Then
						Return mL
					Else
						Return mL2
					End If
				End If
			End If
		End If
		Return CType(p_ModulOberhalb, PVModul)

	End Function

	''' <summary>
	'''     prüft die position  links daneben
	''' </summary>
	Private Shared Function getModulLinksDaneben(ByVal p_AusgangsModulPunkt As PointF, ByVal p_Module As List(Of PVModul)) As PVModul
		Dim p As PointF = Nothing
		Dim retModul As PVModul = Nothing
		Dim first As Boolean = True

		For Each modul As PVModul In p_Module
			If p_AusgangsModulPunkt.Y = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then

				If p_AusgangsModulPunkt.X > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X AndAlso Not modul.IstStrangverschaltet Then

					If first Then

						p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
						retModul = modul
						first = False
					Else
						If p_AusgangsModulPunkt.Y = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
							If p_AusgangsModulPunkt.X > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
								If p.X < modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
									p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
									retModul = modul
								End If
							End If
						End If
					End If
				End If
			End If
		Next

		Return retModul
	End Function
	''' <summary>
	'''     prüft den maximalen punkt nach rechts
	''' </summary>
	Private Shared Function getModulRechtsDaneben(ByVal p_AusgangsModulPunkt As PointF, ByVal p_Module As List(Of PVModul)) As PVModul
		Dim p As PointF = Nothing
		Dim retModul As PVModul = Nothing
		Dim first As Boolean = True

		For Each modul As PVModul In p_Module
			If p_AusgangsModulPunkt.Y = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then

				If p_AusgangsModulPunkt.X < modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then

					If first Then

						p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
						retModul = modul
						first = False
					Else
						If p_AusgangsModulPunkt.Y = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
							If p_AusgangsModulPunkt.X < modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
								If p.X > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
									p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
									retModul = modul
								End If
							End If
						End If
					End If
				End If
			End If
		Next

		Return retModul
	End Function

	''' <summary>
	'''     prüft die position drunter
	''' </summary>
	Private Shared Function getModulUnterhalb(ByVal p_AusgangsModulPunkt As PointF, ByVal p_Module As List(Of PVModul)) As PVModul
		Dim p As PointF = Nothing
		Dim retModul As PVModul = Nothing
		Dim first As Boolean = True

		For Each modul As PVModul In p_Module
			If p_AusgangsModulPunkt.X = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then

				If p_AusgangsModulPunkt.Y > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y AndAlso Not modul.IstStrangverschaltet Then

					If first Then

						p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
						retModul = modul
						first = False
					Else
						If p_AusgangsModulPunkt.X = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then

							If p_AusgangsModulPunkt.Y > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
								If p.Y < modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
									p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
									retModul = modul
								End If
							End If
						End If
					End If
				End If
			End If
		Next

		Return retModul
	End Function

	''' <summary>
	'''     prüft die position drüber
	''' </summary>
	Private Shared Function getModulOberhalb(ByVal p_AusgangsModulPunkt As PointF, ByVal p_Module As List(Of PVModul)) As PVModul
		Dim p As PointF = Nothing
		Dim retModul As PVModul = Nothing
		Dim first As Boolean = True

		For Each modul As PVModul In p_Module
			If p_AusgangsModulPunkt.X = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then

				If p_AusgangsModulPunkt.Y < modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y AndAlso Not modul.IstStrangverschaltet Then

					If first Then

						p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
						retModul = modul
						first = False
					Else
						If p_AusgangsModulPunkt.X = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then

							If p_AusgangsModulPunkt.Y < modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
								If p.Y > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
									p = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
									retModul = modul
								End If
							End If
						End If
					End If
				End If
			End If
		Next

		Return retModul
	End Function

	''' <summary>
	''' For a new string, switches to the first free module if it lies further left than the current
	''' pick. Otherwise it takes the reference's free left neighbour if there is one, or else leaves
	''' the pick as it is. The helper's result and p_ReturnModul must both be non-Nothing, since
	''' both are dereferenced.
	''' </summary>
	Private Shared Sub getNextModulWennWeiterLinksHorizontal(ByRef p_ReturnModul As PVModul, ByVal p_NeuerStrang As Boolean, ByVal p_Modul As Object, ByVal p_MaxYpos As Integer, ByVal p_Module As List(Of PVModul))
		Dim bsPP As PointF = CType(p_Modul, Item).getLinkeUntereEckeBezogenAufUntenLinks_m

		Dim frstModul As PVModul = getErstesNichtBlindmodulDasInKeinemStrangIst(True, p_Module)
		Dim p As PointF = frstModul.getLinkeUntereEckeBezogenAufUntenLinks_m

		'neu, wenn frst wenniger weit links
		If p.X < p_ReturnModul.getLinkeUntereEckeBezogenAufUntenLinks_m.X _
		 AndAlso p_NeuerStrang <> False Then
			p_ReturnModul = frstModul
			Exit Sub

		ElseIf getModulLinksDaneben(bsPP, p_Module) IsNot Nothing AndAlso Not getModulLinksDaneben(bsPP, p_Module).IstStrangverschaltet Then

			p_ReturnModul = getModulLinksDaneben(bsPP, p_Module)
			Exit Sub

		End If

	End Sub


	''' <summary>
	''' For a new string, switches to the first free module if it lies lower than the current pick.
	''' If that module has a free left neighbour, the row is then walked: each wired module whose
	''' left neighbour is free moves the pick to that neighbour, and the last match in list order
	''' wins. Without a new string, the free module directly below the reference is taken if
	''' present. p_ReturnModul must not be Nothing.
	''' </summary>
	Private Shared Sub getNextModulWennWeiterUntenVertikal(ByRef p_ReturnModul As PVModul, ByVal p_NeuerStrang As Boolean, ByVal p_Modul As Object, ByVal p_MaxYpos As Integer, ByVal p_Module As List(Of PVModul))
		Dim bsPP As PointF = CType(p_Modul, Item).getLinkeUntereEckeBezogenAufUntenLinks_m

		Dim frstModul As PVModul = getErstesNichtBlindmodulDasInKeinemStrangIst(False, p_Module)


		'neu, wenn frst weiter unten
		If frstModul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y _
				< p_ReturnModul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y _
		 AndAlso p_NeuerStrang <> False Then

			p_ReturnModul = frstModul

			If getModulLinksDaneben(frstModul.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module) IsNot Nothing AndAlso Not getModulLinksDaneben(frstModul.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module).IstStrangverschaltet Then

				For Each mdStrang As PVModul In p_Module
					Dim mStrang As PointF = mdStrang.getLinkeUntereEckeBezogenAufUntenLinks_m

					If mStrang.Y = frstModul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
						' hier der aktuelle Strang
						If mdStrang.IstStrangverschaltet Then

							If getModulLinksDaneben(mdStrang.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module) IsNot Nothing AndAlso Not getModulLinksDaneben(mdStrang.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module).IstStrangverschaltet Then
								p_ReturnModul = getModulLinksDaneben(mdStrang.getLinkeUntereEckeBezogenAufUntenLinks_m, p_Module)
							End If
						End If

					End If

				Next

			End If

		ElseIf getModulUnterhalb(bsPP, p_Module) IsNot Nothing AndAlso Not getModulUnterhalb(bsPP, p_Module).IstStrangverschaltet Then

			'alleine stehend, unten
			p_ReturnModul = getModulUnterhalb(bsPP, p_Module)

		End If


	End Sub

	''' <summary>
	''' Holt das ersten Modul, das weiter links außen oben ist und KEIN Blindmodul ist.
	''' </summary>
	''' <returns>Das erste Linke obere Modul oder nothing, wenn keins gefunden.</returns>
	Private Shared Function getErstesModulVonLinksObenKeinBlindmodul(ByVal p_ModuleGleicherAusrichtung As IList(Of PVModul)) As PVModul

		Dim retPoint As PointF = Nothing
		Dim retPVMod As PVModul = Nothing
		Dim first As Boolean = True
		Dim firstCoordinate As Boolean = True

		Dim leftY As Single = Single.MinValue

		For Each modul As PVModul In p_ModuleGleicherAusrichtung
			If modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y > leftY Then
				leftY = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
			End If
		Next

		For Each modul As PVModul In p_ModuleGleicherAusrichtung
			If first AndAlso Not modul.IstStrangverschaltet Then
				If leftY = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
					retPoint = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
					retPVMod = modul
					first = False
					Continue For
				End If
			End If

			' Keeps the smallest X seen so far among free modules of the top row.
			If retPoint.X > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
				If Not modul.IstStrangverschaltet Then
					If leftY = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
						retPoint = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
						retPVMod = modul
					End If
				End If
			End If
		Next

		Return retPVMod
	End Function

	''' <summary>
	''' Holt das ersten Modul, das weiter links außen unten ist und KEIN Blindmodul ist.
	''' </summary>
	''' <returns>Das erste Linke untere Modul oder nothing, wenn keins gefunden.</returns>
	Private Shared Function getErstesModulVonLinksUntenKeinBlindmodul(ByVal p_ModuleGleicherAusrichtung As List(Of PVModul)) As PVModul

		'hol den punkt mit minmaler y pos
		Dim leftY As Single = Single.MaxValue
		Dim leftX As Single = Single.MaxValue
		Dim hM As PVModul = Nothing
		For Each modul As PVModul In p_ModuleGleicherAusrichtung
			If modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y <= leftY Then
				' Lower Y always wins; on equal Y, smaller or equal X wins. Example (1.7,0),
				' (0,1), (0,0): picks (1.7,0), then (0,0).
				If modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y < leftY OrElse modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X <= leftX Then
					leftY = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
					leftX = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X
					hM = modul
				End If
			End If
		Next


		If Not hM.IstStrangverschaltet Then
			Return hM
		End If


		Dim retPoint As PointF = Nothing
		Dim retPVMod As PVModul = Nothing
		Dim first As Boolean = True
		Dim firstCoordinate As Boolean = True

		' Second pass: bottom row by minimum Y over all modules; the leftmost free module in that
		' row is returned, or Nothing if all modules there are wired.
		Dim leftY2 As Single = Single.MaxValue

		For Each modul As PVModul In p_ModuleGleicherAusrichtung
			If modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y < leftY2 Then
				leftY2 = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
			End If
		Next

		For Each modul As PVModul In p_ModuleGleicherAusrichtung
			If first AndAlso Not modul.IstStrangverschaltet Then
				If leftY2 = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
					retPoint = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
					retPVMod = modul
					first = False
					Continue For
				End If
			End If

			If retPoint.X > modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
				If Not modul.IstStrangverschaltet Then
					If leftY2 = modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
						retPoint = New PointF(modul.getLinkeUntereEckeBezogenAufUntenLinks_m.X, modul.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
						retPVMod = modul
					End If
				End If
			End If
		Next

		Return retPVMod
	End Function


	''' <summary>
	''' Holt das ersten Modul, das weiter rechts außen unten ist und KEIN Blindmodul ist.
	''' </summary>
	''' <returns>Das erste rechte untere Modul oder nothing, wenn keins gefunden.</returns>
	Private Shared Function getErstesModulVonRechtsUntenKeinBlindmodul(ByVal p_Module As List(Of PVModul)) As PVModul
		Dim retModul As PVModul = Nothing
		Dim maxY As Single = Single.MaxValue
		Dim maxX As Single = Single.MinValue

		For Each m As PVModul In p_Module
			If m.getLinkeUntereEckeBezogenAufUntenLinks_m.Y <= maxY Then
				If m.getLinkeUntereEckeBezogenAufUntenLinks_m.Y < maxY OrElse m.getLinkeUntereEckeBezogenAufUntenLinks_m.X >= maxX Then
					If Not m.IstStrangverschaltet Then
						maxY = m.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
						maxX = m.getLinkeUntereEckeBezogenAufUntenLinks_m.X
						retModul = m
					End If
				End If
			End If
		Next

		Return retModul
	End Function

#End Region


End Class
End Namespace
