' This dialog collects the inputs for a generation load profile and writes them into the global
' project ModPVscout.g_projekt. The inputs are a location, picked through four cascading
' comboboxes (continent, country, region, city), a PV module picked by maker and then type, and
' tilt, orientation and nominal power. The constructor fills the location lists from
' g_StandortListe and the module lists from the module database. It then shows the values stored
' in the project, or defaults. Whenever the module type changes or the power field loses focus,
' the power is rounded up to a whole number of modules.
Option Explicit On
Option Infer Off

Imports Galnelio.Artikel

Partial Public Class FrmErzeugungslastgang

	''' <summary>
	''' Der Dialog des Erzeugungslastgangs über dem Hauptfenster: füllt Standort- und Modulauswahl und
	''' zeigt die Werte, die das Projekt hält.
	''' </summary>
	Public Sub New(ByVal p_Parent As System.Windows.Forms.Form)
		MyBase.New(p_Parent, String.Empty)
		InitializeComponent()
		' The lists must be filled before schreibeWerteAufGUI runs, because that method only
		' selects among entries that are already present.
		Me.initComboboxenStandort()
		Me.initComboboxenPVModul()
		Me.schreibeWerteAufGUI()
	End Sub

	''' <summary>Übernimmt die Eingaben ins Projekt (SaveDialogData).</summary>
	Public Sub uebernehmen()
		Me.SaveDialogData()
	End Sub

#Region "Standort über die Comboboxen"

	''' <summary>
	''' Builds the initial cascade: each lower level is filled from the ID of the item now selected
	''' one level up, so every list starts at its first entry. SelectedItem is an Object here, so
	''' .ID is resolved at run time.
	''' </summary>
	Private Sub initComboboxenStandort()
		Me.fillComboboxKontinente()

		If Me.cbKontinent.Items.Count > 0 Then
			Me.cbKontinent.SelectedIndex = 0
		End If

		Me.fillComboboxLaender(CStr(Me.cbKontinent.SelectedItem.ID))

		If Me.cbLand.Items.Count > 0 Then
			Me.cbLand.SelectedIndex = 0
		End If

		Me.fillComboboxRegion(CStr(Me.cbKontinent.SelectedItem.ID), CStr(Me.cbLand.SelectedItem.ID))

		If Me.cbRegion.Items.Count > 0 Then
			Me.cbRegion.SelectedIndex = 0
		End If

		Me.fillComboboxStadt(CStr(Me.cbKontinent.SelectedItem.ID), CStr(Me.cbLand.SelectedItem.ID), CStr(Me.cbRegion.SelectedItem.ID))

		If Me.cbStadt.Items.Count > 0 Then
			Me.cbStadt.SelectedIndex = 0
		End If
	End Sub

	Private Sub fillComboboxKontinente()
		Me.cbKontinent.Items.Clear()
		Me.cbKontinent.Items.AddRange(ModPVscout.g_StandortListe.getKontinente())
	End Sub

	''' <summary>
	''' Each fill method clears its list before adding, so refilling never stacks entries. The IDs
	''' go through CInt, so they must be numeric strings.
	''' </summary>
	Private Sub fillComboboxLaender(ByVal p_Kontinent As String)
		Me.cbLand.Items.Clear()
		Me.cbLand.Items.AddRange(ModPVscout.g_StandortListe.getLaender(CInt(p_Kontinent)))
	End Sub

	Private Sub fillComboboxRegion(ByVal p_Kontinent As String, ByVal p_Land As String)
		Me.cbRegion.Items.Clear()
		Me.cbRegion.Items.AddRange(ModPVscout.g_StandortListe.getRegionen(CInt(p_Kontinent), CInt(p_Land)))
	End Sub

	Private Sub fillComboboxStadt(ByVal p_Kontinent As String, ByVal p_Land As String, ByVal p_Region As String)
		Me.cbStadt.Items.Clear()
		Me.cbStadt.Items.AddRange(ModPVscout.g_StandortListe.getOrte(CInt(p_Kontinent), CInt(p_Land), CInt(p_Region)))
	End Sub

