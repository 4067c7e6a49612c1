' Fills the form's selection combo boxes and three list views of module distributors, and builds
' the columns of the import/export and copy list views. Each fill method clears its control first
' and rebuilds it from a member list, so it can be called again whenever that list changes. Rows
' and columns match by position. Each row holds a running index, name, connection, DC connection,
' ID and count, in the same order as the columns the init methods add.
Imports Galnelio.Interface.Anlagendaten
Imports Galnelio.Lizenz

Partial Public Class FrmModulverteiler : Inherits FrmDatabase
#Region "Members"
#End Region

#Region "Methods"
	''' <summary>
	''' Methode, welche die Komboboxen füllt
	''' </summary>
	Private Sub fillComboboxen()
		' The connection type entries come from Anschluss.getItems(). It must yield at least one
		' item, because selecting index 0 on an empty combo box throws.
		Me.CmBxAnschlussType.Items.Clear()
		'Enum Anschluss
		For Each definition As Galnelio.Typ.Anschluss In Galnelio.Typ.Anschluss.getItems()
			Me.CmBxAnschlussType.Items.Add(definition)
		Next

		' Measurement choices are the fixed numbers 0 to 2 and strand type choices are 0 to 3.
		' They are added as integers, so the selected items come back as boxed Int32 values.
		Me.CmBxAnschlussMessung.Items.Clear()
		Me.CmBxAnschlussMessung.Items.Add(0)
		Me.CmBxAnschlussMessung.Items.Add(1)
		Me.CmBxAnschlussMessung.Items.Add(2)

		Me.CmBxAnschlussStrangType.Items.Clear()
		Me.CmBxAnschlussStrangType.Items.Add(0)
		Me.CmBxAnschlussStrangType.Items.Add(1)
		Me.CmBxAnschlussStrangType.Items.Add(2)
		Me.CmBxAnschlussStrangType.Items.Add(3)

		' Each combo box starts on its first entry, so a value is selected before the user picks
		' one.
		Me.CmBxAnschlussType.SelectedIndex = 0
		Me.CmBxAnschlussMessung.SelectedIndex = 0
		Me.CmBxAnschlussStrangType.SelectedIndex = 0
	End Sub

	''' <summary>
	''' Methode, welche die Tabellenansicht für den Export füllt
	''' </summary>
	Private Sub fillListViewImportExport()
		Me.LstVwImportExport.Items.Clear()
		' If there is no user list, the view stays empty after the clear above.
		If Not m_ModulverteilerListBenutzer Is Nothing Then
			Dim intCounter As Int32 = 0
			Dim lvwi As ListViewItem
			For Each modulverteiler As Galnelio.Artikel.Modulverteiler In m_ModulverteilerListBenutzer
				' The first column shows a zero-based running position, not the distributor's ID,
				' which has its own column.
				lvwi = New ListViewItem(CStr(intCounter))

				With lvwi.SubItems
					.Add(modulverteiler.Name)
					.Add(modulverteiler.Anschluss.ToString())
					.Add(modulverteiler.DCAnschluss.ToString())
					.Add(modulverteiler.ID.ToString())
					' "G" writes the count in general numeric format, so a count of 12 shows as
					' 12.
					.Add(modulverteiler.Stückzahl.ToString("G"))
				End With

				intCounter += 1
				Me.LstVwImportExport.Items.Add(lvwi)
			Next
		End If
	End Sub

	Private Sub fillListViewCopy()
		Me.LstVwCopy.Items.Clear()
		' Uses the same row layout as the import/export view but reads from the copy-source list
		' instead of the user list.
		If Not m_ModulverteilerListMelvaTo Is Nothing Then
			Dim intCounter As Int32 = 0
			Dim lvwi As ListViewItem
			For Each modulverteiler As Galnelio.Artikel.Modulverteiler In m_ModulverteilerListMelvaTo
				lvwi = New ListViewItem(CStr(intCounter))

				With lvwi.SubItems
					.Add(modulverteiler.Name)
					.Add(modulverteiler.Anschluss.ToString())
					.Add(modulverteiler.DCAnschluss.ToString())
					.Add(modulverteiler.ID.ToString())
					.Add(modulverteiler.Stückzahl.ToString("G"))
				End With

				intCounter += 1
				Me.LstVwCopy.Items.Add(lvwi)
			Next
		End If
	End Sub

	''' <summary>
	''' Methode, welche die Tabellenansicht für die Artikelübersicht füllt
	''' </summary>
	Private Sub fillListViewOverview()
		Me.LstVwOverview.Items.Clear()
		' Shows the same user list as the import/export view, with identical rows.
		If Not m_ModulverteilerListBenutzer Is Nothing Then
			Dim intCounter As Int32 = 0
			Dim lvwi As ListViewItem
			For Each modulverteiler As Galnelio.Artikel.Modulverteiler In m_ModulverteilerListBenutzer
				lvwi = New ListViewItem(CStr(intCounter))

				With lvwi.SubItems
					.Add(modulverteiler.Name)
					.Add(modulverteiler.Anschluss.ToString())
					.Add(modulverteiler.DCAnschluss.ToString())
					.Add(modulverteiler.ID.ToString())
					.Add(modulverteiler.Stückzahl.ToString("G"))
				End With

				intCounter += 1
				Me.LstVwOverview.Items.Add(lvwi)
			Next
		End If
	End Sub
#End Region

#Region "InitMethods"
	Private Sub initListViewImportExport()
		With LstVwImportExport
			.GridLines = True
			.Margin = New Padding(20, 5, 20, 0)
			' Check boxes let rows be marked in this view; the copy view below turns them off.
			.CheckBoxes = True
			.Text = ""
			.RowHeight = 16
			.SortColumn = 0
			.AllowColumnReorder = True
			.HeaderStyle = ColumnHeaderStyle.Clickable
			.MultiSelect = False
			.View = View.Details
			.Font = CType(Style.Font.ListView.getListViewFont(), System.Drawing.Font)
			' Clearing first stops repeated calls from adding a second set of columns.
			.Columns.Clear()

			' Widths are counted in units of one 35th of the overview list's width, and CInt
			' rounds the unit. The six columns take 2+7+9+5+5+5 = 33 units. With a width of 700, a
			' unit is 20, so the columns are 40, 140, 180, 100, 100 and 100 pixels, 660 in all.
			Dim intSizeMutiple = CInt(LstVwOverview.Width / 35)

			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderAsset, 2 * intSizeMutiple, HorizontalAlignment.Right))
			' The name column has an empty header text.
			.Columns.Add(New Galnelio.Controls.ColumnHeader("", 7 * intSizeMutiple, HorizontalAlignment.Left))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderAnschluss, 9 * intSizeMutiple, HorizontalAlignment.Left))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderAnschlussType, 5 * intSizeMutiple, HorizontalAlignment.Left))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderID, 5 * intSizeMutiple, HorizontalAlignment.Right))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderCount, 5 * intSizeMutiple, HorizontalAlignment.Right))
		End With
	End Sub

	Private Sub initListViewCopy()
		With LstVwCopy
			.GridLines = True
			.Margin = New Padding(20, 5, 20, 0)
			.CheckBoxes = False
			.Text = ""
			.RowHeight = 16
			.SortColumn = 0
			.AllowColumnReorder = True
			.HeaderStyle = ColumnHeaderStyle.Clickable
			.MultiSelect = False
			.View = View.Details
			.Font = CType(Style.Font.ListView.getListViewFont(), System.Drawing.Font)
			.Columns.Clear()

			' This also uses the overview list's width, so both views get the same column sizes.
			Dim intSizeMutiple = CInt(LstVwOverview.Width / 35)

			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderAsset, 2 * intSizeMutiple, HorizontalAlignment.Right))
			.Columns.Add(New Galnelio.Controls.ColumnHeader("", 7 * intSizeMutiple, HorizontalAlignment.Left))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderAnschluss, 9 * intSizeMutiple, HorizontalAlignment.Left))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderAnschlussType, 5 * intSizeMutiple, HorizontalAlignment.Left))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderID, 5 * intSizeMutiple, HorizontalAlignment.Right))
			.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.Resources.ColumnHeaderCount, 5 * intSizeMutiple, HorizontalAlignment.Right))
		End With
	End Sub

#End Region
End Class
