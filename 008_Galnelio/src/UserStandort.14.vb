Imports Galnelio
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ

Partial Public Class UserStandort
	Inherits Galnelio.UserControl
	Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable


#Region "init_SZ_WZ Country Specific"

	''' <summary>
	''' Same pattern as the other countries. Each list is cleared before filling, so zones of the
	''' previously chosen country never remain or appear twice.
	''' </summary>
	Private Sub init_SZ_WZ_PL()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_PL()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_PL()
			cmbo_WZ.Items.Add(wz)
		Next

		' Runs only after both lists are filled, so the selection events already see the new
		' zones.
		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_DE()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_DE()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_DE()
			cmbo_WZ.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_CH()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_CH()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_CH()
			cmbo_WZ.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_AT()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_AT()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_AT()
			cmbo_WZ.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_IT()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_IT()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_IT()
			cmbo_WZ.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	''' <summary>
	''' Selects entry 0 in each list, so a zone is always set once that list has entries. An empty
	''' list is left without a selection.
	''' </summary>
	Private Sub select_First_Item_Combo_SZ_WZ()
		'Pre-Select für State Management (aktualisieren)
		If Me.cmbo_SZ.Items.Count > 0 Then
			' Setting SelectedIndex raises SelectedIndexChanged. Index 0 on an empty list would
			' throw, hence the count check.
			Me.cmbo_SZ.SelectedIndex = 0
		End If
		If Me.cmbo_WZ.Items.Count > 0 Then
			Me.cmbo_WZ.SelectedIndex = 0
		End If
	End Sub


	Private Sub init_SZ_WZ_TR()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_TR()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_TR()
			cmbo_WZ.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_FR()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_FR()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_FR()
			cmbo_WZ.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub


	Private Sub init_SZ_WZ_UK()
		'Schneelast setzen
		cmbo_SZ.Items.Clear()
		For Each sz As Schneelastzone In Schneelastzonen_UK()
			cmbo_SZ.Items.Add(sz)
		Next

		'Winlast setzen
		cmbo_WZ.Items.Clear()
		For Each wz As Windlastzone In Windlastzonen_UK()
			cmbo_WZ.Items.Add(wz)
		Next

		select_First_Item_Combo_SZ_WZ()
	End Sub

#End Region

End Class