#End Region

#Region "PVModul"

	''' <summary>
	''' The placeholder text always goes in first, at index 0. A maker is added only if it has a
	''' module with Pmpp_W above zero that is available, and only once because of the Contains
	''' check.
	''' </summary>
	Private Sub initComboboxenPVModul()
		If ModPVscout.getPVModulDatabase() Is Nothing Then Exit Sub

		Me.cbPVMHersteller.Items.Add(Galnelio.Sprache.Sprache.getText("i_NoSetAvailabel"))

		Dim p_PVModul As PVModul
		For Each p_PVModul In ModPVscout.getPVModulDatabase()
			If p_PVModul.Pmpp_W > 0 Then
				If p_PVModul.ArtikelIstVerfuegbar Then
					If Not Me.cbPVMHersteller.Items.Contains(p_PVModul.Hersteller) Then
						Me.cbPVMHersteller.Items.Add(p_PVModul.Hersteller)
					End If
				End If
			End If
		Next p_PVModul

		' This count is always above zero because of the placeholder. The selection therefore
		' starts on the placeholder, no maker name matches it, and the type list ends up holding
		' only the placeholder as well.
		If Me.cbPVMHersteller.Items.Count > 0 Then
			Me.cbPVMHersteller.SelectedIndex = 0
		End If

		Me.fillComboboxPVModultypNachHersteller()
	End Sub


	''' <summary>
	''' The types are the PVModul objects themselves, so getSelectedPVModul can tell a real module
	''' from the placeholder string by its type. This list does not filter on Pmpp_W, unlike the
	''' maker list.
	''' </summary>
	Private Sub fillComboboxPVModultypNachHersteller()
		Me.cbPVMTyp.Items.Clear()

		Dim p_PVModul As PVModul

		For Each p_PVModul In ModPVscout.getPVModulDatabase()
			If p_PVModul.Hersteller = Me.cbPVMHersteller.SelectedItem Then
				If p_PVModul.ArtikelIstVerfuegbar = True Then
					Me.cbPVMTyp.Items.Add(p_PVModul)
				End If
			End If

		Next p_PVModul

		' Either way index 0 exists afterwards, so later code that sets SelectedIndex = 0 on
		' cbPVMTyp has an item to select.
		If Me.cbPVMTyp.Items.Count > 0 Then
			Me.cbPVMTyp.SelectedIndex = 0
		Else
			Me.cbPVMTyp.Items.Add(Galnelio.Sprache.Sprache.getText("i_NoSetAvailabel"))
			Me.cbPVMTyp.SelectedIndex = 0
		End If
	End Sub

#End Region

