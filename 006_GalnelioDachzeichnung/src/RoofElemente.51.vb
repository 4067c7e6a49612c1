Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Controls
Imports System.Security.Permissions
Imports Galnelio.Sprache
Imports System.ComponentModel.Design
Imports Galnelio.Verschattung

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage


#Region "Events"
	' Event, um dem User mitzuteilen, dass eine Bearbeitung etwas Zeit in Anspruch nehmen wird
	' Ist ausgelöst, wenn der Abstand der PV-Module zueinander berechnet wird. Es muss dann dort etwas als Rückgabewert eingetragen werden.
	' Das GestellSystem soll die Schienen verlängern

	' Event, das anzeigt, dass die Schienen zwangsweise verlängert werden sollen
#End Region

#Region "Member"
	' ModulUnterMaus
#End Region

#Region "Property"
#End Region

#Region "private Funktionen"

	Private Sub SchienenVonModulfeldZumNaechstenpfettenVerlaengernItem_Click(sender As Object, e As EventArgs)
		If m_ModulUnterMaus IsNot Nothing Then
			' Mitteilen, dass die Auslegung etwas Zeit in Anspruch nehmen wird
			RaiseEvent WaitingStatusChanged(True)
			Dim listeMoeglicherModule As New List(Of PVModul)
			Dim listeStatischMoeglicherModule As New List(Of PVModul)
			setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(Me.m_ModulUnterMaus, Richtung.UNTEN, listeMoeglicherModule, listeStatischMoeglicherModule)

			' Every module added to the static list is also added to the possible list. A
			' difference in count therefore means some edge modules are not Restloch, and their
			' rails can only be extended by force.
			If listeMoeglicherModule.Count <> listeStatischMoeglicherModule.Count Then
				' Es ist eine zwangsweise Verlängerung notwendig
				Dim verschiebungErfolgreich As Boolean = False
				' verschiebungErfolgreich starts False. Unless a handler sets it, only the static
				' modules are extended below.
				RaiseEvent SchienenZwangsweiseVerlaengern(Me, Nothing, verschiebungErfolgreich)
				If verschiebungErfolgreich Then
					' After a successful forced extension, every module on the edge is extended,
					' not just the static ones.
					listeStatischMoeglicherModule.Clear()
					listeStatischMoeglicherModule.AddRange(listeMoeglicherModule)
				End If
			End If

			For Each modul As PVModul In listeStatischMoeglicherModule
				' One event is raised per module, in the order of ListePVModule.
				RaiseEvent eventGestellsystemSchienenVerlaengern(Me, Richtung.UNTEN, modul)
			Next

			' Auslösen, dass die Modulanderungen gemacht wurden
			Me.onModulAnordnungGeaendert(False)
			' With ZoomFaktor 2.0 this passes 0.5.
			Me.zoomen(1.0F / Me.ScaleFactor)

			' Mitteilen, dass die Auslegung beendet ist
			RaiseEvent WaitingStatusChanged(False)
		End If
	End Sub


	Private Sub schienenVonModulfeldZumLastenpfettenVerlaengernItem_Click(sender As Object, e As EventArgs)
		If m_ModulUnterMaus IsNot Nothing Then
			' Mitteilen, dass die Auslegung etwas Zeit in Anspruch nehmen wird
			RaiseEvent WaitingStatusChanged(True)
			Dim listeMoeglicherModule As New List(Of PVModul)
			Dim listeStatischMoeglicherModule As New List(Of PVModul)
			setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(Me.m_ModulUnterMaus, Richtung.OBEN, listeMoeglicherModule, listeStatischMoeglicherModule)

			If listeMoeglicherModule.Count <> listeStatischMoeglicherModule.Count Then
				' Es ist eine zwangsweise Verlängerung notwendig
				Dim verschiebungErfolgreich As Boolean = False
				' verschiebungErfolgreich starts False. Unless a handler sets it, only the static
				' modules are extended below.
				RaiseEvent SchienenZwangsweiseVerlaengern(Me, Nothing, verschiebungErfolgreich)
				If verschiebungErfolgreich Then
					' After a successful forced extension, every module on the edge is extended,
					' not just the static ones.
					listeStatischMoeglicherModule.Clear()
					listeStatischMoeglicherModule.AddRange(listeMoeglicherModule)
				End If
			End If

			For Each modul As PVModul In listeStatischMoeglicherModule
				RaiseEvent eventGestellsystemSchienenVerlaengern(Me, Richtung.OBEN, modul)
			Next

			' Auslösen, dass die Modulanderungen gemacht wurden
			Me.onModulAnordnungGeaendert(False)
			' With ZoomFaktor 2.0 this passes 0.5.
			Me.zoomen(1.0F / Me.ScaleFactor)

			' Mitteilen, dass die Auslegung beendet ist
			RaiseEvent WaitingStatusChanged(False)
		End If
	End Sub

	''' <summary>
	''' Die PVModule an der Kante des Referenzmoduls in der übergebenen Richtung in einer statischen und einer möglichen Liste aufteilen.
	''' </summary>
	Public Sub setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(ByVal p_refModul As PVModul, ByVal p_Richtung As Richtung, ByRef r_listeMoeglicherPVModule As List(Of PVModul), ByRef r_listeStatischMoeglicherModule As List(Of PVModul))
		' Both lists must already exist. They are only appended to, never cleared, so entries from
		' a previous call stay. On an early exit the caller sees both lists unchanged.
		If p_refModul Is Nothing Then Exit Sub
		If p_Richtung = Richtung.UNBEKANNT Then Exit Sub

		Dim abstandZuNebenmodul As Size = New Size()
		' A handler has to enter the spacing. Without one, abstandZuNebenmodul stays 0 by 0.
		RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, p_refModul.ModulTyp, abstandZuNebenmodul, 0)

		Select Case p_Richtung
			Case Richtung.LINKS
				' The edge is matched by exact equality, so only modules whose left side lies on
				' exactly the same coordinate as the reference module count.
				Dim aktModulX As Decimal = p_refModul.getRechteck.Left
				For Each aktModul As PVModul In Me.ListePVModule
					If aktModulX = aktModul.getRechteck.Left Then
						' A module qualifies only if no neighbour is found on its left. It always
						' goes into the possible list, and also into the static list when
						' istRestloch holds. A module that has a neighbour goes into neither list.
						If getPVModulLinksVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso istRestloch(Me, aktModul, p_Richtung) Then
							r_listeStatischMoeglicherModule.Add(aktModul)
							r_listeMoeglicherPVModule.Add(aktModul)
						ElseIf getPVModulLinksVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso Not istRestloch(Me, aktModul, p_Richtung) Then
							r_listeMoeglicherPVModule.Add(aktModul)
						End If
					End If
				Next
			Case Richtung.RECHTS
				Dim aktModulX As Decimal = p_refModul.getRechteck.Right
				For Each aktModul As PVModul In Me.ListePVModule
					If aktModulX = aktModul.getRechteck.Right Then
						If getPVModulRechtsVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso istRestloch(Me, aktModul, p_Richtung) Then
							r_listeStatischMoeglicherModule.Add(aktModul)
							r_listeMoeglicherPVModule.Add(aktModul)
						ElseIf getPVModulRechtsVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso Not istRestloch(Me, aktModul, p_Richtung) Then
							r_listeMoeglicherPVModule.Add(aktModul)
						End If
					End If
				Next
			Case Richtung.OBEN
				Dim aktModulY As Decimal = p_refModul.getRechteck.Top
				For Each aktModul As PVModul In Me.ListePVModule
					If aktModulY = aktModul.getRechteck.Top Then
						If getPVModulObenVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso istRestloch(Me, aktModul, p_Richtung) Then
							r_listeStatischMoeglicherModule.Add(aktModul)
							r_listeMoeglicherPVModule.Add(aktModul)
						ElseIf getPVModulObenVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso Not istRestloch(Me, aktModul, p_Richtung) Then
							r_listeMoeglicherPVModule.Add(aktModul)
						End If
					End If
				Next
			Case Richtung.UNTEN
				Dim aktModulY As Decimal = p_refModul.getRechteck.Bottom
				For Each aktModul As PVModul In Me.ListePVModule
					If aktModulY = aktModul.getRechteck.Bottom Then
						If getPVModulUntenVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso istRestloch(Me, aktModul, p_Richtung) Then
							r_listeStatischMoeglicherModule.Add(aktModul)
							r_listeMoeglicherPVModule.Add(aktModul)
						ElseIf getPVModulUntenVonReferenzModul(Me.ListePVModule, aktModul, abstandZuNebenmodul) Is Nothing _
						AndAlso Not istRestloch(Me, aktModul, p_Richtung) Then
							r_listeMoeglicherPVModule.Add(aktModul)
						End If
					End If
				Next
		End Select
	End Sub

#End Region

End Class
