' Works out the parts of the roof surface as System.Drawing regions in millimetres: the border
' strip, the valid inner area, and free areas that remain once PV modules and obstacles
' (Störobjekte) are cut away. Every method starts from the shared roof outline, built from
' m_RoofpointsControls, from GetRegion, or from the m_Roof*_mm bounds, and then reads
' m_ListePVModule and m_ListeStoerObjekte. GetRegionRand depends on GetRegionValidReal, and
' GetRegionFreeRealInclusiveRand depends on GetRegionValidRealInclusiveRand. The two free-area
' methods also show or hide context-menu entries as a side effect.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Verschattung

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
	Implements IControlMultiLanguage

#Region "Member Variablen"

    ' Normale einfache Dachfläche ohne eine Linie verhält sich wie eine einfache Box

#End Region

#Region "Eigenschaften"

#End Region

#Region "Konstruktor"


#End Region

	''' <summary>
	''' The border is the whole roof region minus the inner area that GetRegionValidReal returns
	''' with its default arguments, so any change to the margins there changes this strip as well.
	''' </summary>
	Private Function GetRegionRand() As Region
		Dim returnvalue As Region
		Dim RoofRegion As Region = Me.GetRegion
		returnvalue = RoofRegion

		' Rand gesamt
		returnvalue = Me.GetRegion
		' Rand abziehen
		returnvalue.Exclude(Me.getRegionValidReal)

        Return returnvalue
	End Function

	'''''''''''''''''''''''''''''''
	' alle Regions für Verschattung
	Private Function GetRegionFree() As Region
		Dim returnvalue As Region

		Dim index As Integer

		' freie Fläche beginnt bei der Dachfläche aus Punkten
		returnvalue = New Region(Me.GetRegion.GetRegionData)

		' Störobjekte abziehen
		For index = 0 To m_ListeStoerObjekte.Count - 1
			' Obstacles are subtracted with GetRegion(0, 0), not GetRealRegion as in
			' GetRegionFreeRealInclusiveRand.
			returnvalue.Exclude(m_ListeStoerObjekte(index).GetRegion(0, 0))
		Next

		' PV-Module abziehen
		For index = 0 To m_ListePVModule.Count - 1
			' The False passed as the last argument is used the same way for every PV-module
			' exclusion in this class.
			returnvalue.Exclude(Me.GetRegionPolygon(m_ListePVModule(index).getPointsInMM, m_ListePVModule(index).sizeInMM, m_ListePVModule(index).angle_deg, False))
		Next

		Return returnvalue
	End Function

	''' <summary>
	''' Builds the plain roof polygon from the millimetre positions of the roof point controls, with
	''' no margin removed.
	''' </summary>
	Private Function GetRegionValidRealInclusiveRand() As Region
		Dim returnvalue As Region
		Dim index As Integer
		Dim PointsRoof() As PointF
		Dim GraphPath As Drawing2D.GraphicsPath
		Dim RegionProjekt As Region

		Dim RegionResult As New Region
		Try
			' Anzahl der Punkte der Region feststellen
			ReDim PointsRoof(Me.m_RoofpointsControls.Count - 1)

			For index = 0 To Me.m_RoofpointsControls.Count - 1
				PointsRoof(index) = Me.m_RoofpointsControls(index).positionInMM
			Next

			GraphPath = New Drawing2D.GraphicsPath
			' A count of three or fewer points (upper bound ≤ 2) skips the polygon and returns the
			' default-constructed RegionResult.
			If PointsRoof.GetUpperBound(0) <= 2 Then
				returnvalue = RegionResult
				Return returnvalue
			End If
			GraphPath.AddPolygon(PointsRoof)
			RegionProjekt = New Region(GraphPath)
			RegionResult = New Region(RegionProjekt.GetRegionData)

		Catch ex As Exception
			' On any exception the caller gets whatever RegionResult held at that moment, either
			' the default region or the finished copy.
			returnvalue = RegionResult
			Return returnvalue
		End Try
		Return RegionResult
	End Function

	' Freie Region beinhaltet alle Flächen die wieder frei sind.
	Private Function GetRegionFreeRealInclusiveRand() As Region
		Dim returnvalue As New Region
		Dim indexPVModul As Integer
		Dim index As Integer
		' Starts from the full polygon including the border and removes PV modules and then
		' obstacles, so what remains is roof area not covered by either.
		Dim freeRegion As Region = Me.GetRegionValidRealInclusiveRand

		returnvalue = New Region(freeRegion.GetRegionData)

		'Alle Flächen des Daches finden, die frei sind
		For indexPVModul = 0 To Me.m_ListePVModule.Count - 1
			returnvalue.Exclude(Me.GetRegionPolygon(Me.m_ListePVModule(indexPVModul).getPointsInMM, Me.m_ListePVModule(indexPVModul).sizeInMM, Me.m_ListePVModule(indexPVModul).angle_deg, False))
		Next

		For index = 0 To Me.m_ListeStoerObjekte.Count - 1
			' Obstacles are taken from GetRealRegion here, whereas GetRegionFree and
			' GetRegionFreeVirtual use GetRegion.
			returnvalue.Exclude(Me.m_ListeStoerObjekte(index).GetRealRegion(0, 0))
		Next

		' Nur als relevant anzeigen , wenn auch PVModule vorhanden sind.
		If Not Me.m_ListePVModule Is Nothing AndAlso Me.m_ListePVModule.Count > 0 Then
			' The menu entry is shown only while at least one PV module exists, and this runs
			' every time the region is computed.
			Me.SetMenuItemVisible(ClRoofMenuHandler.ContextEntry.RendERRoofArea.ToString, True, Nothing)
		Else
			Me.SetMenuItemVisible(ClRoofMenuHandler.ContextEntry.RendERRoofArea.ToString, False, Nothing)
		End If

		Return returnvalue
	End Function

	''' <summary>
	''' Liefert die valid region. 
	''' </summary>
    Public Function GetRegionValidReal(Optional p_minRand_cm As Decimal = CDec(0), Optional ByVal p_OhneRand As Boolean = False) As Region
        ' Shrinks the roof polygon by a margin on each side: one copy is shifted right and one
        ' left and the two are intersected, one copy is shifted down and one up and those are
        ' intersected, then both results are intersected.
        Dim ReturnValue As Region
        Dim index As Integer
        Dim PointsRoof() As Point
        Dim GraphPath As Drawing2D.GraphicsPath
        Dim RegionProjekt As Region
        Dim RegionTmp As Region

        Dim RadiusX As Single

        Dim RadiusY As Single
        Dim minRadiusX As Single
        Dim minRadiusY As Single

        Dim RegionResult As New Region
        Dim RegionTemp2 As Region
        Dim RegionTemp3 As Region
        Dim RegionTemp4 As Region
        Dim RegionY As Region
        Dim RegionInnen As Region
        Dim RegionX As Region
        Dim RegionRand As Region
        Dim CorrektionFac As Single

		Try
			ReDim PointsRoof(Me.m_RoofpointsControls.Count - 1)

			For index = 0 To Me.m_RoofpointsControls.Count - 1
				PointsRoof(index) = Me.m_RoofpointsControls(index).positionInMM
			Next

			GraphPath = New Drawing2D.GraphicsPath
			If PointsRoof.GetUpperBound(0) <= 2 Then
				ReturnValue = RegionResult
				Return ReturnValue
			End If
			GraphPath.AddPolygon(PointsRoof)
			' Normale Region
			RegionProjekt = New Region(GraphPath)

			' Erstellen der Fläche roofarea durch diverse Flächenabzüge
			RegionResult = New Region(RegionProjekt.GetRegionData)

			' Dachfläche um den Rand auf Minimum reduzieren, wenn angefordert
			RadiusX = Me.getXMin * 10
			' Each side gets its own margin, taken from getXMin, getXMax, getYMin and getYMax and
			' scaled by 10, the same factor that turns p_minRand_cm into millimetres.
			minRadiusX = Me.getXMax * 10
			RadiusY = Me.getYMin * 10
			minRadiusY = Me.getYMax * 10

			' A side whose value is 0, or every side when p_OhneRand is set, falls back to
			' p_minRand_cm × 10; for example, 25 cm gives a 250 mm shift.
			If RadiusX = 0 OrElse p_OhneRand Then
				RadiusX = p_minRand_cm * 10
			End If

			If minRadiusX = 0 OrElse p_OhneRand Then
				minRadiusX = p_minRand_cm * 10
			End If

			If RadiusY = 0 OrElse p_OhneRand Then
				RadiusY = p_minRand_cm * 10
			End If

			If minRadiusY = 0 OrElse p_OhneRand Then
				minRadiusY = p_minRand_cm * 10
			End If

			RegionTmp = New Region(RegionProjekt.GetRegionData)
			RegionTemp2 = New Region(RegionProjekt.GetRegionData)
			RegionTemp3 = New Region(RegionProjekt.GetRegionData)
			RegionTemp4 = New Region(RegionProjekt.GetRegionData)
			CorrektionFac = 0

			' Rand korrektur anwenden
			RegionTmp.Translate(CSng(Math.Ceiling(RadiusX)), CorrektionFac)
			' Example: a roof spanning x = 0..10000 with RadiusX = 500 and minRadiusX = 300 gives
			' copies at 500..10500 and -300..9700, whose intersection is 500..9700, so the left
			' border is 500 and the right border is 300.
			RegionTemp2.Translate(-CSng(Math.Round(minRadiusX)), CorrektionFac)
			RegionTemp3.Translate(CorrektionFac, CSng(Math.Round(RadiusY)))
			RegionTemp4.Translate(CorrektionFac, -CSng(Math.Ceiling(minRadiusY)))

			' RegionX, RegionY and RegionInnen are references to RegionTmp and RegionTemp3, not
			' new regions, so each Intersect changes those objects in place.
			RegionX = RegionTmp
			RegionX.Intersect(RegionTemp2)
			RegionY = RegionTemp3
			RegionY.Intersect(RegionTemp4)
			RegionInnen = RegionX
			RegionInnen.Intersect(RegionY)

			' Rand ermitteln
			RegionRand = New Region(RegionProjekt.GetRegionData)
			' XOR with the full roof gives everything outside the eroded interior, and that strip
			' is then removed from RegionResult.
			RegionRand.Xor(RegionInnen)

			' The Dispose calls must come after the Xor, because RegionInnen is the same object as
			' RegionTmp.
			RegionTmp.Dispose()
			RegionTemp2.Dispose()
			RegionTemp3.Dispose()
			RegionTemp4.Dispose()
			RegionX.Dispose()
			RegionY.Dispose()

			' Rand abziehen
			RegionResult.Exclude(RegionRand)
		Catch ex As Exception
			' On an exception the result reflects only the steps completed before it was thrown.
			ReturnValue = RegionResult
			Return ReturnValue
		End Try
		Return RegionResult

	End Function

    Public Function GetRegionFreeVirtual() As Region
        Dim RegionRealValid As Region
        Dim RegionRoof As Region
        Dim RegionFreeVirtual As Region
        Dim IndexStoerung As Integer
        Dim IndexPVModul As Integer
		Dim RoofRect As Rectangle


        RegionFreeVirtual = New Region

        'Dachfläche erzeugen
        RoofRect = New Rectangle(CInt(m_RoofLeft_mm), CInt(m_RoofTop_mm), CInt(Me.RoofRight_mm - Me.RoofLeft_mm), CInt(m_RoofBottom_mm - m_RoofTop_mm))
        ' Uses the axis-aligned bounding rectangle from the m_Roof*_mm fields rather than the
        ' point polygon, so corners outside a sloped outline count as free.
        RegionRoof = New Region(RoofRect)
        RegionFreeVirtual = New Region(RegionRoof.GetRegionData)

        'Alle Flächen des Daches finden, die frei sind
        ' PV-Module abziehen
        RegionRealValid = New Region
        For IndexPVModul = 0 To Me.m_ListePVModule.Count - 1
            ' The variable is reassigned on every pass, so only the region from the last pass, or
            ' the initial New Region when there are no modules, reaches the Dispose below.
            RegionRealValid = Me.GetRegionPolygon(Me.m_ListePVModule.Item(IndexPVModul).getPointsInMM, Me.m_ListePVModule.Item(IndexPVModul).sizeInMM, Me.m_ListePVModule.Item(IndexPVModul).angle_deg, False)
            RegionFreeVirtual.Exclude(RegionRealValid)
        Next
        RegionRealValid.Dispose()
        RegionRealValid = Nothing

        ' Alle Störungen, welche reell sind abziehen: ihr Umriss in cm (GetRegion) als Streifen in mm wie die Dachfläche
        ' (ein Umriss als Pfad neben dem Rechteck in mm überschritte die Flächengrenze von Mono's GDI+)
        For IndexStoerung = 0 To Me.m_ListeStoerObjekte.Count - 1

            ' Each scan rectangle is scaled from cm to mm; for example, a strip at (20, 30) of
            ' size 5 × 4 becomes (200, 300) of size 50 × 40.
            For Each Streifen As RectangleF In Me.m_ListeStoerObjekte(IndexStoerung).GetRegion(0, 0).GetRegionScans(New System.Drawing.Drawing2D.Matrix())
                RegionFreeVirtual.Exclude(New RectangleF(Streifen.X * 10, Streifen.Y * 10, Streifen.Width * 10, Streifen.Height * 10))
            Next

        Next

        ' Nur als relevant anzeigen , wenn auch PVModule vorhanden sind.
        If Not Me.m_ListePVModule Is Nothing AndAlso Me.m_ListePVModule.Count > 0 Then
            ' Both the roof-area and free-area menu entries follow the presence of PV modules.
            Me.SetMenuItemVisible(ClRoofMenuHandler.ContextEntry.RendERRoofArea.ToString, True, Nothing)
            Me.SetMenuItemVisible(ClRoofMenuHandler.ContextEntry.RendERFreeArea.ToString, True, Nothing)
        Else
            Me.SetMenuItemVisible(ClRoofMenuHandler.ContextEntry.RendERRoofArea.ToString, False, Nothing)
            Me.SetMenuItemVisible(ClRoofMenuHandler.ContextEntry.RendERFreeArea.ToString, False, Nothing)
        End If

		Return RegionFreeVirtual
	End Function

End Class