#Region "Daten verarbeiten"

	''' <summary>
	''' Writes all five dialog values into the project. The location becomes the selected city's ID,
	''' or an empty string when no city is selected. The module becomes Nothing while the
	''' placeholder type is shown.
	''' </summary>
	Public Sub SaveDialogData()
		ModPVscout.g_projekt.Erzeugungsgang_Ausrichtung_Grad = CType(Me.txtAusrichtung, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsInteger(0)
		ModPVscout.g_projekt.Erzeugungsgang_Dachneigung_Grad = CType(Me.txtDachneigung, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsInteger(0)
		ModPVscout.g_projekt.Erzeugungsgang_Nennleistung_W = CType(Me.txtNennleistung, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDouble(0)
		ModPVscout.g_projekt.Erzeugunsgang_StandortID = Me.getKompletteStandortID
		ModPVscout.g_projekt.Erzeugungsgang_PVModul = Me.getSelectedPVModul
	End Sub
#End Region

#Region "Daten anzeigen"

	''' <summary>
	''' A non-empty stored Erzeugunsgang_StandortID marks a dialog that was saved before, so all
	''' stored values are shown. Otherwise the location comes from the project's Standort if it has
	''' one, the module lists start at index 0, and tilt, orientation and power start at 25, 180 and
	''' 0.
	''' </summary>
	Private Sub schreibeWerteAufGUI()
		If Not ModPVscout.g_projekt.Erzeugunsgang_StandortID Is Nothing AndAlso ModPVscout.g_projekt.Erzeugunsgang_StandortID <> String.Empty Then
			Me.schreibeComboboxenStandort(ModPVscout.g_projekt.Erzeugunsgang_StandortID)
			Me.schreibeComboboxenPVModul(ModPVscout.g_projekt.Erzeugungsgang_PVModul)
			Me.txtDachneigung.schreibeValue(CStr(ModPVscout.g_projekt.Erzeugungsgang_Dachneigung_Grad))
			Me.txtAusrichtung.schreibeValue(CStr(ModPVscout.g_projekt.Erzeugungsgang_Ausrichtung_Grad))
			Me.txtNennleistung.schreibeValue(CStr(ModPVscout.g_projekt.Erzeugungsgang_Nennleistung_W))
		Else
			If Not ModPVscout.g_projekt.Standort Is Nothing Then
				Me.schreibeComboboxenStandort(ModPVscout.g_projekt.Standort.IDKomplett)
			Else
				Me.schreibeComboboxenStandort("")
			End If
			Me.schreibeComboboxenPVModul(Nothing)
			Me.txtDachneigung.schreibeValue(CStr(25))
			Me.txtAusrichtung.schreibeValue(CStr(180))
			Me.txtNennleistung.schreibeValue(CStr(0))
		End If
	End Sub

	Private Function getSelectedPVModul() As PVModul
		If TypeOf (Me.cbPVMTyp.SelectedItem) Is PVModul Then
			Return CType(Me.cbPVMTyp.SelectedItem, PVModul)
		End If
		Return Nothing
	End Function

#End Region

#Region "Standort"

	''' <summary>
	''' Selecting the maker first lets the maker's SelectedIndexChanged handler refill cbPVMTyp with
	''' that maker's types, so the module can then be selected among them.
	''' </summary>
	Private Sub schreibeComboboxenPVModul(ByVal p_PVModul As PVModul)

		Dim p_name As String
		If Not p_PVModul Is Nothing Then
			Dim p_enum As System.Collections.IEnumerator
			p_enum = Me.cbPVMHersteller.Items.GetEnumerator()

			' The loop does not stop at a match, but maker names are unique because
			' initComboboxenPVModul adds each one only once.
			While p_enum.MoveNext
				p_name = CStr(p_enum.Current)
				If p_name = p_PVModul.Hersteller Then
					Me.cbPVMHersteller.SelectedItem = p_name
				End If
			End While

			Me.cbPVMTyp.SelectedItem = p_PVModul
		Else
			Me.cbPVMHersteller.SelectedIndex = 0
			Me.cbPVMTyp.SelectedIndex = 0
		End If
	End Sub

	''' <summary>
	''' Each select method compares the matching part of every item's ID with the given part and
	''' selects the first match. When nothing matches, the current selection stays as it is.
	''' </summary>
	Private Sub selectKontinent(ByVal p_KontinentID As String)
		Dim p_enum As System.Collections.IEnumerator
		p_enum = Me.cbKontinent.Items.GetEnumerator()
		Dim p_ComboBoxItemListe As Galnelio.Controls.ComboBoxItemListe

		While p_enum.MoveNext
			p_ComboBoxItemListe = CType(p_enum.Current, Galnelio.Controls.ComboBoxItemListe)
			If ModPVscout.getKontinentID(p_ComboBoxItemListe.ID) = p_KontinentID Then
				Me.cbKontinent.SelectedItem = p_ComboBoxItemListe
				Exit While
			End If
		End While
	End Sub

	Private Sub selectLand(ByVal p_LandID As String)
		Dim p_enum As System.Collections.IEnumerator
		p_enum = Me.cbLand.Items.GetEnumerator()
		Dim p_ComboBoxItemListe As Galnelio.Controls.ComboBoxItemListe

		While p_enum.MoveNext
			p_ComboBoxItemListe = CType(p_enum.Current, Galnelio.Controls.ComboBoxItemListe)
			If ModPVscout.getLandID(p_ComboBoxItemListe.ID) = p_LandID Then
				Me.cbLand.SelectedItem = p_ComboBoxItemListe
				Exit While
			End If
		End While
	End Sub

	Private Sub selectRegion(ByVal p_RegionID As String)
		Dim p_enum As System.Collections.IEnumerator
		p_enum = Me.cbRegion.Items.GetEnumerator()
		Dim p_ComboBoxItemListe As Galnelio.Controls.ComboBoxItemListe

		While p_enum.MoveNext
			p_ComboBoxItemListe = CType(p_enum.Current, Galnelio.Controls.ComboBoxItemListe)
			If ModPVscout.getRegionID(p_ComboBoxItemListe.ID) = p_RegionID Then
				Me.cbRegion.SelectedItem = p_ComboBoxItemListe
				Exit While
			End If
		End While
	End Sub

	Private Sub selectStadt(ByVal p_StadtID As String)
		Dim p_enum As System.Collections.IEnumerator
		p_enum = Me.cbStadt.Items.GetEnumerator()
		Dim p_ComboBoxItemListe As Galnelio.Controls.ComboBoxItemListe

		While p_enum.MoveNext
			p_ComboBoxItemListe = CType(p_enum.Current, Galnelio.Controls.ComboBoxItemListe)
			If ModPVscout.getStadtID(p_ComboBoxItemListe.ID) = p_StadtID Then
				Me.cbStadt.SelectedItem = p_ComboBoxItemListe
				Exit While
			End If
		End While
	End Sub

	''' <summary>
	''' Splits the full location ID into its four parts. Each level is filled and selected before
	''' the next level is filled, because every lower list is loaded from the IDs of the levels
	''' above it.
	''' </summary>
	Private Sub schreibeComboboxenStandort(ByVal p_StandortIDKomplett As String)
		Me.fillComboboxKontinente()
		Me.selectKontinent(ModPVscout.getKontinentID(p_StandortIDKomplett)) 'Kontinent-ID
		Me.fillComboboxLaender(ModPVscout.getKontinentID(p_StandortIDKomplett))
		Me.selectLand(ModPVscout.getLandID(p_StandortIDKomplett)) 'Land-ID
		Me.fillComboboxRegion(ModPVscout.getKontinentID(p_StandortIDKomplett), ModPVscout.getLandID(p_StandortIDKomplett))
		Me.selectRegion(ModPVscout.getRegionID(p_StandortIDKomplett)) 'Region-ID
		Me.fillComboboxStadt(ModPVscout.getKontinentID(p_StandortIDKomplett), ModPVscout.getLandID(p_StandortIDKomplett), ModPVscout.getRegionID(p_StandortIDKomplett))
		Me.selectStadt(ModPVscout.getStadtID(p_StandortIDKomplett)) 'Stadt-ID
	End Sub

	''' <summary>
	''' The city item's ID serves as the full location ID. schreibeWerteAufGUI later splits this
	''' same value back into its four parts through schreibeComboboxenStandort.
	''' </summary>
	Private Function getKompletteStandortID() As String
		If Me.cbStadt.SelectedItem Is Nothing Then Return String.Empty
		Return CType(Me.cbStadt.SelectedItem.ID, String)
	End Function

