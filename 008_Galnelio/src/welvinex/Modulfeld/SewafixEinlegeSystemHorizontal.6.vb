Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace welvinex.Modulfeld

	Partial Public Class SewafixEinlegeSystemHorizontal
		Inherits StatischesModulfeld

		''' <summary>
		''' Returns portrait fields first, then landscape fields, each built with its own group's
		''' spacings. The list is empty, never Nothing, when neither group yields fields.
		''' </summary>
		Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

			' Wir trennen hier die Module über die ausrichtung des Moduls auf der Sewa Schiene heisst ob es hochkant montiert wurde oder nicht
			Dim HochkantModule As New List(Of PVModul)()
			Dim QuerModule As New List(Of PVModul)()


			' Aufteilen nach Hochkant oder Querformat
			For Each pvModul As PVModul In p_ListeModule
				If pvModul.Hochkant Then
					HochkantModule.Add(pvModul)
				Else
					' Every module not marked Hochkant counts as landscape, so each module lands
					' in exactly one group.
					QuerModule.Add(pvModul)
				End If
			Next


			Dim r As New List(Of IModulFeld)()


			' Allegemein ergibt sich ein Hochkant Modulfeld, wenn wir die Hochkant Module nehmen
			' und ein Quer Modulfeld, wenn wir die Quer Module nehmen.

			Dim CollModukuleFelderHochkant = erzeugeZusammenGefassteModulFelder(HochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
			' A Nothing result is skipped so the returned list holds no null entries.
			If CollModukuleFelderHochkant IsNot Nothing Then
				r.AddRange(CollModukuleFelderHochkant)
			End If

			Dim CollModukuleFelderQuer = erzeugeZusammenGefassteModulFelder(QuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
			If CollModukuleFelderQuer IsNot Nothing Then
				r.AddRange(CollModukuleFelderQuer)
			End If
			Return r

		End Function

	End Class
End Namespace
