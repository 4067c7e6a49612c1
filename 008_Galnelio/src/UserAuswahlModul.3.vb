' Fills the module type list with the modules whose Hersteller matches the chosen manufacturer,
' then selects the first match; any exception text is passed to CH.F.
Imports Galnelio.Forms
Imports Galnelio.Interface.GUI
Imports Galnelio.Controls
Imports Galnelio.Globals
Imports Galnelio.Findings
Imports Galnelio.Composition

Partial Class UserAuswahlModul
	Inherits Galnelio.UserControl
	
	Private Sub comboModulhersteller_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			Dim modul_Renamed As Galnelio.Artikel.PVModul

			' ZeigePVModule is called only while PVModulList is still Nothing.
			If IsNothing(Me.PVModulList) Then
				Me.ZeigePVModule(DirectCast(mainFrame, FrmMain), Me, Nothing, AddressOf schreibeWerteHerstellerAufGui)
			End If

			' Clearing first stops types of the previously chosen manufacturer from staying in the
			' list.
			Me.comboModulTyp.Items.Clear()

			For Each modul_Renamed In Me.PVModulList
				' The match is an exact, case-sensitive string comparison against the selected
				' item's text.
				If Me.comboModulHersteller.SelectedItem.ToString.Equals(modul_Renamed.Hersteller) Then
					Me.comboModulTyp.Items.Add(modul_Renamed)
				End If
			Next modul_Renamed

			' With no match, the type list stays empty and nothing is selected.
			If Me.comboModulTyp.Items.Count > 0 Then
				Me.comboModulTyp.SelectedIndex = 0
			End If
		Catch ex As Exception
			CH.F("UserAuswahlModul.comboModulhersteller_SelectedIndexChanged: " & ex.ToString())
		End Try
	End Sub

End Class
