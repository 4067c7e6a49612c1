' Produces the largest and smallest edge-area and middle-area CpE10 value for a roof angle given
' in degrees. Each public function asks a private helper for a fixed set of table values. That
' helper maps the angle to a band index with alphanl, loads the 0° and 90° flow tables from
' semicolon-separated resource text via einlesen, and calls getCPE10WertBereich once per column.
' getCPE10WertBereich either reads a value directly from a row or interpolates linearly between
' two neighbouring rows. Nothing is cached or shared, so every call parses the resource tables
' again.
Imports System.IO

Public Class SatteldachBerechnung

	''' <summary>
	''' A private constructor keeps the class from being instantiated, since all members are Shared.
	''' </summary>
	Private Sub New()
	End Sub

#Region "Windlast Sh:Druckbeiwerte"

#Region "Randbereich"

	''' <summary>
	''' Bestimmt den maximalen Randbereich CpE10 
	''' </summary>
	''' <param name="p_alpha_Grad"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function bestimmeMaximumRandbereich(p_alpha_Grad As Decimal) As Decimal
		' Starting at Decimal.MinValue lets the first list value replace it; the helper always
		' returns eight values, so this start value is never returned.
		Dim res = Decimal.MinValue
		For Each wert As Decimal In getWerteListeRandbereich(p_alpha_Grad)
			If wert > res Then
				res = wert
			End If
		Next
		Return res
	End Function

	''' <summary>
	''' Bestimmt den minimalen Randbereich CpE10 
	''' </summary>
	''' <param name="p_alpha_Grad"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function bestimmeMinimumRandbereich(p_alpha_Grad As Decimal) As Decimal
		' Mirror of the maximum search: Decimal.MaxValue is replaced by the first of the eight
		' values.
		Dim res = Decimal.MaxValue
		For Each wert As Decimal In getWerteListeRandbereich(p_alpha_Grad)
			If wert < res Then
				res = wert
			End If
		Next
		Return res
	End Function

#End Region

#Region "Mittelbereich"

	''' <summary>
	''' Bestimmt den maximalen Mittelbereich CpE10 
	''' </summary>
	''' <param name="p_alpha_Grad"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function bestimmeMaximumMittelbereich(p_alpha_Grad As Decimal) As Decimal
		' Same scan over the seven middle-area values.
		Dim res = Decimal.MinValue
		For Each wert As Decimal In getWerteListeMittelbereich(p_alpha_Grad)
			If wert > res Then
				res = wert
			End If
		Next
		Return res
	End Function

	''' <summary>
	''' Bestimmt den minimalen Mittelbereich CpE10 
	''' </summary>
	''' <param name="p_alpha_Grad"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function bestimmeMinimumMittelbereich(p_alpha_Grad As Decimal) As Decimal
		' Same scan over the seven middle-area values, keeping the smallest.
		Dim res = Decimal.MaxValue
		For Each wert As Decimal In getWerteListeMittelbereich(p_alpha_Grad)
			If wert < res Then
				res = wert
			End If
		Next
		Return res
	End Function

#End Region

	''' <summary>
	''' Collects the seven middle-area candidates: columns 6 and 8 of the 0° table and column 8 of
	''' the 90° table at the band index and at the band index plus 0.5, plus column 6 of the 90°
	''' table at the band index only.
	''' </summary>
	Private Shared Function getWerteListeMittelbereich(p_alpha_Grad As Decimal) As Decimal()
		Dim cpe0GradSpalte6 As Decimal
		Dim cpe90GradSpalte6 As Decimal
		Dim cpe0GradSpalte8 As Decimal
		Dim cpe90GradSpalte8 As Decimal
		Dim cpe0GradSpalte6Zwischenwert As Decimal
		Dim cpe0GradSpalte8Zwischenwert As Decimal
		Dim cpe90GradSpalte8Zwischenwert As Decimal
		Dim auatmpl As Decimal
		Dim werteliste As Decimal(,)
		Dim result As Decimal()

		' The band index selects rows by column 0 of the table, e.g. 20° gives band 4, and 4.5 for
		' the intermediate rows.
		auatmpl = alphanl(p_alpha_Grad)

		'Anströmrichtung 0 Grad
		werteliste = DruckbeiwerteAnstroemRichtung0GradLinksEinlesen()
		cpe0GradSpalte6 = CDec(getCPE10WertBereich(auatmpl, 1, 6, werteliste, p_alpha_Grad))
		' The +0.5 lookup reads the rows whose column 0 holds a half-step index, next to the row
		' for the band itself.
		cpe0GradSpalte6Zwischenwert = CDec(getCPE10WertBereich(CDec(auatmpl + 0.5), 1, 6, werteliste, p_alpha_Grad))
		cpe0GradSpalte8 = CDec(getCPE10WertBereich(auatmpl, 1, 8, werteliste, p_alpha_Grad))
		cpe0GradSpalte8Zwischenwert = CDec(getCPE10WertBereich(CDec(auatmpl + 0.5), 1, 8, werteliste, p_alpha_Grad))

		'Anströmrichtung 90 Grad
		werteliste = DruckbeiwerteAnstroemRichtung90GradLinksEinlesen()
		' werteliste now holds the 90° table; here only column 8 is also read at the half-step
		' index.
		cpe90GradSpalte6 = CDec(getCPE10WertBereich(auatmpl, 1, 6, werteliste, p_alpha_Grad))
		cpe90GradSpalte8 = CDec(getCPE10WertBereich(auatmpl, 1, 8, werteliste, p_alpha_Grad))
		cpe90GradSpalte8Zwischenwert = CDec(getCPE10WertBereich(CDec(auatmpl + 0.5), 1, 8, werteliste, p_alpha_Grad))

		' New Decimal(6) gives upper bound 6, so seven slots, indices 0 to 6.
		result = New Decimal(6) {}
		result(0) = cpe0GradSpalte6
		result(1) = cpe0GradSpalte6Zwischenwert
		result(2) = cpe0GradSpalte8
		result(3) = cpe0GradSpalte8Zwischenwert
		result(4) = cpe90GradSpalte6
		result(5) = cpe90GradSpalte8
		result(6) = cpe90GradSpalte8Zwischenwert

		Return result
	End Function

	''' <summary>
	''' Edge-area candidates: columns 2, 4 and 10 of the 0° table at the band index and the
	''' half-step index, and columns 2 and 4 of the 90° table at the band index only.
	''' </summary>
	Private Shared Function getWerteListeRandbereich(p_alpha_Grad As Decimal) As Decimal()
		Dim cpe0GradSpalte2 As Decimal
		Dim cpe90GradSpalte2 As Decimal
		Dim cpe0GradSpalte4 As Decimal
		Dim cpe90GradSpalte4 As Decimal
		Dim cpe0GradSpalte10 As Decimal
		Dim cpe0GradSpalte2Zwischenwert As Decimal
		Dim cpe0GradSpalte4Zwischenwert As Decimal
		Dim cpe0GradSpalte10Zwischenwert As Decimal
		Dim auatmpl As Decimal
		Dim werteliste As Decimal(,)
		Dim result As Decimal()

		auatmpl = alphanl(p_alpha_Grad)

		'Anströmrichtung 0 Grad
		werteliste = DruckbeiwerteAnstroemRichtung0GradLinksEinlesen()
		cpe0GradSpalte2 = CDec(getCPE10WertBereich(auatmpl, 1, 2, werteliste, p_alpha_Grad))
		cpe0GradSpalte2Zwischenwert = CDec(getCPE10WertBereich(CDec(auatmpl + 0.5), 1, 2, werteliste, p_alpha_Grad))
		cpe0GradSpalte4 = CDec(getCPE10WertBereich(auatmpl, 1, 4, werteliste, p_alpha_Grad))
		cpe0GradSpalte4Zwischenwert = CDec(getCPE10WertBereich(CDec(auatmpl + 0.5), 1, 4, werteliste, p_alpha_Grad))
		cpe0GradSpalte10 = CDec(getCPE10WertBereich(auatmpl, 1, 10, werteliste, p_alpha_Grad))
		cpe0GradSpalte10Zwischenwert = CDec(getCPE10WertBereich(CDec(auatmpl + 0.5), 1, 10, werteliste, p_alpha_Grad))

		'Anströmrichtung 90 Grad
		werteliste = DruckbeiwerteAnstroemRichtung90GradLinksEinlesen()
		cpe90GradSpalte2 = CDec(getCPE10WertBereich(auatmpl, 1, 2, werteliste, p_alpha_Grad))
		cpe90GradSpalte4 = CDec(getCPE10WertBereich(auatmpl, 1, 4, werteliste, p_alpha_Grad))

		' New Decimal(7) gives eight slots, indices 0 to 7.
		result = New Decimal(7) {}
		result(0) = cpe0GradSpalte2
		result(1) = cpe0GradSpalte2Zwischenwert
		result(2) = cpe0GradSpalte4
		result(3) = cpe0GradSpalte4Zwischenwert
		result(4) = cpe0GradSpalte10
		result(5) = cpe0GradSpalte10Zwischenwert
		result(6) = cpe90GradSpalte2
		result(7) = cpe90GradSpalte4

		Return result
	End Function

	''' <summary>
	''' Liefert den Basiswert zum Indexwert aus der Auswertetabelle ausgehend von der Spalte Allgemein für die Anströmrichtung.
	''' </summary>
	''' <param name="p_indexBasiswert"></param>
	''' <param name="p_SpaltenindexGradZahl"></param>
	''' <param name="p_SpaltenIndexCPEWert"></param>
	''' <param name="p_werteliste"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function getCPE10WertBereich(ByVal p_indexBasiswert As Decimal, ByVal p_SpaltenindexGradZahl As Integer, ByVal p_SpaltenIndexCPEWert As Integer, ByVal p_werteliste As Object, ByVal p_alpha_Grad As Decimal) As Object
		' If no row matches in the direct branch, result keeps its default of 0.
		Dim result As Decimal
		Dim loop0 As Integer
		Dim cpeWertOben, cpeWertUnten, gradWertOben, gradWertUnten As Decimal
		Dim loop1, loop2, loop3, loop4 As Integer

		' At exactly 0° or 75° the value is taken from the row as it stands, with no
		' interpolation.
		If p_alpha_Grad = 0 OrElse p_alpha_Grad = 75 Then
			'Wert direkt aus der Tabelle übernehmen
			For loop0 = 0 To CType(p_werteliste, Array).GetUpperBound(0)
				' A direct match needs both the angle in column 1 and the band index in column 0,
				' and the first such row wins.
				If CDec(p_werteliste(loop0, 1)) = p_alpha_Grad AndAlso CDec(p_werteliste(loop0, 0)) = p_indexBasiswert Then
					result = CDec(p_werteliste(loop0, p_SpaltenIndexCPEWert))
					Exit For
				End If
			Next loop0
		Else
			'CPE-Wert zum folgenden Basiswert suchen
			For loop1 = 0 To CType(p_werteliste, Array).GetUpperBound(0)
				' The interpolation needs a row for the next index (p_indexBasiswert + 1) and one
				' for the index itself, with different angles in column 1. The first row found for
				' each index is used.
				If CDec(p_werteliste(loop1, 0)) = p_indexBasiswert + 1 Then
					cpeWertOben = CDec(p_werteliste(loop1, p_SpaltenIndexCPEWert))
					Exit For
				End If
			Next loop1

			'CPE-Wert zum Basiswert suchen
			For loop2 = 0 To CType(p_werteliste, Array).GetUpperBound(0)
				If CDec(p_werteliste(loop2, 0)) = p_indexBasiswert Then
					cpeWertUnten = CDec(p_werteliste(loop2, p_SpaltenIndexCPEWert))
					Exit For
				End If
			Next loop2

			'Gradzahl zum folgenden Basiswert suchen
			For loop3 = 0 To CType(p_werteliste, Array).GetUpperBound(0)
				If CDec(p_werteliste(loop3, 0)) = p_indexBasiswert + 1 Then
					gradWertOben = CDec(p_werteliste(loop3, p_SpaltenindexGradZahl))
					Exit For
				End If
			Next loop3

			'Gradzahl zum Basiswert suchen
			For loop4 = 0 To CType(p_werteliste, Array).GetUpperBound(0)
				If CDec(p_werteliste(loop4, 0)) = p_indexBasiswert Then
					gradWertUnten = CDec(p_werteliste(loop4, p_SpaltenindexGradZahl))
					Exit For
				End If
			Next loop4

			'lineare Interpolation zwischen den beiden Basiswerten
			result = (cpeWertOben - cpeWertUnten) / (gradWertOben - gradWertUnten) * (p_alpha_Grad - gradWertUnten) + cpeWertUnten
		End If

		' Interpolation example: suppose the index row has 5° with -1.0 and the next-index row has
		' 10° with -0.6. Then 7.5° gives (-0.6 - -1.0) / (10 - 5) * (7.5 - 5) + -1.0 = -0.8.
		Return result
	End Function
#End Region


#Region "einlesen von xml"

	Private Shared Function DruckbeiwerteAnstroemRichtung0GradLinksEinlesen() As Decimal(,)
		' The resource text is parsed into a Decimal matrix by einlesen on every call.
		Dim ressource As String = My.Resources.Resourcen.SatteldachLinks0Grad
		Return einlesen(ressource)
	End Function

	Private Shared Function DruckbeiwerteAnstroemRichtung90GradLinksEinlesen() As Decimal(,)
		Dim ressource As String = My.Resources.Resourcen.SatteldachLinks90Grad
		Return einlesen(ressource)
	End Function

	Private Shared Function DruckbeiwerteAnstroemRichtung0GradRechtsEinlesen() As Decimal(,)
		Dim ressource As String = My.Resources.Resourcen.SatteldachRechts0Grad
		Return einlesen(ressource)
	End Function

	Private Shared Function DruckbeiwerteAnstroemRichtung90GradRechtsEinlesen() As Decimal(,)
		Dim ressource As String = My.Resources.Resourcen.SatteldachRechts90Grad
		Return einlesen(ressource)
	End Function

	''' <summary>
	''' Turns semicolon-separated text into a Decimal matrix with one row per data line and one
	''' column per field, except the last field of each line.
	''' </summary>
	Private Shared Function einlesen(p_Liste) As Decimal(,)
		Dim format As Globalization.NumberFormatInfo
		Dim destArray As Decimal(,)
		Dim sRead As StringReader
		Dim line As String
		Dim dataListTmp As List(Of String)
		Dim line2 As String
		Dim i As Int32
		Dim lineData() As String
		Dim u As Int32
		Dim deckelParsen As Decimal
		Dim tmpaplhaWert As Decimal

		sRead = New StringReader(p_Liste)
		dataListTmp = New List(Of String)

		'nur Zeilen mit einem Zahlenwert in der zweiten Spalte übernehmen
		Do
			line = sRead.ReadLine
			If line Is Nothing Then Exit Do
			' Only the second field decides whether a line is data, so header or label lines whose
			' second field is not numeric are dropped.
			line2 = line.Split(";"c)(1)
			If Decimal.TryParse(line2, tmpaplhaWert) Then
				dataListTmp.Add(line)
			End If
		Loop

		' With no data line at all, Nothing is returned instead of an empty matrix.
		If dataListTmp.Count = 0 Then
			Return Nothing
		End If

		' The column count comes from the first data line: a line with 12 fields gives columns 0
		' to 10, so the field after the last semicolon is not stored.
		ReDim destArray(dataListTmp.Count - 1, dataListTmp(0).Split(";"c).Length - 2)

		' Values are parsed with "." as decimal separator whatever the current culture, e.g.
		' "-0.6" gives -0.6.
		format = New Globalization.NumberFormatInfo()
		format.NumberDecimalSeparator = "."

		For i = 0 To dataListTmp.Count - 1
			lineData = dataListTmp(i).Split(";"c)
			For u = 0 To lineData.Length - 2
				If Not String.IsNullOrEmpty(u) Then
					' A field that does not parse, such as an empty one, is stored as 0.
					If Not Decimal.TryParse(lineData(u), Globalization.NumberStyles.Any, format, deckelParsen) Then
						deckelParsen = 0
					End If
				Else
					deckelParsen = 0
				End If
				destArray(i, u) = deckelParsen
			Next
		Next

		Return destArray
	End Function

#End Region


#Region "Winkelbereiche"
	''' <summary>
	''' Maps an angle to a band index: [0,5)→1, [5,10)→2, [10,15)→3, [15,30)→4, [30,45)→5,
	''' [45,60)→6, [60,75)→7, [75,85)→8. Each lower bound is inclusive and each upper bound
	''' exclusive, so 15 gives 4.
	''' </summary>
	Private Shared Function alphanl(alpha) As Integer
		If (alpha >= 0 And alpha < 5) Then Return 1
		If (alpha >= 5 And alpha < 10) Then Return 2
		If (alpha >= 10 And alpha < 15) Then Return 3
		If (alpha >= 15 And alpha < 30) Then Return 4
		If (alpha >= 30 And alpha < 45) Then Return 5
		If (alpha >= 45 And alpha < 60) Then Return 6
		If (alpha >= 60 And alpha < 75) Then Return 7
		' Angles below 0 or from 85 upward match no band and fall through, returning the Integer
		' default 0.
		If (alpha >= 75 And alpha < 85) Then Return 8
	End Function

	Private Shared Function alphanr(alpha) As Integer
		If (alpha >= 0 And alpha < 5) Then Return 1
		If (alpha >= 5 And alpha < 10) Then Return 2
		If (alpha >= 10 And alpha < 15) Then Return 3
		If (alpha >= 15 And alpha < 30) Then Return 4
		If (alpha >= 30 And alpha < 45) Then Return 5
		If (alpha >= 45 And alpha < 60) Then Return 6
		If (alpha >= 60 And alpha < 75) Then Return 7
		If (alpha >= 75 And alpha < 85) Then Return 8
	End Function

#End Region

End Class
