' Builds and reports the rail layout for a vertical insert-rail mounting field, and is compiled
' only when _MINI is not defined. setzeGestellsystem rebuilds the base rails, insert rails and
' attachment points from scratch, then computes hooks. schienenVerlaengern later extends rails at
' one edge of the field and rechecks the modules. setzeGestellsystemInRoofelemente copies the
' results into the roof elements and adds totals to the requirements list. The three lazily
' created lists are the state these steps share; setzeGestellsystemInModulfeld can fill them from
' stored rails instead. The roof-construction list and its vertical flag come from the same
' drawing settings and feed the shared helper routines.
#If Not _MINI Then
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper
Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit

Namespace welvinex.Modulfeld

	Partial Public Class WasefixEinlegeSystemVertikal
		Inherits PVscout.Gestellsystem.StatischesModulfeld

		Private m_GrundSchienen As List(Of Rail)
		Private m_EinlegeSchienen As List(Of Rail)
		Private m_BefestigungsPunkte As List(Of RafterPoint)

		Public Overrides Sub setzeGestellsystem()

			' Clearing first makes each call a full rebuild; without it, rails from an earlier run
			' would stay in the lists next to the new ones.
			GrundSchienen.Clear()
			EinlegeSchienen.Clear()
			BefestigungsPunkte.Clear()

			If Me.istMontagesystemZulaessig(Me.BB.Montagesystem) Then

				If DachKonstruktionen.Count > 0 Then
					'> Grundsystem
					GrundSchienenSetzen()
					' Insert rails are set after the base rails, and the reference is repositioned
					' and modules are checked before hooks are computed last.
					EinlegeSchienenSetzen()
					RefNeuPositionieren()
					fehlerhafteModuleAufVerlaengernPruefen()
					HakenBerechnen()
				Else
					' Without roof constructions no rails are placed, and every module is marked
					' with VerlaengertRichtigkeit True.
					For Each pvm As PVModul In Me.PvModule
						pvm.VerlaengertRichtigkeit = True
					Next
				End If

			End If

		End Sub

		Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)

			' Insert rails are appended before base rails, and the requirement counts below are
			' added to, not replaced, so several fields can add into one list.
			r_roofElemente.ListeSchienen.AddRange(EinlegeSchienen)

			r_roofElemente.ListeSchienen.AddRange(GrundSchienen)

			r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

			'> Grundschienen
			r_bedarfsListe.LaengeGrundSchiene8 += Me.GesamtlaengeGrundSchienen

			'> Einlegeschienen
			r_bedarfsListe.LaengeEinlegeSchiene += Me.GesamtlaengeEinlegeSchienen

			'Verbinder in die Liste einsetzen
			r_bedarfsListe.AnzahlVerbinder += Me.AnzahlVerbinder

			'Dachhaken in die Liste einsetzen
			r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.AnzahlDachhaken

		End Sub

		''' <summary>
		''' Exits without change if a module with the same ID is already listed for this
		''' direction. The match is by ID, not by object.
		''' </summary>
		Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
			' fehler here means the module was already extended in this direction, not that the
			' input is invalid.
			Dim fehler As Boolean = False

			'> schon in diese Richtung verlängert?
			Select Case p_Richtung
				Case Richtung.LINKS
					For Each pvm As PVModul In nachLinksVerlaengertePvms
						If pvm.ID = p_Modul.ID Then
							fehler = True
							Exit For
						End If
					Next
				Case Richtung.RECHTS
					For Each pvm As PVModul In nachRechtsVerlaengertePvms
						If pvm.ID = p_Modul.ID Then
							fehler = True
							Exit For
						End If
					Next
				Case Richtung.UNTEN
					For Each pvm As PVModul In nachUntenVerlaengertePvms
						If pvm.ID = p_Modul.ID Then
							fehler = True
							Exit For
						End If
					Next
				Case Richtung.OBEN
					For Each pvm As PVModul In nachObenVerlaengertePvms
						If pvm.ID = p_Modul.ID Then
							fehler = True
							Exit For
						End If
					Next
			End Select

			If fehler Then
				Exit Sub
			End If

			Dim moduleGegenueber As New List(Of PVModul)
			Dim moduleGleicherKante As New List(Of PVModul)
			' Fills both lists passed in: modules on the same edge as p_Modul for this direction,
			' and modules opposite. Only the first list is used here.
			Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, moduleGleicherKante, moduleGegenueber)

			Dim verlaengertePvms As New List(Of PVModul)
			For Each pvmKante As PVModul In moduleGleicherKante
				' Resolves each edge module by ID to this field's own instance, so the flags
				' and lists below refer to those objects.
				Dim pvm As PVModul = CType(Me.getModul(pvmKante.ID), PVModul)
				' Only edge modules that can be extended in this direction are passed on; if none
				' can, the list stays empty.
				If Me.istVerlaengerungMoeglich(pvm, p_Richtung) Then
					verlaengertePvms.Add(pvm)
				End If
			Next

			' Without roof constructions nothing is extended, because Dachkonstruktionen(0) is
			' read.
			If Me.DachKonstruktionen.Count = 0 Then Exit Sub
			' The rails and the four per-direction lists go to the helper, and the duplicate check
			' at the top of this method reads those same lists.
			GestellsystemFunktionen.UeberkragungKoriegierenEinlegesystem(verlaengertePvms, _
																														p_Richtung, GrundSchienen, EinlegeSchienen, _
																														Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, _
																														Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, _
																														Me.RoofElemente, nachLinksVerlaengertePvms, nachRechtsVerlaengertePvms, nachUntenVerlaengertePvms, nachObenVerlaengertePvms)

			For Each pvm As PVModul In verlaengertePvms
				' Extended modules are reset to False before the check below runs.
				pvm.VerlaengertRichtigkeit = False
			Next
			' Attachment points are dropped after the rails change, and this method does not
			' recompute hooks itself.
			BefestigungsPunkte.Clear()

			RefNeuPositionieren()
			fehlerhafteModuleAufVerlaengernPruefen()
		End Sub

		Protected Overrides Function getHakenProQmTheoretisch() As Double

			Dim modulFlaeche As Double = Me.ModulTyp.Flaeche
			' Edge length in mm uses module Laenge when Rechtwinklig and Breite otherwise; for
			' example, 1.7 m gives 1700.
			Dim modulKante_mm As Double = CDbl(Me.ModulTyp.Abmessungen.Laenge * 1000)
			If Not Me.Rechtwinklig Then
				modulKante_mm = CDbl(Me.ModulTyp.Abmessungen.Breite * 1000)
			End If
			Dim schneelast As Double = CDbl(Me.BB.Schneelast)
			Dim windlast As Double = CDbl(Me.BB.Windlast)

			' Default of 1 hook per square metre, used when no minimum spacer is set.
			Dim hakenProQm As Double = 1
			If CBAktuelleTools.BB(Me.BB).getMinimumSpacer() IsNot Nothing Then
				hakenProQm = CDbl(CBAktuelleTools.BB(Me.BB).getMinimumSpacer().getExaktenHakenBedarfProQm(modulFlaeche, modulKante_mm, schneelast, windlast))
			End If

			' With either flag set, the computed value is returned unchanged. Otherwise values
			' under 1 are raised to 1, so 0.6 becomes 1 while 2.3 stays 2.3.
			If CBAktuelleTools.BB(Me.BB).prMindestHakenIgnorieren Then
				Return hakenProQm
			ElseIf CBAktuelleTools.BB(Me.BB).prDachhakenVerwenden Then
				Return hakenProQm
			ElseIf hakenProQm < 1 Then
				Return 1
			End If

			Return hakenProQm

		End Function

		Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

			' Reads DachKonstruktionen(0), so at least one roof construction must exist; both
			' callers in this class reach it only after checking the count.
			GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlegesystem(Me.PvModule, _
																																						 Me.GrundSchienen, Me.EinlegeSchienen, _
																																						 Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, _
																																						 Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, Me.outofroof)
		End Sub

		''' <summary>
		''' Appends without clearing, so calling it on filled lists adds the rails a second time.
		''' </summary>
		Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))
			'Einlege und Grundschienen zuweisen

			For Each s As Rail In p_schienen
				'Welche Art von Schiene?
				If s.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
					'Grundschienen zuweisen
					GrundSchienen.Add(s)
				Else
					' Any rail type other than Grundschiene is treated as an insert rail.
					EinlegeSchienen.Add(s)
				End If
			Next
			'Befestigungspunkte werden uns übergeben
			BefestigungsPunkte.AddRange(p_bfm)
		End Sub

		Public Property GrundSchienen() As List(Of Rail)
			Get
				' Created on first read, so the getter never returns Nothing, even after the
				' setter was given Nothing.
				If m_GrundSchienen Is Nothing Then m_GrundSchienen = New List(Of Rail)
				Return m_GrundSchienen
			End Get
			Set(value As List(Of Rail))
				m_GrundSchienen = value
			End Set
		End Property

		Public Property EinlegeSchienen() As List(Of Rail)
			Get
				If m_EinlegeSchienen Is Nothing Then m_EinlegeSchienen = New List(Of Rail)
				Return m_EinlegeSchienen
			End Get
			Set(value As List(Of Rail))
				m_EinlegeSchienen = value
			End Set
		End Property

		Public Property BefestigungsPunkte() As List(Of RafterPoint)
			Get
				If m_BefestigungsPunkte Is Nothing Then m_BefestigungsPunkte = New List(Of RafterPoint)
				Return m_BefestigungsPunkte
			End Get
			Set(value As List(Of RafterPoint))
				m_BefestigungsPunkte = value
			End Set
		End Property

		Public Shadows ReadOnly Property Gestellsystem As PVscout.Gestellsystem.welvinex.WasefixEinlegeSystemVertikal
			Get
				' CType throws if the drawing's system is of another type.
				Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.welvinex.WasefixEinlegeSystemVertikal)
			End Get

		End Property

		Public Shadows ReadOnly Property HakenProQm As Double
			Get
				' Recomputed on every read, so it follows the current snow and wind loads and
				' flags.
				Return Me.getHakenProQmTheoretisch()
			End Get
		End Property

		Public Shadows ReadOnly Property DachKonstruktionen As List(Of Controls.Dachkonstruktion)
			Get
				'Zeichnung
				If Me.DatenZeichnung.HochsickenAnzeigen _
						AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung _
				Then

					' Under these two conditions, vertical constructions of the sheet-metal roof
					' type are used, whatever DachKonstruktion is set to.
					Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)

				ElseIf Me.DatenZeichnung.DachKonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then

					Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

				End If

				' Any other roof type gets horizontal constructions.
				Return getHorizontaleDk()
			End Get
		End Property

		Public Shadows ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
			Get

				' Mirrors the branches of DachKonstruktionen and returns True exactly where that
				' property returns vertical constructions, so both must change together.
				If Me.DatenZeichnung.HochsickenAnzeigen _
						AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung _
				Then
					Return True
				End If

				If Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
					Return True
				End If

				Return False

			End Get
		End Property

	End Class
End Namespace
#End If
