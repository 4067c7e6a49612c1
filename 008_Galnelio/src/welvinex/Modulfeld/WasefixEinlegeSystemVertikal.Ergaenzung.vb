Namespace welvinex.Modulfeld

	' Members the vertical Wasefix field calls.
	' Limits and counts with no source in the drawing are held (0/False until set).
	Partial Public Class WasefixEinlegeSystemVertikal

		' The drawing data hold the mounting system and the loads the field asks for (handed on
		' untyped, as the field passes it where the correction routines take a value).
		Private ReadOnly Property BB As Object
			Get
				Return Me.DatenZeichnung
			End Get
		End Property

		' Every mounting system the drawing gives is taken.
		Private Function istMontagesystemZulaessig(ByVal p_Montagesystem As Object) As Boolean
			Return True
		End Function

		Private Function istVerlaengerungMoeglich(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung) As Boolean
			Return Me.istModulRelevantZumVerlaengern(p_Modul, p_Richtung)
		End Function

		' The steps of the layout, with the field's own routines.
		Private Sub GrundSchienenSetzen()
			Me.setzeGrundSchienen()
		End Sub
		Private Sub EinlegeSchienenSetzen()
			Me.setzeEinlegeschienen()
		End Sub
		Private Sub HakenBerechnen()
			Me.setzeBefestigungsmittel()
		End Sub
		' The rails keep the place they were laid at; nothing is moved.
		Private Sub RefNeuPositionieren()
		End Sub

		' Totals for the bill of materials: rail lengths in m, connectors and hooks.
		Private ReadOnly Property GesamtlaengeGrundSchienen As Double
			Get
				Return Me.GrundSchienen.Sum(Function(s) CDbl(s.Laenge_m))
			End Get
		End Property
		Private ReadOnly Property GesamtlaengeEinlegeSchienen As Double
			Get
				Return Me.EinlegeSchienen.Sum(Function(s) CDbl(s.Laenge_m))
			End Get
		End Property
		Public Property AnzahlVerbinder As Integer
		Private ReadOnly Property AnzahlDachhaken As Integer
			Get
				Return Me.BefestigungsPunkte.Count
			End Get
		End Property

		Public Property Rechtwinklig As Boolean = True
		Public Property TraufeStehtSenkrecht As Boolean
		Public Property MinimaleBreiteDkVertikal_m As Double
		Public Property MinimaleBreiteDk_m As Double
		Public Property MaximaleLaengeDkVertikal_m As Double
		Public Property MaximaleLaengeDk_m As Double
		Public Property AbstandModulzuSchiene As Double
		Public Property MaximalerAbstandHorizontaleBefestigungspunkte_cm As Double
		Public Property MaximalerAbstandVertikaleBefestigungspunkte_cm As Double
		Public Property MaxVerschiebungAufDk_cm As Double
		Public Property MoeglicheModulbreiteSpalte_cm As Double

		' The module's length and width in m, as the drawing gives them.
		Private ReadOnly Property Modullaenge As Decimal
			Get
				Return CDec(Me.DatenZeichnung.GetModulGroesse(Nothing).Height)
			End Get
		End Property
		Private ReadOnly Property Modulbreite As Decimal
			Get
				Return CDec(Me.DatenZeichnung.GetModulGroesse(Nothing).Width)
			End Get
		End Property

		' Written from WasefixEinlegeSystemVertikal.2.vb (fastening free or on the roof members,
		' overhang check): the field's mounting system, its area, the edge zone it fastens more
		' densely in (the horizontal edge strip, in m), the roof's top and bottom edge (mm) with the
		' system's tolerance (cm), and whether its base rails run upright (across horizontal members).
		Private ReadOnly Property Montagesystem As Global.PVscout.Gestellsystem.welvinex.WasefixEinlegeSystemVertikal
			Get
				Return Me.Gestellsystem
			End Get
		End Property
		Private ReadOnly Property Flaeche As Double
			Get
				Return Me.GeneratorFlaeche_m2
			End Get
		End Property
		Private ReadOnly Property Randbereich As Double
			Get
				Return Me.getHoeheRandbereichHorizontal_m()
			End Get
		End Property
		Private Class Dachraender
			Public Property ObererRand As Double
			Public Property UntererRand As Double
			Public Property Toleranz As Double
		End Class
		Private ReadOnly Property Dach As Dachraender
			Get
				Return New Dachraender With {.ObererRand = Me.RoofElemente.RoofTop_mm, .UntererRand = Me.RoofElemente.RoofBottom_mm,
											 .Toleranz = Me.Gestellsystem.Toleranz_m * 100}
			End Get
		End Property
		Private ReadOnly Property SchienenVertikal As Boolean
			Get
				Return Not Me.DachKonstruktionenAusrichtungVertikal
			End Get
		End Property

		' Written from WasefixEinlegeSystemVertikal.3.vb (overhang correction): the members are
		' counted from the left side where they run upright; the member next to a position is the
		' field's getDachkonstruktionLautPos for the kind of the field's members (the pitch passed
		' with it changes nothing in that search).
		Private ReadOnly Property LinkeSeite As Boolean
			Get
				Return Me.DachKonstruktionenAusrichtungVertikal
			End Get
		End Property
		Private Function dachkonstruktionNeuBilden(ByVal p_pos_cm As Single, ByVal p_naechstKleinerer As Boolean, ByVal p_AusrichtungVertikal As Boolean, ByVal p_Neigung_grad As Double) As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
			Return Me.getDachkonstruktionLautPos(p_pos_cm, p_naechstKleinerer, p_AusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion)
		End Function

		Private Shared Function TypeOfDachkonstruktion(ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Typ.Dachkonstruktion
			Return p_DatenZeichnung.DachkonstruktionTyp
		End Function

		' The tool settings of a drawing: no minimum spacer is chosen and neither flag is set, so
		' the field keeps its hook rate with the minimum of 1.
		Private Class Werkzeugeinstellung
			Public Property prMindestHakenIgnorieren As Boolean
			Public Property prDachhakenVerwenden As Boolean
			Public Function getMinimumSpacer() As Object
				Return Nothing
			End Function
		End Class
		Private Class CBAktuelleTools
			Public Shared Function BB(ByVal p_DatenZeichnung As Object) As Werkzeugeinstellung
				Return New Werkzeugeinstellung
			End Function
		End Class

	End Class

End Namespace

Namespace PVscout.Gestellsystem.welvinex

	' Written from the Wasefix field's callers (welvinex/Modulfeld/Wasefix*.vb): rail sizes are
	' the system's one-dimensional rail width; limits with no source are held.
	Partial Public Class WasefixEinlegeSystemVertikal
		Public Property SchienenLaengeOhneUeberstand_m As Double
		Public Property Schienenueberstand_m As Double
		Public Property MinimaleAbstandVertikal_cm As Decimal
		Public Property MinimalerAbstandHorizontal_cm As Decimal
		Public Property MaxAnzahlModuleInReihe As Integer
		Public Property BefestigungsWinkel_piWert As Decimal
		Public ReadOnly Property BefestigungsWinkel_pi(ByVal p_Hochkant As Boolean) As Decimal
			Get
				Return Me.BefestigungsWinkel_piWert
			End Get
		End Property
		Public ReadOnly Property Schienenbreite_m As Decimal
			Get
				Return Me.SchienenbreiteEindimensional_m
			End Get
		End Property
		Public ReadOnly Property SchienenbreiteInM As Decimal
			Get
				Return Me.SchienenbreiteEindimensional_m
			End Get
		End Property
		' Written from the Wasefix field's overhang check (.2.vb): the largest overhang across and
		' along the rails in mm, from the system's two overhangs; the edge distance of the outer
		' fastening from the rail's end in m is the one-dimensional overhang.
		Public ReadOnly Property MaxKragarmX As Decimal
			Get
				Return Me.KragarmZweidimensional_m * 1000D
			End Get
		End Property
		Public ReadOnly Property MaxKragarmY As Decimal
			Get
				Return Me.KragarmEindimensional_m * 1000D
			End Get
		End Property
		Public ReadOnly Property Randabstand As Decimal
			Get
				Return Me.KragarmEindimensional_m
			End Get
		End Property
	End Class

End Namespace

Namespace PVscout.Dachzeichnung
	' Written from the welvinex fields' callers (Sewafix/Wasefix UeberkragungKoriegieren...): the
	' rail clamp of the base system; held (Nothing until set).
	Partial Public MustInherit Class BaseGestellsystem
		Public Property RailClamp As Object
		Public Function getRailClamp() As Object
			Return Me.RailClamp
		End Function
	End Class
End Namespace
