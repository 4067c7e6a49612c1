' Builds the mounting layout for one static module field (cross battens, brackets and optional
' flashing) and passes the results on to the roof elements, the requirements list and the drawing
' data. setzeGestellsystem fills the five element lists, and setzeGestellsystemInRoofelemente then
' copies them out, so it must run after setzeGestellsystem or it publishes empty lists. The list
' properties create their lists on first read. Seitenbleche, Firstbleche and Traufschuerze are
' filtered views built from Verblechung on each read. Placed elements are later outlined as a
' field rectangle whose margins depend on whether flashing is enabled.
Namespace Welvotia.Modulfeld

	Partial Public Class StatischesModulfeldGarleren
		Inherits PVscout.Gestellsystem.StatischesModulfeld

		''' <summary>
		''' Backing fields for the list properties below; they stay Nothing until the first property
		''' read creates an empty list.
		''' </summary>
		Private m_Querlattungen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
		Private m_BuegelProfil As List(Of Galnelio.Dachzeichnung.Controls.Buegel)
		Private m_BuegelGlas As List(Of Galnelio.Dachzeichnung.Controls.Buegel)
		Private m_BuegelOben As List(Of Galnelio.Dachzeichnung.Controls.Buegel)
		Private m_Verblechung As List(Of Galnelio.Dachzeichnung.Controls.Verblechung)

		Public Sub New()
			MyBase.New()
		End Sub

		Private Sub New(p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
			MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
		End Sub

#Region "Fehlerhafte Module modifizieren"

		Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
		End Sub

		Protected Overrides Function getHakenProQmTheoretisch() As Double
		End Function

		Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)
		End Sub

#End Region