#End Region

#Region "Events"

	Private Sub cbPVMHersteller_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles cbPVMHersteller.SelectedIndexChanged
		Me.fillComboboxPVModultypNachHersteller()

		' This keeps the first type, index 0, that the fill just set. It only applies when the maker has at
		' least two types.
		If Me.cbPVMTyp.Items.Count > 1 Then
			Me.cbPVMTyp.SelectedIndex = 0
		End If
	End Sub

	''' <summary>
	''' Works out which combobox changed from the sender's Name, which is read at run time. Every
	''' level below that combobox is refilled and set to its first entry. A change of city needs no
	''' work because nothing lies below it.
	''' </summary>
	Private Sub schreibeComboboxenStandortNachAuswahl(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim p_ControlName As Object
		p_ControlName = sender.Name

		Select Case p_ControlName

			Case Is = "cbKontinent"
				Me.fillComboboxLaender(ModPVscout.getKontinentID(CType(Me.cbKontinent.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID))
				If Me.cbLand.Items.Count > 0 Then
					Me.cbLand.SelectedIndex = 0
				End If

				Me.fillComboboxRegion(ModPVscout.getKontinentID(CType(Me.cbKontinent.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getLandID(CType(Me.cbLand.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID))
				If Me.cbRegion.Items.Count > 0 Then
					Me.cbRegion.SelectedIndex = 0
				End If

				Me.fillComboboxStadt(ModPVscout.getKontinentID(CType(Me.cbKontinent.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getLandID(CType(Me.cbLand.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getRegionID(CType(Me.cbRegion.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID))
				If Me.cbStadt.Items.Count > 0 Then
					Me.cbStadt.SelectedIndex = 0
				End If


			Case Is = "cbLand"
				Me.fillComboboxRegion(ModPVscout.getKontinentID(CType(Me.cbKontinent.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getLandID(CType(Me.cbLand.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID))
				If Me.cbRegion.Items.Count > 0 Then
					Me.cbRegion.SelectedIndex = 0
				End If

				Me.fillComboboxStadt(ModPVscout.getKontinentID(CType(Me.cbKontinent.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getLandID(CType(Me.cbLand.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getRegionID(CType(Me.cbRegion.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID))
				If Me.cbStadt.Items.Count > 0 Then
					Me.cbStadt.SelectedIndex = 0
				End If

			Case Is = "cbRegion"
				Me.fillComboboxStadt(ModPVscout.getKontinentID(CType(Me.cbKontinent.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getLandID(CType(Me.cbLand.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID), ModPVscout.getRegionID(CType(Me.cbRegion.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID))
				If Me.cbStadt.Items.Count > 0 Then
					Me.cbStadt.SelectedIndex = 0
				End If

		End Select
	End Sub

	''' <summary>
	''' Export here only saves the dialog values into the project.
	''' </summary>
	Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
		Me.SaveDialogData()
	End Sub

	Private Sub txtNennleistung_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs) Handles txtNennleistung.LostFocus
		Dim p_Modulleistung As Integer
		Dim p_Modulanzahl As Decimal
		Dim p_MaxValueMultiplikator As Integer

		' No selected module returns early. When the maker has no available modules, the only entry is the
		' placeholder text, which has no Pmpp_W.
		If Me.getSelectedPVModul Is Nothing Then
			Exit Sub
		End If

		' A zero power is left as it is, so the default of 0 is never rounded up.
		If CType(Me.txtNennleistung, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) = 0 Then
			Exit Sub
		End If

		' The module power is converted to whole watts. The zero check guards the division, since
		' the type list also holds modules whose Pmpp_W is not above zero.
		p_Modulleistung = Convert.ToInt32(Me.getSelectedPVModul.Pmpp_W)
		If p_Modulleistung = 0 Then
			Exit Sub
		End If
		p_Modulanzahl = CType(Me.txtNennleistung, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0) / p_Modulleistung

		' Mod 1 gives the fractional part of the module count. Any fraction rounds the power up to
		' the next whole module. With 250 W modules, 1100 W gives 4.4 modules, which becomes 5 and
		' is written back as 1250. An input of 1000 W gives exactly 4 modules and is left
		' unchanged.
		If (p_Modulanzahl Mod 1) <> 0 Then
			p_MaxValueMultiplikator = Convert.ToInt32(Math.Floor(p_Modulanzahl) + 1)
			Me.txtNennleistung.schreibeValue(CStr(p_MaxValueMultiplikator * p_Modulleistung))
		End If
	End Sub

	''' <summary>
	''' Choosing another type applies the rounding again with the new module's power.
	''' </summary>
	Private Sub cbPVMTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles cbPVMTyp.SelectedIndexChanged
		Me.txtNennleistung_LostFocus(p_sender, p_e)
	End Sub

#End Region

End Class
