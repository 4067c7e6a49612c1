' Computes roof-drawing shadows by sampling sun positions at points in time and projecting each
' shading object's 3D outline into a flat 2D shadow polygon. The doCalcShading overloads are the
' core. They ask the sun algorithm for azimuth and elevation, get the object's anticlockwise 3D
' points in metres, pass both to berechneSchatten_bogenmass and wrap the result in a Shadow. The
' time-step and time-period functions repeat that core over a list of times or a fixed minute
' step, keeping only shadows that Shadow.isEmpty does not reject for the given Graphics.
' calcVerschattung builds the time list, runs it over every object and reports through the clear
' and set delegates, while the Quick variant paints each shadow onto the Graphics as it goes.
' Angles enter the calcVerschattung entry points in degrees and are converted once to radians, the
' _bogenmass form the inner functions expect.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Global.Galnelio.Zeichnung.Verschattung

	Public Module ModVerschattung

		''' <summary>
		''' Callback that resets the drawn shadows and legend. The calcVerschattung functions call
		''' it with False before they compute, and with True afterwards only when no shadow was
		''' produced.
		''' </summary>
		Public Delegate Sub delegateClearSchattenUndLegende(p_NeuZeichnen As Boolean)
		''' <summary>
		''' Callback that hands a finished shadow list to the drawing together with a title and a
		''' time text. Every call in this module passes add True, saveUndoStep True and
		''' deleteIfEmptyList False.
		''' </summary>
		Public Delegate Sub delegateSetSchattenUndLegende(p_Title As String, p_Time As String, p_list As List(Of Galnelio.Dachzeichnung.Data.Shadow), p_add As Boolean, p_saveUndoStep As Boolean, p_deleteIfEmptyList As Boolean)
		''' <summary>
		''' Progress callback taking the point in time that doCalcShadingTimePeriodQuick is about to
		''' compute. The Quick routine invokes it without a null check, so callers must supply it.
		''' </summary>
		Public Delegate Sub writeCurrentDateOfShadow(p_currentDate As Date)

		''' <summary>
		''' Builds the shading ID string for a roof object from its numeric ID, for example ID 3
		''' gives "id_Dach_3".
		''' </summary>
		Public Function getShadyIDDachobjekt(p_ID As Integer) As String
			Return "id_Dach_" + p_ID.ToString()
		End Function

		''' <summary>
		''' Builds the shading ID for a disturbing object, for example ID 7 gives
		''' "id_DisturbObject_7".
		''' </summary>
		Public Function getShadyIDDisturbObject(p_ID As Integer) As String
			Return "id_DisturbObject_" + p_ID.ToString()
		End Function

		''' <summary>
		''' Index -1 means no index and is never appended. ID 5 alone gives "id_PVModulRow_5", and
		''' ID 5 with index 2 gives "id_PVModulRow_5_2", so an index of exactly -1 cannot be
		''' encoded.
		''' </summary>
		Public Function getShadyIDPVModulRow(p_ID As Integer, Optional p_Index As Integer = -1) As String ' id_PVModulRow_p_ID oder wenn mit Index dann im Format id_PVModulRow_p_ID_p_Index
			Dim result As String
			result = "id_PVModulRow_" + p_ID.ToString()
			If p_Index <> -1 Then
				result += "_" + p_Index.ToString()
			End If
			Return result
		End Function

		''' <summary>
		''' Returns the key unchanged, with no lookup. Integer keys passed elsewhere in this module
		''' arrive as their digit text.
		''' </summary>
		Public Function getText(p_TextKey As String) As String
			Return p_TextKey
		End Function

		''' <summary>
		''' verschattet einen einzelnen PVModulRow von dem ggf. uebergebenen Ort.
		''' </summary>
		''' <param name="p_zeitZone">z.B. p_zeitZone = 1 (mitteleuropaeische Winterzeit) 
		''' oder p_zeitZone = 2 (mitteleuropaeische Sommerzeit), nun auch fuer andere Zeitzonen.
		''' Die Zeitpunkte sind dann immer in Sommerzeit oder Winterzeit.</param>
		''' <param name="p_ShadowTime">Uhrzeit und Datum der Verschattung für die die Sonnenposition berechnet werden soll</param>
		Public Function doCalcShading(p_zeitZone As Double,
													  p_geoBreitengrad_grad As Double,
													  p_geoLaengengrad_grad As Double,
													  p_VerschattungMinimaleElevationUeberHorizont_bogenmass As Double,
													  p_VerschattungMinimaleElevationUeberDach_bogenmass As Double,
													  p_SunAlgorithm As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
													  p_Ausrichtung_bogenmass As Double,
													  p_Neigung_bogenmass As Double,
													  p_HauptDachFirstHoehe_m As Double,
													  p_HauptDachBreite_m As Double,
													  p_HauptDachTiefe_m As Double,
													  p_IShady As Galnelio.Verschattung.IShady,
													  p_ShadowTime As Date,
													  p_istOstWest As Boolean) As Galnelio.Dachzeichnung.Data.Shadow
			' Both sun values are handed to SunPosition and then read back, so they hold whatever
			' azimuth and elevation that call leaves in them. The following code treats them as
			' degrees, because both go through rad before projection.
			Dim solarAzimuth As Double = Nothing
			Dim solarElevation As Double = Nothing '0=Horizont
			' Starts at 0 and is passed to berechneSchatten_bogenmass. Its value after that call
			' is what gets stored in the returned Shadow.
			Dim shadowLength As Double
			Dim listPoints_cm As List(Of PointF) = Nothing
			Dim points3D As Galnelio.Verschattung.Point3D()
			Dim istModulReiheOstSeite As Boolean
			Dim istModulReiheWestSeite As Boolean
			Dim istModulReiheQuerZumFirst As Boolean

			p_SunAlgorithm.SunPosition(solarAzimuth, solarElevation, p_ShadowTime, p_geoBreitengrad_grad, p_geoLaengengrad_grad, p_zeitZone)

			' Only module rows on an east-west roof take this branch. They pass their west-side
			' and east-side flags so the row's 3D points come from the matching roof half.
			If TypeOf p_IShady Is PVModulRow AndAlso p_istOstWest Then
				istModulReiheOstSeite = CType(p_IShady, PVModulRow).istModulReiheOstSeite
				istModulReiheWestSeite = CType(p_IShady, PVModulRow).istModulReiheWestSeite
				points3D = CType(p_IShady, PVModulRow).getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, istModulReiheWestSeite, istModulReiheOstSeite)
			ElseIf TypeOf p_IShady Is PVModulRow Then
				istModulReiheQuerZumFirst = CType(p_IShady, PVModulRow).istModulReiheQuerZumFirst
				points3D = CType(p_IShady, PVModulRow).getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass, False, istModulReiheQuerZumFirst)
			Else
				points3D = p_IShady.getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass)
			End If
			' The sun angles are converted to radians here, while roof orientation, tilt and both
			' minimum elevations must already be in radians. The result is the shadow outline in
			' centimetres as a list of points.
			listPoints_cm = Galnelio.Verschattung.ModTransformation.berechneSchatten_bogenmass( _
			  Galnelio.Helper.Math.rad(solarElevation), _
			  Galnelio.Helper.Math.rad(solarAzimuth), _
			  shadowLength, _
			  p_Ausrichtung_bogenmass, _
			  p_Neigung_bogenmass, _
			  p_VerschattungMinimaleElevationUeberHorizont_bogenmass, _
			  p_VerschattungMinimaleElevationUeberDach_bogenmass, _
			  p_ShadowTime, _
			  points3D)
			' The Shadow keeps the raw degree values of the sun position, not the radian values
			' used for projection. Its ID comes from the object itself, not from the getShadyID
			' helpers in this module.
			Return New Galnelio.Dachzeichnung.Data.Shadow(p_IShady.getShadyID(), p_ShadowTime, listPoints_cm, points3D, solarElevation, solarAzimuth, shadowLength)
		End Function

		''' <summary>
		''' verschattet das uebergebene Dachobjekt
		''' </summary>
		Public Function doCalcShading(p_zeitZone As Double,
													  p_geoBreitengrad_grad As Double,
													  p_geoLaengengrad_grad As Double,
													  p_VerschattungMinimaleElevationUeberHorizont_bogenmass As Double,
													  p_VerschattungMinimaleElevationUeberDach_bogenmass As Double,
													  p_SunAlgorithm As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
													  p_Ausrichtung_bogenmass As Double,
													  p_Neigung_bogenmass As Double,
													  p_HauptDachFirstHoehe_m As Double,
													  p_HauptDachBreite_m As Double,
													  p_HauptDachTiefe_m As Double,
													  p_IShady As Galnelio.Verschattung.IShady,
													  p_ShadowTime As Date,
													  p_DachEckpunkte As List(Of Galnelio.Dachzeichnung.Data.RoofPoint)) As Galnelio.Dachzeichnung.Data.Shadow
			Dim solarAzimuth As Double = 0
			Dim solarElevation As Double = 0
			Dim shadowLength As Double

			p_SunAlgorithm.SunPosition(solarAzimuth, solarElevation,
			  p_ShadowTime,
			  p_geoBreitengrad_grad,
			  p_geoLaengengrad_grad,
			  p_zeitZone)

			' Roof items need the roof corner points to build their 3D outline. Any other IShady
			' falls back to the plain interface call, and the corner list is then ignored.
			Dim dachObj As Galnelio.Dachzeichnung.Data.Item = TryCast(p_IShady, Galnelio.Dachzeichnung.Data.Item)
			Dim points3D As Galnelio.Verschattung.Point3D() = Nothing
			If dachObj Is Nothing Then
				points3D = p_IShady.getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m,
				   p_HauptDachBreite_m,
				   p_HauptDachTiefe_m,
				   p_Neigung_bogenmass)
			Else
				points3D = dachObj.getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m,
				   p_HauptDachBreite_m,
				   p_HauptDachTiefe_m,
				   p_Neigung_bogenmass,
				   p_DachEckpunkte)
			End If

			' Same projection as in the first overload. Only the way points3D was obtained
			' differs, and this overload has no east-west handling.
			Dim listPoints_cm As List(Of PointF) = Galnelio.Verschattung.ModTransformation.berechneSchatten_bogenmass( _
			  Galnelio.Helper.Math.rad(solarElevation), _
			  Galnelio.Helper.Math.rad(solarAzimuth), _
			  shadowLength, _
			  p_Ausrichtung_bogenmass, _
			  p_Neigung_bogenmass, _
			  p_VerschattungMinimaleElevationUeberHorizont_bogenmass, _
			  p_VerschattungMinimaleElevationUeberDach_bogenmass, _
			  p_ShadowTime, _
			  points3D)

			Return New Galnelio.Dachzeichnung.Data.Shadow(p_IShady.getShadyID(),
					p_ShadowTime,
					listPoints_cm,
					points3D,
					solarElevation,
					solarAzimuth,
					shadowLength)
		End Function

		''' <summary>
		''' Samples one object from start to end at a fixed minute step and keeps only non-empty
		''' shadows.
		''' </summary>
		Public Function doCalcShadingTimePeriod(p_zeitZone As Double,
														   p_geoBreitengrad_grad As Double,
														   p_geoLaengengrad_grad As Double,
														   p_VerschattungMinimaleElevationUeberHorizont_bogenmass As Double,
														   p_VerschattungMinimaleElevationUeberDach_bogenmass As Double,
														   p_SunAlgorithm As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
														   p_Ausrichtung_bogenmass As Double,
														   p_Neigung_bogenmass As Double,
														   p_HauptDachFirstHoehe_m As Double,
														   p_HauptDachBreite_m As Double,
														   p_HauptDachTiefe_m As Double,
														   p_IShady As Galnelio.Verschattung.IShady,
														   p_startDate As Date,
														   p_endDate As Date,
														   p_VerschattungSchrittweiteInMinuten As Double,
														   p_graphics As System.Drawing.Graphics,
														   p_istOstWest As Boolean) As List(Of Galnelio.Dachzeichnung.Data.Shadow)

			Dim result As New List(Of Galnelio.Dachzeichnung.Data.Shadow)
			Dim aktuellZeitpunkt As Date = p_startDate
			' The end check runs after each pass, so the start time is always computed even if it
			' already lies after the end. The end time itself is included when the steps land on
			' it: start 08:00, end 09:00 and step 30 give 08:00, 08:30 and 09:00, then 09:30 ends
			' the loop.
			Do
				Dim shade As Galnelio.Dachzeichnung.Data.Shadow = doCalcShading(p_zeitZone, _
																								  p_geoBreitengrad_grad, _
																								  p_geoLaengengrad_grad, _
																								  p_VerschattungMinimaleElevationUeberHorizont_bogenmass, _
																								  p_VerschattungMinimaleElevationUeberDach_bogenmass, _
																								  p_SunAlgorithm, _
																								  p_Ausrichtung_bogenmass, _
																								  p_Neigung_bogenmass, _
																								  p_HauptDachFirstHoehe_m, _
																								  p_HauptDachBreite_m, _
																								  p_HauptDachTiefe_m, _
																								  p_IShady, _
																								  aktuellZeitpunkt, _
																								  p_istOstWest)

				' Emptiness is judged with the Graphics passed in, so the same shadow may be kept
				' or dropped depending on the drawing surface.
				If Not Galnelio.Dachzeichnung.Data.Shadow.isEmpty(shade, p_graphics) Then
					result.Add(shade)
				End If
				' A step of zero or less never moves past the end date, so a positive step is a
				' precondition for the loop to end.
				aktuellZeitpunkt = DateAdd(DateInterval.Minute, p_VerschattungSchrittweiteInMinuten, aktuellZeitpunkt)
			Loop Until aktuellZeitpunkt > p_endDate
			Return result
		End Function

		''' <summary>
		''' Variant for a whole period over all objects that paints each shadow as soon as it is
		''' computed, instead of returning a list. The collected shadows go to the set callback only
		''' after the whole period is done.
		''' </summary>
		Public Sub doCalcShadingTimePeriodQuick(p_funcSetSchattenUndLegende As delegateSetSchattenUndLegende,
														  p_zeitZone As Double,
														  p_geoBreitengrad_grad As Double,
														  p_geoLaengengrad_grad As Double,
														  p_VerschattungMinimaleElevationUeberHorizont_bogenmass As Double,
														  p_VerschattungMinimaleElevationUeberDach_bogenmass As Double,
														  p_SunAlgorithm As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
														  p_Ausrichtung_bogenmass As Double,
														  p_Neigung_bogenmass As Double,
														  p_HauptDachFirstHoehe_m As Double,
														  p_HauptDachBreite_m As Double,
														  p_HauptDachTiefe_m As Double,
														  p_startDate As Date,
														  p_endDate As Date,
														  p_VerschattungSchrittweiteInMinuten As Double,
														  ByRef r_writeCurrentDate As writeCurrentDateOfShadow,
														  p_listAllIShady As List(Of Galnelio.Verschattung.IShady),
														  p_graphics As System.Drawing.Graphics,
														  p_TransformMatrixCMToPixel As System.Drawing.Drawing2D.Matrix,
														  p_istOstWest As Boolean)

			' Shadows are painted onto the Graphics passed in. Disposing it remains the caller's
			' job.
			Dim gMind As System.Drawing.Graphics = Nothing
			gMind = p_graphics

			Dim transformMatrix_px_per_cm As System.Drawing.Drawing2D.Matrix = p_TransformMatrixCMToPixel

			' With 1 here, zaehler Mod 1 is always 0, so the progress callback fires on every time
			' step.
			Dim mod_in_Tagen As Integer = 1

			Dim zaehler As Integer = 0
			Dim resultGesamt As New List(Of Galnelio.Dachzeichnung.Data.Shadow)
			Dim aktuellZeitpunkt As Date = p_startDate
			Do
				If zaehler Mod mod_in_Tagen = 0 Then
					r_writeCurrentDate.Invoke(aktuellZeitpunkt)
				End If
				zaehler += 1
				' For each time step, all objects are computed before the time advances. Painting
				' order is therefore time first, then object list order.
				For Each dach As Galnelio.Verschattung.IShady In p_listAllIShady

					Dim shade As Galnelio.Dachzeichnung.Data.Shadow = doCalcShading(p_zeitZone, _
																								  p_geoBreitengrad_grad, _
																								  p_geoLaengengrad_grad, _
																								  p_VerschattungMinimaleElevationUeberHorizont_bogenmass, _
																								  p_VerschattungMinimaleElevationUeberDach_bogenmass, _
																								  p_SunAlgorithm, _
																								  p_Ausrichtung_bogenmass, _
																								  p_Neigung_bogenmass, _
																								  p_HauptDachFirstHoehe_m, _
																								  p_HauptDachBreite_m, _
																								  p_HauptDachTiefe_m, _
																								  dach, _
																								  aktuellZeitpunkt, _
																								  p_istOstWest)

					If Not Galnelio.Dachzeichnung.Data.Shadow.isEmpty(shade, p_graphics) Then
						resultGesamt.Add(shade)
						' The stored centimetre region is cloned before the transform to pixels,
						' so the Shadow kept in resultGesamt keeps its centimetre coordinates.
						' Both clone and brush are disposed after each fill.
						Using shadowRegion_px As System.Drawing.Region = shade.ShadowRegion_cm.Clone()
							shadowRegion_px.Transform(transformMatrix_px_per_cm)
							' The colour comes from the sun elevation placed on a scale from 0 to
							' 90, so different times of day get different colours.
							Using shadowBrush As New System.Drawing.SolidBrush(Galnelio.Verschattung.Farbskala.getColor(shade.SolarHeight, 0, 90))
								gMind.FillRegion(shadowBrush, shadowRegion_px)
							End Using
						End Using
					End If
				Next
				' Same stepping rule as doCalcShadingTimePeriod: the start is always computed and
				' a positive step is needed for the loop to end.
				aktuellZeitpunkt = DateAdd(DateInterval.Minute, p_VerschattungSchrittweiteInMinuten, aktuellZeitpunkt)
			Loop Until aktuellZeitpunkt > p_endDate
			' The time text is built by String.Format from the text for key 2302, with the short
			' start and end dates as its two arguments.
			If p_funcSetSchattenUndLegende IsNot Nothing Then
				p_funcSetSchattenUndLegende.Invoke(getText(2236),
								   String.Format(getText(2302), p_startDate.ToShortDateString(), p_endDate.ToShortDateString()),
								   resultGesamt, True, True, False)
			End If
		End Sub

		''' <summary>
		''' Computes one object at each given time, using the east-west aware doCalcShading
		''' overload. Times whose shadow Shadow.isEmpty rejects are skipped, so the result can be
		''' shorter than p_listDate or empty.
		''' </summary>
		Public Function doCalcShadingTimeSteps(p_zeitZone As Double,
															p_geoBreitengrad_grad As Double,
															p_geoLaengengrad_grad As Double,
															p_VerschattungMinimaleElevationUeberHorizont_bogenmass As Double,
															p_VerschattungMinimaleElevationUeberDach_bogenmass As Double,
															p_SunAlgorithm As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
															p_Ausrichtung_bogenmass As Double,
															p_Neigung_bogenmass As Double,
															p_HauptDachFirstHoehe_m As Double,
															p_HauptDachBreite_m As Double,
															p_HauptDachTiefe_m As Double,
															p_IShady As Galnelio.Verschattung.IShady,
															p_listDate As List(Of Date),
															p_graphics As System.Drawing.Graphics,
															p_istOstWest As Boolean) As List(Of Galnelio.Dachzeichnung.Data.Shadow)
			Dim result As New List(Of Galnelio.Dachzeichnung.Data.Shadow)
			' Iterating over an array copy means the loop does not run over the caller's list
			' object itself.
			For Each time In p_listDate.ToArray
				Dim shade As Galnelio.Dachzeichnung.Data.Shadow = doCalcShading(p_zeitZone, _
																								  p_geoBreitengrad_grad, _
																								  p_geoLaengengrad_grad, _
																								  p_VerschattungMinimaleElevationUeberHorizont_bogenmass, _
																								  p_VerschattungMinimaleElevationUeberDach_bogenmass, _
																								  p_SunAlgorithm, _
																								  p_Ausrichtung_bogenmass, _
																								  p_Neigung_bogenmass, _
																								  p_HauptDachFirstHoehe_m, _
																								  p_HauptDachBreite_m, _
																								  p_HauptDachTiefe_m, _
																								  p_IShady, _
																								  time, _
																								  p_istOstWest)
				If (Not Galnelio.Dachzeichnung.Data.Shadow.isEmpty(shade, p_graphics)) Then

					result.Add(shade)
				End If
			Next
			Return result
		End Function

		''' <summary>
		''' Same as the other doCalcShadingTimeSteps, but it passes the roof corner points, so it
		''' uses the doCalcShading overload that handles roof items and has no east-west handling.
		''' </summary>
		Public Function doCalcShadingTimeSteps(p_zeitZone As Double,
															p_geoBreitengrad_grad As Double,
															p_geoLaengengrad_grad As Double,
															p_VerschattungMinimaleElevationUeberHorizont_bogenmass As Double,
															p_VerschattungMinimaleElevationUeberDach_bogenmass As Double,
															p_SunAlgorithm As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
															p_Ausrichtung_bogenmass As Double,
															p_Neigung_bogenmass As Double,
															p_HauptDachFirstHoehe_m As Double,
															p_HauptDachBreite_m As Double,
															p_HauptDachTiefe_m As Double,
															p_IShady As Galnelio.Verschattung.IShady,
															p_listDate As List(Of Date),
															p_graphics As System.Drawing.Graphics,
															p_DachEckpunkte As List(Of Galnelio.Dachzeichnung.Data.RoofPoint)) As List(Of Galnelio.Dachzeichnung.Data.Shadow)
			Dim result As New List(Of Galnelio.Dachzeichnung.Data.Shadow)
			' Iterating over an array copy means the loop does not run over the caller's list
			' object itself.
			For Each time In p_listDate.ToArray
				Dim shade As Galnelio.Dachzeichnung.Data.Shadow = doCalcShading(p_zeitZone, _
																								  p_geoBreitengrad_grad, _
																								  p_geoLaengengrad_grad, _
																								  p_VerschattungMinimaleElevationUeberHorizont_bogenmass, _
																								  p_VerschattungMinimaleElevationUeberDach_bogenmass, _
																								  p_SunAlgorithm, _
																								  p_Ausrichtung_bogenmass, _
																								  p_Neigung_bogenmass, _
																								  p_HauptDachFirstHoehe_m, _
																								  p_HauptDachBreite_m, _
																								  p_HauptDachTiefe_m, _
																								  p_IShady, _
																								  time, _
																								  p_DachEckpunkte)
				' Emptiness is judged against the Graphics passed in, as in the other overload.
				If (Not Galnelio.Dachzeichnung.Data.Shadow.isEmpty(shade, p_graphics)) Then

					result.Add(shade)
				End If

			Next
			Return result
		End Function

		''' <summary>
		''' </summary>
		''' <param name="p_zeitZone">z.B. p_zeitZone = 1 (mitteleuropaeische Winterzeit) 
		''' oder p_zeitZone = 2 (mitteleuropaeische Sommerzeit), nun auch fuer andere Zeitzonen.
		''' Die Zeitpunkte sind dann immer in Sommerzeit oder Winterzeit.</param>
		''' <param name="p_WunschMonatNr">hier hilfsweise auch für einen Tag idealerweise den 21 einen Monats </param>
		Public Function calcVerschattung(p_funcClearSchattenUndLegende As delegateClearSchattenUndLegende,
												 p_funcSetSchattenUndLegende As delegateSetSchattenUndLegende,
												 p_listAllIShady As List(Of Galnelio.Verschattung.IShady),
												 p_graphics As System.Drawing.Graphics,
												 p_zeitZone As Double,
												 p_geoBreitengrad_grad As Double,
												 p_geoLaengengrad_grad As Double,
												 p_Ausrichtung_grad As Double,
												 p_Neigung_grad As Double,
												 p_HauptDachFirstHoehe_m As Double,
												 p_HauptDachBreite_m As Double,
												 p_HauptDachTiefe_m As Double,
												 p_Sonnenstandsalgorithmus As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
												 p_VerschattungSchrittweite_Minuten As Double,
												 p_VerschattungMinimaleElevationUeberHorizont_grad As Double,
												 p_VerschattungMinimaleElevationUeberDach_grad As Double,
												 p_istOstWest As Boolean,
												 Optional p_WunschMonatNr As Integer = -1) As List(Of Galnelio.Dachzeichnung.Data.Shadow)
			' The entry point takes degrees. Orientation, tilt and both minimum elevations are
			' converted to radians once here, as the inner functions expect.
			Dim mainShadowVector As Double = Galnelio.Helper.Math.rad(p_Ausrichtung_grad)
			Dim mainShadowNormal As Double = Galnelio.Helper.Math.rad(p_Neigung_grad)
			Dim verschattungMinimaleElevationUeberHorizont As Double = Galnelio.Helper.Math.rad(p_VerschattungMinimaleElevationUeberHorizont_grad)
			Dim verschattungMinimaleElevationUeberDach As Double = Galnelio.Helper.Math.rad(p_VerschattungMinimaleElevationUeberDach_grad)

			' By default this samples the 21st of each month from January to December. A wish
			' month narrows the range to the 21st of that single month.
			Dim monatNrwennAkutellNichtKalibriert As Integer = 1
			Dim monatNrAnzahlImJahr As Integer = 12
			Dim tagNrwennAkutellNichtKalibriert As Integer

			' A month number outside 1 to 12 makes the Date constructor below throw, since that
			' day and month do not exist.
			If p_WunschMonatNr <> -1 Then
				monatNrwennAkutellNichtKalibriert = p_WunschMonatNr
				monatNrAnzahlImJahr = p_WunschMonatNr
				tagNrwennAkutellNichtKalibriert = 21 'nur den 21. Tag
			Else
				monatNrwennAkutellNichtKalibriert = 1
				monatNrAnzahlImJahr = 12
				tagNrwennAkutellNichtKalibriert = 21 'nur den 21. Tag
			End If

			Dim listShadowTime As New List(Of Date)
			For monat = monatNrwennAkutellNichtKalibriert To monatNrAnzahlImJahr
				' The days are in the current year, from 00:00:00 to 23:59:59. Both bounds go to
				' calcSunRiseSetAndSunSet as its last two arguments, and sampling then runs
				' between whatever values it leaves there.
				Dim abbruchUhrzeitEnde As DateTime = New Date(Now.Year, monat, tagNrwennAkutellNichtKalibriert, 23, 59, 59)
				Dim beginnUhrzeitStart As DateTime = New Date(Now.Year, monat, tagNrwennAkutellNichtKalibriert, 0, 0, 0)
				p_Sonnenstandsalgorithmus.calcSunRiseSetAndSunSet(beginnUhrzeitStart, p_zeitZone, p_geoBreitengrad_grad, p_geoLaengengrad_grad, p_Ausrichtung_grad, p_Neigung_grad, p_VerschattungMinimaleElevationUeberHorizont_grad, p_VerschattungMinimaleElevationUeberDach_grad, beginnUhrzeitStart, abbruchUhrzeitEnde)
				' The check runs after adding, so every day contributes at least one time and the
				' end bound itself is never added. Start 06:00, end 07:00 and step 20 give 06:00,
				' 06:20 and 06:40.
				Do
					listShadowTime.Add(beginnUhrzeitStart)
					beginnUhrzeitStart = DateAdd(DateInterval.Minute, p_VerschattungSchrittweite_Minuten, beginnUhrzeitStart)
				Loop While beginnUhrzeitStart < abbruchUhrzeitEnde
			Next

			' Clears the current drawing with False before the computation starts.
			If p_funcClearSchattenUndLegende IsNot Nothing Then
				p_funcClearSchattenUndLegende.Invoke(False)
			End If

			Dim listShade As New List(Of Galnelio.Dachzeichnung.Data.Shadow)
			' All objects share the same list of times. The east-west aware doCalcShadingTimeSteps
			' is used, so roof corner points play no part here.
			For Each dach As Galnelio.Verschattung.IShady In p_listAllIShady
				Dim shadeTemp As List(Of Galnelio.Dachzeichnung.Data.Shadow) = Nothing
				shadeTemp = doCalcShadingTimeSteps(p_zeitZone,
																p_geoBreitengrad_grad,
																p_geoLaengengrad_grad,
																verschattungMinimaleElevationUeberHorizont,
																verschattungMinimaleElevationUeberDach,
																p_Sonnenstandsalgorithmus,
																mainShadowVector,
																mainShadowNormal,
																p_HauptDachFirstHoehe_m,
																p_HauptDachBreite_m,
																p_HauptDachTiefe_m,
																dach,
																listShadowTime,
																p_graphics,
																p_istOstWest)
				If shadeTemp IsNot Nothing Then
					'merge listShadows
					listShade.AddRange(shadeTemp)
				End If
			Next
			Dim titleTmp As String = ""
			' The title key depends on the month. Wish month 3 gives key 453, and the whole year
			' uses key 2230.
			If p_WunschMonatNr <> -1 Then
				titleTmp = getText(450 + p_WunschMonatNr)
			Else
				titleTmp = getText(2230)
			End If
			' And binds tighter than OrElse, and listShade is never Nothing here. In effect the
			' clear callback runs with True only when no shadow was found and the callback exists.
			If listShade Is Nothing OrElse listShade.Count <= 0 And p_funcClearSchattenUndLegende IsNot Nothing Then
				p_funcClearSchattenUndLegende.Invoke(True)
			End If
			' Nach der Sonnenhöhe (Shadow.CompareTo): die Zeichnung skaliert ihre Farben vom ersten zum letzten Schatten.
			listShade.Sort()
			If p_funcSetSchattenUndLegende IsNot Nothing Then
				' getText(2236) fills the title slot and the month or year text fills the time
				' slot. Even an empty list is handed over, with deleteIfEmptyList False.
				p_funcSetSchattenUndLegende.Invoke(getText(2236), titleTmp, listShade, True, True, False)
			End If
			Return listShade
		End Function

		''' <summary>
		''' </summary>
		''' <param name="p_zeitZone">z.B. p_zeitZone = 1 (mitteleuropaeische Winterzeit) 
		''' oder p_zeitZone = 2 (mitteleuropaeische Sommerzeit), nun auch fuer andere Zeitzonen.
		''' Die Zeitpunkte sind dann immer in Sommerzeit oder Winterzeit.</param>
		Public Function calcVerschattung(p_funcClearSchattenUndLegende As delegateClearSchattenUndLegende,
												  p_funcSetSchattenUndLegende As delegateSetSchattenUndLegende,
												  p_listAllIShady As List(Of Galnelio.Verschattung.IShady),
												  p_graphics As System.Drawing.Graphics,
												  p_zeitZone As Double,
												  p_geoBreitengrad_grad As Double,
												  p_geoLaengengrad_grad As Double,
												  p_Ausrichtung_grad As Double,
												  p_Neigung_grad As Double,
												  p_HauptDachFirstHoehe_m As Double,
												  p_HauptDachBreite_m As Double,
												  p_HauptDachTiefe_m As Double,
												  p_Sonnenstandsalgorithmus As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus,
												  p_VerschattungSchrittweite_Minuten As Double,
												  p_VerschattungMinimaleElevationUeberHorizont_grad As Double,
												  p_VerschattungMinimaleElevationUeberDach_grad As Double,
												  p_Zeitpunkt As DateTime,
												  p_istOstWest As Boolean) As List(Of Galnelio.Dachzeichnung.Data.Shadow)
			' Single-instant variant: same degree-to-radian conversion, but the time list holds
			' only p_Zeitpunkt, and sunrise and sunset are not consulted.
			Dim mainShadowVector As Double = Galnelio.Helper.Math.rad(p_Ausrichtung_grad)
			Dim mainShadowNormal As Double = Galnelio.Helper.Math.rad(p_Neigung_grad)
			Dim verschattungMinimaleElevationUeberHorizont As Double = Galnelio.Helper.Math.rad(p_VerschattungMinimaleElevationUeberHorizont_grad)
			Dim verschattungMinimaleElevationUeberDach As Double = Galnelio.Helper.Math.rad(p_VerschattungMinimaleElevationUeberDach_grad)

			Dim listShadowTime As New List(Of Date)
			listShadowTime.Add(p_Zeitpunkt)
			' Clears the current drawing with False before the computation starts.
			If p_funcClearSchattenUndLegende IsNot Nothing Then
				p_funcClearSchattenUndLegende.Invoke(False)
			End If

			Dim listShade As New List(Of Galnelio.Dachzeichnung.Data.Shadow)
			' Each object yields at most one shadow, because the list holds a single time.
			For Each dach As Galnelio.Verschattung.IShady In p_listAllIShady
				Dim shadeTmp As List(Of Galnelio.Dachzeichnung.Data.Shadow) = Nothing
				shadeTmp = doCalcShadingTimeSteps(p_zeitZone,
																p_geoBreitengrad_grad,
																p_geoLaengengrad_grad,
																verschattungMinimaleElevationUeberHorizont,
																verschattungMinimaleElevationUeberDach,
																p_Sonnenstandsalgorithmus,
																mainShadowVector,
																mainShadowNormal,
																p_HauptDachFirstHoehe_m,
																p_HauptDachBreite_m,
																p_HauptDachTiefe_m,
																dach,
																listShadowTime,
																p_graphics,
																p_istOstWest)
				If shadeTmp IsNot Nothing Then
					'merge listShadows
					listShade.AddRange(shadeTmp)
				End If
			Next
			Dim titleTmp As String
			' The title is the short date and short time joined by " : ". Unlike the month
			' variant, the list is not sorted before it is handed on.
			titleTmp = String.Format("{0} : {1}", p_Zeitpunkt.ToShortDateString(), p_Zeitpunkt.ToShortTimeString())
			' As in the month variant, this clears with True only when no shadow was found and the
			' clear callback exists.
			If listShade Is Nothing OrElse listShade.Count <= 0 And p_funcClearSchattenUndLegende IsNot Nothing Then
				p_funcClearSchattenUndLegende.Invoke(True)
			End If
			' The date and time title fills the time slot, and getText(2236) fills the title slot.
			If p_funcSetSchattenUndLegende IsNot Nothing Then
				p_funcSetSchattenUndLegende.Invoke(getText(2236), titleTmp, listShade, True, True, False)
			End If
			Return listShade
		End Function

	End Module
End Namespace