#Region "Gestellsystem"

		Public Overrides Sub setzeGestellsystem()

			' Clearing first makes repeated calls rebuild rather than append. A field without
			' modules therefore ends with all five lists empty.
			Querlattungen.Clear()
			BuegelGlas.Clear()
			BuegelOben.Clear()
			BuegelProfil.Clear()
			Verblechung.Clear()

			If Not HatModule Then
				Return
			End If

			' Battens come first, then top brackets and the three kinds of flashing only when the
			' system has flashing enabled; setzeBuegel runs last, after all of these exist.
			erzeugeQuerlattung()

			If Gestellsystem.Verblechung Then
				erzeugeBuegelOben()
				erzeugeFirstbleche()
				erzeugeSeitenbleche()
				erzeugeTraufschuerze()
			End If

			setzeBuegel()

		End Sub

		Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
		End Sub

		Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

			' Battens go into listeQuerlattung one by one, while brackets from all three lists go
			' into the single ListeBuegel in the order glass, top, profile.
			For Each p_Kon As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Querlattungen
				r_roofElemente.listeQuerlattung.Add(p_Kon)
			Next

			r_roofElemente.ListeBuegel.AddRange(BuegelGlas)
			r_roofElemente.ListeBuegel.AddRange(BuegelOben)
			r_roofElemente.ListeBuegel.AddRange(BuegelProfil)

			r_roofElemente.ListeVerblechungen.AddRange(Verblechung)

			' The field width in metres, converted to Decimal, is added as one item to both the
			' cross mounting rail list and the middle cross rail list.
			r_bedarfsListe.ListeQuerMontageSchienen.Add(New Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem(-1, 1, CDec(Breite_m)))

			r_bedarfsListe.ListeMittelQuerSchienen.Add(New Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem(-1, 1, CDec(Breite_m)))

			' Adds one connector fewer than there are module columns to the running total, e.g. 4
			' columns add 3; a field with no columns subtracts 1.
			r_bedarfsListe.AnzahlSpaltenverbinder += ModulSpaltenVonLinks.Count - 1

			' CInt rounds half to even, so an X_mm of 1235 gives 617.5 and adds 618, while 1233
			' gives 616.5 and adds 616.
			r_bedarfsListe.KleinsteXBelegtePosition += CInt(X_mm / 2)

			DirectCast(r_roofElemente.parentRoof.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).AbmessungenStatikModulfelder_m.Add(New PointF(CSng(Breite_m), CSng(Höhe_m)))

			' Starting at the extreme Single values, these are handed to erzeugeMinXundMaxY_mm and
			' then serve as the reference origin for the field's corner points.
			Dim niedrigsterPunkt As Single = Single.MaxValue
			Dim höchsterPunkt As Single = Single.MinValue
			r_roofElemente.erzeugeMinXundMaxY_mm(niedrigsterPunkt, höchsterPunkt)

			' The dimensions list is created on demand so that the first field on a roof can add
			' to it.
			If DirectCast(r_roofElemente.parentRoof.DatenZeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListeDachabmessungen Is Nothing Then
				DirectCast(r_roofElemente.parentRoof.DatenZeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListeDachabmessungen = New List(Of Galnelio.Dachzeichnung.Data.Item)
			End If
			DirectCast(r_roofElemente.parentRoof.DatenZeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListeDachabmessungen.Add(erzeugeEckpunkteModulfeld(niedrigsterPunkt, höchsterPunkt))

			' Arrow positions are only added when the drawing data is of the PVscout type.
			If TypeOf r_roofElemente.parentRoof.DatenZeichnung Is PVscout.Dachzeichnung.DatenDachzeichnung Then
				DirectCast(r_roofElemente.parentRoof.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).PosHorizontalePfeile.AddRange(getPosHorizontalePfeile())
				DirectCast(r_roofElemente.parentRoof.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).PosVertikalePfeile.AddRange(getPosVertikalePfeile())
			End If

		End Sub

		''' <summary>
		''' Returns the field outline as four corners in metres, relative to (p_MinX_mm, p_MaxY_mm),
		''' in the order top left, top right, bottom right, bottom left. Y is mirrored, so points
		''' further down get smaller values. Example with flashing: Links 2 m, Oben 1 m, Breite 5 m,
		''' Höhe 3 m, MinX 0, MaxY 5000 gives (1.833, 4.283), (7.167, 4.283), (7.167, 1.0), (1.833,
		''' 1.0).
		''' </summary>
		Private Function erzeugeEckpunkteModulfeld(p_MinX_mm As Single, p_MaxY_mm As Single) As Galnelio.Dachzeichnung.Data.Item
			Dim Modulfeld As Galnelio.Dachzeichnung.Data.Item = New Galnelio.Dachzeichnung.Data.Item(0, "modulfeld", New List(Of PointF))

			Dim links_mm As Single = CSng(Links_m * 1000)
			Dim oben_mm As Single = CSng(Oben_m * 1000)
			' Width and height are rounded to whole millimetres before scaling; left and top are
			' not.
			Dim breite_mm As Single = CSng(Math.Round(Breite_m, 3) * 1000)
			Dim höhe_mm As Single = CSng(Math.Round(Höhe_m, 3) * 1000)

			' With flashing, 167 mm is added on each side and 283 mm at the top. Without flashing,
			' 44 mm is added on the left, 43 mm on the right and 104 mm at the top. In both cases
			' nothing is added at the bottom, because the height grows by exactly the top shift.
			If Gestellsystem.Verblechung Then
				links_mm -= 167
				oben_mm -= 283
				breite_mm += 334
				höhe_mm += 283
			Else
				links_mm -= 44
				oben_mm -= 104
				breite_mm += 87
				höhe_mm += 104
			End If

			Modulfeld.ListeEckpunkteVonLinksUnten_m.Add(New PointF(CSng(Math.Round((links_mm - p_MinX_mm) / 1000, 3)), CSng(Math.Round((p_MaxY_mm - oben_mm) / 1000, 3))))
			Modulfeld.ListeEckpunkteVonLinksUnten_m.Add(New PointF(CSng(Math.Round((links_mm + breite_mm - p_MinX_mm) / 1000, 3)), CSng(Math.Round((p_MaxY_mm - oben_mm) / 1000, 3))))
			Modulfeld.ListeEckpunkteVonLinksUnten_m.Add(New PointF(CSng(Math.Round((links_mm + breite_mm - p_MinX_mm) / 1000, 3)), CSng(Math.Round((p_MaxY_mm - (oben_mm + höhe_mm)) / 1000, 3))))
			Modulfeld.ListeEckpunkteVonLinksUnten_m.Add(New PointF(CSng(Math.Round((links_mm - p_MinX_mm) / 1000, 3)), CSng(Math.Round((p_MaxY_mm - (oben_mm + höhe_mm)) / 1000, 3))))

			Modulfeld.Ebene = 0
			Modulfeld.IstVerbinderdreheckeMalenVorhanden = False

			Return Modulfeld
		End Function

#End Region

#Region "Eigenschaften"

		''' <summary>
		''' The getter never returns Nothing: after the setter assigns Nothing, the next read
		''' creates a fresh empty list. The other list properties behave the same way.
		''' </summary>
		Public Property Querlattungen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
			Get
				If m_Querlattungen Is Nothing Then
					m_Querlattungen = New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
				End If
				Return m_Querlattungen
			End Get
			Set(value As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
				m_Querlattungen = value
			End Set
		End Property

		Public Property BuegelProfil As List(Of Galnelio.Dachzeichnung.Controls.Buegel)
			Get
				If m_BuegelProfil Is Nothing Then
					m_BuegelProfil = New List(Of Galnelio.Dachzeichnung.Controls.Buegel)
				End If
				Return m_BuegelProfil
			End Get
			Set(value As List(Of Galnelio.Dachzeichnung.Controls.Buegel))
				m_BuegelProfil = value
			End Set
		End Property

		Public Property BuegelGlas As List(Of Galnelio.Dachzeichnung.Controls.Buegel)
			Get
				If m_BuegelGlas Is Nothing Then
					m_BuegelGlas = New List(Of Galnelio.Dachzeichnung.Controls.Buegel)
				End If
				Return m_BuegelGlas
			End Get
			Set(value As List(Of Galnelio.Dachzeichnung.Controls.Buegel))
				m_BuegelGlas = value
			End Set
		End Property

		Public Property BuegelOben As List(Of Galnelio.Dachzeichnung.Controls.Buegel)
			Get
				If m_BuegelOben Is Nothing Then
					m_BuegelOben = New List(Of Galnelio.Dachzeichnung.Controls.Buegel)
				End If
				Return m_BuegelOben
			End Get
			Set(value As List(Of Galnelio.Dachzeichnung.Controls.Buegel))
				m_BuegelOben = value
			End Set
		End Property

		''' <summary>
		''' Builds a new combined list on every read in the order profile, glass, top. Adding to or
		''' removing from the result does not change the three source lists.
		''' </summary>
		Private ReadOnly Property Buegel As List(Of Galnelio.Dachzeichnung.Controls.Buegel)
			Get
				Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.Buegel)
				liste.AddRange(BuegelProfil)
				liste.AddRange(BuegelGlas)
				liste.AddRange(BuegelOben)
				Return liste
			End Get
		End Property

		Public Property Verblechung As List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
			Get
				If m_Verblechung Is Nothing Then
					m_Verblechung = New List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
				End If
				Return m_Verblechung
			End Get
			Set(value As List(Of Galnelio.Dachzeichnung.Controls.Verblechung))
				m_Verblechung = value
			End Set
		End Property

		''' <summary>
		''' Collects left and right side flashings from Verblechung into a new list on each read.
		''' </summary>
		Public ReadOnly Property Seitenbleche As List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
			Get
				Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
				For Each blech As Galnelio.Dachzeichnung.Controls.Verblechung In Verblechung
					If blech.ArtDerVerblechung = Galnelio.Dachzeichnung.ArtDerVerblechung.SeitenblechLinks OrElse blech.ArtDerVerblechung = Galnelio.Dachzeichnung.ArtDerVerblechung.SeitenblechRechts Then
						liste.Add(blech)
					End If
				Next
				Return liste
			End Get
		End Property

		''' <summary>
		''' Collects ridge flashings of the middle, right and left kinds into a new list on each
		''' read.
		''' </summary>
		Public ReadOnly Property Firstbleche As List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
			Get
				Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
				For Each blech As Galnelio.Dachzeichnung.Controls.Verblechung In Verblechung
					If blech.ArtDerVerblechung = Galnelio.Dachzeichnung.ArtDerVerblechung.FirstblechMitte OrElse blech.ArtDerVerblechung = Galnelio.Dachzeichnung.ArtDerVerblechung.FirstblechRechts OrElse blech.ArtDerVerblechung = Galnelio.Dachzeichnung.ArtDerVerblechung.FirstblechLinks Then
						liste.Add(blech)
					End If
				Next
				Return liste
			End Get
		End Property

		''' <summary>
		''' Collects eave apron flashings into a new list on each read.
		''' </summary>
		Public ReadOnly Property Traufschuerze As List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
			Get
				Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.Verblechung)
				For Each blech As Galnelio.Dachzeichnung.Controls.Verblechung In Verblechung
					If blech.ArtDerVerblechung = Galnelio.Dachzeichnung.ArtDerVerblechung.Traufschuerze Then
						liste.Add(blech)
					End If
				Next
				Return liste
			End Get
		End Property

		''' <summary>
		''' DirectCast throws InvalidCastException if the drawing data holds a different system
		''' type.
		''' </summary>
		Public ReadOnly Property Gestellsystem As PVscout.Gestellsystem.Welvotia.Garleren
			Get
				Return DirectCast(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Welvotia.Garleren)
			End Get
		End Property

		''' <summary>
		''' Keeps only construction elements of the same kind as the first one on the roof, lying
		''' within the field's span widened by AbstandDK_cm, with 1 cm tolerance. For non-rafter
		''' roofs, horizontal elements count. Example: Oben 2 m, Unten 4 m, Abstand 30 cm accepts
		''' top_cm of at least 169 and Bottom_cm of at most 431. For rafter roofs, vertical elements
		''' are checked against left and right in the same way. An empty roof list yields an empty
		''' result without indexing element 0.
		''' </summary>
		Private ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
			Get
				Dim liste As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
				For Each kon As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
					If kon.ArtDerDachkonstruktion <> RoofElemente.GesamteDachkonstruktionAufDach(0).ArtDerDachkonstruktion Then
						Continue For
					End If

					If Not DachKonstruktionenAusrichtungVertikal Then
						If kon.top_cm(True) + 1 >= Oben_m * 100 - AbstandDK_cm AndAlso Unten_m * 100 + AbstandDK_cm >= kon.Bottom_cm(True) - 1 AndAlso kon.istHorizontal() Then
							liste.Add(kon)
						End If
					ElseIf kon.left_cm + 1 >= Links_m * 100 - AbstandDK_cm AndAlso Rechts_m * 100 + AbstandDK_cm >= kon.right_cm - 1 AndAlso kon.IstVertikal() Then
						liste.Add(kon)
					End If
				Next
				Return liste
			End Get
		End Property

		''' <summary>
		''' True only for rafter roofs, which switches DachKonstruktionen to its vertical check.
		''' </summary>
		Private ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
			Get
				If DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
					Return True
				End If
				Return False
			End Get
		End Property

		Private ReadOnly Property AbstandDK_cm As Double
			Get
				Return CDbl(DatenZeichnung.AbstandDachkonstruktion_cm)
			End Get
		End Property

		''' <summary>
		''' Converts the ridge flashing size for the current module orientation from metres to
		''' centimetres; the right-hand version below does the same.
		''' </summary>
		Private ReadOnly Property AbmessungFirstBlechLi_cm As SizeF
			Get
				Return New SizeF(Gestellsystem.AbmessungFirstBlechLi_m(ModulausrichtungHochkant).Width * 100, Gestellsystem.AbmessungFirstBlechLi_m(ModulausrichtungHochkant).Height * 100)
			End Get
		End Property

		Private ReadOnly Property AbmessungFirstBlechRe_cm As SizeF
			Get
				Return New SizeF(Gestellsystem.AbmessungFirstBlechRe_m(ModulausrichtungHochkant).Width * 100, Gestellsystem.AbmessungFirstBlechRe_m(ModulausrichtungHochkant).Height * 100)
			End Get
		End Property

#End Region

	End Class
End Namespace
