' Sorts TRICF PV modules of a field into edge ("Rand") and disturbance ("Stoer") areas by changing
' each module's Bereich in place, using module positions in cm and the class's module collections.
' The first pass makes a module Rand if it lies in the left or right edge columns, or if its
' column has no module above or below it; in the latter case the nearest module on the other side
' becomes Rand too. The second pass reads those marks and makes Rand any module that sits directly
' between two Rand modules. Modules already marked Eck or Rand are left as they are, and each new
' Rand mark is passed to setzeDatenInUebersichtBereiche with the running module's column and row
' index.
Option Strict On

Imports PVScout.Gestellsystem.Zenlalio
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports Zenlalio.Dachzeichnung.Controls


Namespace Zenlalio.Modulfeld

	Partial Public Class TRICFboxSuedAufstaenderung
		Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Fragen zu PV-Modulen, z.B. ob die benachbarten Module im Rand- oder Eckbereich liegen"
		''' <summary>
		''' Returns True only when this call itself turns p_pvm into Rand. It returns False for
		''' modules already Eck or Rand and for modules it leaves unchanged.
		''' </summary>
		Private Function PruefeUndSetzeRandBereichErsterDurchlauf(ByVal p_pvm As PVModulTRICF, ByVal p_Modulfeldaten As BasisGestellZenlalio.Modulfelddaten) As Boolean
			Dim laufmodulist_rand As Boolean = False

			'Spalten-  und Reihenindex an setzeDatenInUebersichtBereiche übergeben 
			Dim indexposition As New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)

			If p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck Then
				laufmodulist_rand = False

			ElseIf p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand Then
				laufmodulist_rand = False

			ElseIf Not laufmodulist_rand Then

				' The column test comes first, so a module in an edge column becomes Rand without
				' its vertical neighbours being looked at or changed.
				Dim spaltenEckRandbereich As List(Of Integer) = getSpaltenLinkerUndRechterEckRandbereich(p_Modulfeldaten.AnzahlModuleWaagrecht)

				If spaltenEckRandbereich.Contains(p_Modulfeldaten.IndexSpalte) AndAlso p_pvm.Bereich <> BasisGestellZenlalio.Bereich.Eck Then

					'Aufstaenderung an Position laufmodul zuweisen
					p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand
					laufmodulist_rand = True
					setzeDatenInUebersichtBereiche(indexposition, p_pvm.Bereich, p_pvm.ID)

				Else

					'Module oberhalb, der nächste zuerst
					Dim pvModuleOben = (From m In PvModule Where m.Bottom_cm <= p_pvm.Top_cm AndAlso m.Left_cm = p_pvm.Left_cm Order By m.Bottom_cm Descending).ToList

					'Module unterhalb, der nächste zuerst
					Dim pvModuleUnten = (From m In PvModule Where m.Top_cm >= p_pvm.Bottom_cm AndAlso m.Left_cm = p_pvm.Left_cm Order By m.Top_cm).ToList

					' No module above means p_pvm tops its column, and the nearest module below
					' (index 0, ordered by Top_cm) also becomes Rand. Example with 100 cm modules
					' at Top 0, 100 and 200: for the module at 0, both the module at 100 and the
					' one at 200 match, and the one at 100 is marked. Only modules with exactly
					' the same Left_cm count as the same column.
					If pvModuleOben.Count = 0 Then

						p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand
						laufmodulist_rand = True
						setzeDatenInUebersichtBereiche(indexposition, p_pvm.Bereich, p_pvm.ID)

						If pvModuleUnten.Count > 0 Then
							If TypeOf pvModuleUnten(0) Is PVModulTRICF Then
								Dim pvm_unten = DirectCast(pvModuleUnten(0), PVModulTRICF)
								pvm_unten.Bereich = BasisGestellZenlalio.Bereich.Rand
								setzeDatenInUebersichtBereiche(indexposition, pvm_unten.Bereich, pvm_unten.ID)
							End If
						End If

					ElseIf pvModuleUnten.Count = 0 Then

						p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand
						laufmodulist_rand = True
						setzeDatenInUebersichtBereiche(indexposition, p_pvm.Bereich, p_pvm.ID)

						If pvModuleOben.Count > 0 Then
							If TypeOf pvModuleOben(0) Is PVModulTRICF Then
								Dim pvm_oben = DirectCast(pvModuleOben(0), PVModulTRICF)
								pvm_oben.Bereich = BasisGestellZenlalio.Bereich.Rand
								setzeDatenInUebersichtBereiche(indexposition, pvm_oben.Bereich, pvm_oben.ID)
							End If
						End If

					End If

				End If

			End If

			Return laufmodulist_rand

		End Function

		''' <summary>
		''' Looks for Rand modules whose edges exactly touch p_pvm (Bottom_cm = Top_cm above, Top_cm
		''' = Bottom_cm below) in the same column. Example: in a column of three, if the top and
		''' bottom modules are Rand, the middle one becomes Rand here.
		''' </summary>
		Private Function PruefeUndSetzeRandBereichZweiterDurchlauf(ByVal p_pvm As PVModulTRICF, ByVal p_Modulfeldaten As BasisGestellZenlalio.Modulfelddaten) As Boolean
			Dim laufmodul_ist_rand As Boolean = False

			Dim indexposition As New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)

			If p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck Then
				laufmodul_ist_rand = False

			ElseIf p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand Then
				laufmodul_ist_rand = False

			ElseIf (From m In PvModuleTRICF Where m.Bereich = BasisGestellZenlalio.Bereich.Rand AndAlso m.Bottom_cm = p_pvm.Top_cm AndAlso m.Left_cm = p_pvm.Left_cm).Count > 0 AndAlso
				   (From m In PvModuleTRICF Where m.Bereich = BasisGestellZenlalio.Bereich.Rand AndAlso m.Top_cm = p_pvm.Bottom_cm AndAlso m.Left_cm = p_pvm.Left_cm).Count > 0 Then

				'Modul liegt zwischen zwei Randmodulen
				p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand
				laufmodul_ist_rand = True
				setzeDatenInUebersichtBereiche(indexposition, p_pvm.Bereich, p_pvm.ID)

			End If

			Return laufmodul_ist_rand

		End Function

		Private Sub BenachbartePVModuleAlsStoerBereichDefinieren(ByVal p_AusgangsPvModul As PVModulTRICF, ByVal p_FreieSeite As Galnelio.Typ.Richtung)

			If p_AusgangsPvModul IsNot Nothing Then

				Dim PvModuleNachKante As New Dictionary(Of Single, PVModul)
				Dim Nachbarn As New List(Of PVModul)

				' Toleranz_m is converted from metres to cm and then widened by 1 cm. For example,
				' 0.02 m gives 3 cm, so for Left_cm 500 the matching keys run from 497 to 503.
				Dim MogelAbstand As Double = Gestellsystem.Toleranz_m * 100 + 1

				If p_AusgangsPvModul.hatOberenNachbar Then

					' ToDictionary is keyed by Left_cm, so two modules in the touching row with
					' the same Left_cm make it throw an ArgumentException.
					Dim PvModuleOben = (From p In PvModule
										Where p.Bottom_cm = p_AusgangsPvModul.Top_cm
										Order By p.Left_cm
										Select p).ToDictionary(Function(k) k.Left_cm, Function(d) d)
					PvModuleNachKante = PvModuleOben

					Dim untereGrenze As Double = p_AusgangsPvModul.Left_cm - MogelAbstand
					Dim obereGrenze As Double = p_AusgangsPvModul.Left_cm + MogelAbstand

					' Each touching module above within the tolerance counts as a neighbour, and
					' its LinkeNachbarn are added as well.
					Dim nachbarKanten = (From kante In PvModuleNachKante.Keys Where kante >= untereGrenze AndAlso kante <= obereGrenze Select kante).ToList()

					For Each nachbarKante In nachbarKanten
						Dim nachbar As PVModul = PvModuleNachKante(nachbarKante)

						If nachbar.ID <> p_AusgangsPvModul.ID Then
							Nachbarn.Add(nachbar)
						End If

						'Linke Nachbarn addieren 
						Nachbarn.AddRange(nachbar.LinkeNachbarn)
					Next

				End If

				' Same search on the row whose tops touch this module's bottom, but here the
				' RechteNachbarn are added.
				If p_AusgangsPvModul.hatUnterenNachbar Then

					Dim PvModuleUnten = (From p In PvModule
										 Where p.Top_cm = p_AusgangsPvModul.Bottom_cm
										 Order By p.Left_cm
										 Select p).ToDictionary(Function(k) k.Left_cm, Function(d) d)
					PvModuleNachKante = PvModuleUnten

					Dim untereGrenze As Double = p_AusgangsPvModul.Left_cm - MogelAbstand
					Dim obereGrenze As Double = p_AusgangsPvModul.Left_cm + MogelAbstand

					Dim nachbarKanten = (From kante In PvModuleNachKante.Keys Where kante >= untereGrenze AndAlso kante <= obereGrenze Select kante).ToList()

					For Each nachbarKante In nachbarKanten
						Dim nachbar As PVModul = PvModuleNachKante(nachbarKante)

						If nachbar.ID <> p_AusgangsPvModul.ID Then
							Nachbarn.Add(nachbar)
						End If

						'Rechte Nachbarn addieren 
						Nachbarn.AddRange(nachbar.RechteNachbarn)
					Next

				End If

				' Only neighbours that are a PVModulTRICF are marked. Only Normal
				' modules become Stoer, so Rand and Eck marks are kept, and duplicates in Nachbarn
				' do no harm.
				For Each pvm As PVModulTRICF In Nachbarn.OfType(Of PVModulTRICF)()
					' The source module can reach the list through its neighbours' side lists, so
					' it is skipped here.
					If pvm.ID <> p_AusgangsPvModul.ID Then
						If pvm.Bereich = BasisGestellZenlalio.Bereich.Normal Then
							pvm.Bereich = BasisGestellZenlalio.Bereich.Stoer
						End If
					End If
				Next

				PvModuleNachKante.Clear()

			End If

		End Sub
#End Region

	End Class

End Namespace
