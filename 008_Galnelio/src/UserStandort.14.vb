' Fills the snow load zone and wind load zone combo boxes with the zone lists for one country
' code, one init method per code. Each init method clears both combos, adds every zone object from
' the matching static provider on Schneelastzone or Windlastzone, and then calls
' select_First_Item_Combo_SZ_WZ. The two combo boxes are the only state these methods share.
' Because of the clear-fill-select order, calling an init method again, for example after a
' country change, replaces both lists instead of appending to them.
Imports Galnelio
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ

Partial Public Class UserStandort
	Inherits Galnelio.UserControl
	Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable


#Region "init_SZ_WZ Country Specific"

	''' <summary>
	''' Each country-specific variant below follows this same clear-then-fill-then-select pattern
	''' and differs only in which provider pair it calls.
	''' </summary>
	Private Sub init_SZ_WZ_PL()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		' Zone objects themselves are stored as items, so a caller reading the selected item gets
		' the zone instance, not just its text.
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenPL()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenPL()
			comboWindlastzone.Items.Add(wz)
		Next

		' Selection runs only after both lists are filled, so both combos are preselected
		' together.
		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_DE()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenDe()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenDE()
			comboWindlastzone.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_CH()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenCH()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenCH()
			comboWindlastzone.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_AT()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenAT()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenAT()
			comboWindlastzone.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_IT()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenIT()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenIT()
			comboWindlastzone.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	''' <summary>
	''' Picks index 0 in each combo separately, so one empty list does not block selection in the
	''' other.
	''' </summary>
	Private Sub select_First_Item_Combo_SZ_WZ()
		'Pre-Select für State Management (aktualisieren)
		If Me.comboSchneelastzone.Items.Count > 0 Then
			' The count check keeps index 0 from being set on an empty list when a provider
			' returns no zones.
			Me.comboSchneelastzone.SelectedIndex = 0
		End If
		If Me.comboWindlastzone.Items.Count > 0 Then
			Me.comboWindlastzone.SelectedIndex = 0
		End If
	End Sub


	''' <summary>
	''' Same pattern as the other codes; only the provider pair differs.
	''' </summary>
	Private Sub init_SZ_WZ_TR()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenTR()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenTR()
			comboWindlastzone.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_FR()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenFR()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenFR()
			comboWindlastzone.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_UK()
		'Schneelast setzen
		comboSchneelastzone.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzone.getSchneelastZonenUK()
			comboSchneelastzone.Items.Add(sz)
		Next

		'Winlast setzen
		comboWindlastzone.Items.Clear()
		For Each wz As Windlastzone In Windlastzone.getWindlastzonenUK()
			comboWindlastzone.Items.Add(wz)
		Next

		' Without this call the refilled combos would have no preselected zone.
		select_First_Item_Combo_SZ_WZ()
	End Sub

#End Region

End Class
