' Dialog for managing a list of contact persons: the constructor stores the caller's list, builds
' the same six-column layout in three list views and fills each one from that list. The duplicate
' check colours the first and last name fields as an error and resets them, and the copy helper
' prefixes or numbers the names of a copied entry. Edit, copy, delete and take-over buttons start
' disabled and are switched together by enableOverviewButtons.
Imports Galnelio.Berechnung
Imports Galnelio.Kontakt
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Kunde
Imports Galnelio.Constants
Imports Galnelio.derSolarinateur.Configuration
Imports Galnelio.Serialisation
Imports Galnelio.Kontakt.Ansprechpartner

Partial Public Class FrmAnsprechpartner
	Inherits FrmDatabase

	Public Event uebernehmeAnsprechpartner As uebernehmeAnsprechpartnerEventHandler
	Private m_toString As FrmMain.delegateLanguageString
	''' <summary>
	''' Shared data source for all three list views; every fill reads it, and the duplicate check
	''' searches it.
	''' </summary>
	Private m_AnsprechpartnerListe As List(Of Ansprechpartner) = Nothing


#Region "Initialize"
	Public Sub New(ByVal p_parent As System.Windows.Forms.Form, _
								 ByVal p_title As String, _
								 ByVal p_listOfAnsprechpartner As List(Of Ansprechpartner), _
								 ByVal p_toString As FrmMain.delegateLanguageString, _
								 ByVal p_buUebernehmeAnzeigen As Boolean)
		MyBase.New(p_parent, p_title, True, True, True, False)

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		initSteuerelemente()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		m_toString = p_toString
		initListViews()
		' A missing list becomes an empty one, so the fill and search loops can run. A given list
		' is kept as the same reference, so changes to it are seen by the caller.
		If p_listOfAnsprechpartner Is Nothing Then
			m_AnsprechpartnerListe = New List(Of Ansprechpartner)
		Else
			m_AnsprechpartnerListe = p_listOfAnsprechpartner
		End If

		fillListViews()

		' Editing actions stay off until enableOverviewButtons turns them on; import and export
		' work without a selection.
		buEdit.Enabled = False
		buCopy.Enabled = False
		buUebernehmeAnsprechpartner.Enabled = False
		buDelete.Enabled = False
		buSave.Enabled = False
		buSave.Visible = False

		buImport.Enabled = True
		buExport.Enabled = True
		buUebernehmeAnsprechpartner.Visible = p_buUebernehmeAnzeigen

		Me.AcceptButton = Nothing

		Me.userRegisterkarten.setAktive(TextArray.get(75216))

	End Sub

	Private Sub initListViews()
		initListView(Me.lsvAnsprechpartner)
		initListView(Me.lsvImportExport)
		initListView(Me.lsvCopy)
	End Sub

	Private Sub initListView(ByVal p_listView As Galnelio.Controls.ListView)
		Dim columnWidth As Integer

		' Symbolleiste anzeigen an/aus
		p_listView.ShowToolbar = True
		p_listView.ToolBarPaddings = New Padding(20, 5, 20, 0)
		p_listView.Scrollable = True
		p_listView.ToolBarBackColor = p_listView.BackColor
		p_listView.ToolBarButtonSize = 16
		p_listView.ToolBarButtonSpacing = 0
		' sorgt dafür, dass ausgewählte Elemente in der ListView vollständig blau markiert sind.
		p_listView.FullRowSelect = True
		' macht dir  Spaltenüberschriften anklickbar.
		p_listView.HeaderStyle = Windows.Forms.ColumnHeaderStyle.Clickable
		p_listView.MultiSelect = False
		p_listView.View = Windows.Forms.View.Details
		p_listView.Font = CType(Style.Font.ListView.getListViewFont(), Font)
		p_listView.Clear()

		' The width is split into 36 units, and the columns take 8+8+8+6+6+6 = 42 units. For
		' example, a width of 720 gives a unit of 20 and columns of 160, 160, 160, 120, 120 and
		' 120 pixels.
		columnWidth = CInt(p_listView.Width / 36)
		p_listView.Columns.Add(New Galnelio.Controls.ColumnHeader(TextArray.get(73190), 8 * columnWidth, Windows.Forms.HorizontalAlignment.Left))
		p_listView.Columns.Add(New Galnelio.Controls.ColumnHeader(TextArray.get(75238), 8 * columnWidth, Windows.Forms.HorizontalAlignment.Left))
		p_listView.Columns.Add(New Galnelio.Controls.ColumnHeader(TextArray.get(75288), 8 * columnWidth, Windows.Forms.HorizontalAlignment.Left))
		p_listView.Columns.Add(New Galnelio.Controls.ColumnHeader(TextArray.get(75340), 6 * columnWidth, Windows.Forms.HorizontalAlignment.Left))
		p_listView.Columns.Add(New Galnelio.Controls.ColumnHeader(TextArray.get(75390), 6 * columnWidth, Windows.Forms.HorizontalAlignment.Left))
		p_listView.Columns.Add(New Galnelio.Controls.ColumnHeader(TextArray.get(75436), 6 * columnWidth, Windows.Forms.HorizontalAlignment.Left))
	End Sub

#End Region

#Region "private functions"

	Private Sub fillListViews()
		fillListView(Me.lsvAnsprechpartner)
		fillListView(Me.lsvImportExport)
		fillListView(Me.lsvCopy)
	End Sub

	''' <summary>
	''' The first column shows a 1-based row number. The five sub-items that follow fill the
	''' remaining five columns in header order.
	''' </summary>
	Private Sub fillListView(ByVal p_listView As Galnelio.Controls.ListView)
		Dim rowCount As Integer
		Dim Ansprechpartner As Ansprechpartner
		Dim item As ListViewItem
		Dim subitems As ListViewItem.ListViewSubItemCollection
		' löschen der Liste vor dem Füllen
		p_listView.Items.Clear()
		rowCount = 1
		If Not m_AnsprechpartnerListe Is Nothing Then
			For Each Ansprechpartner In m_AnsprechpartnerListe
				item = New ListViewItem(rowCount)
				subitems = item.SubItems
				subitems.Add(Ansprechpartner.Nachname)
				subitems.Add(Ansprechpartner.Vorname)
				subitems.Add(Ansprechpartner.Tel)
				subitems.Add(Ansprechpartner.Mobil)
				subitems.Add(Ansprechpartner.Email)
				subitems = Nothing
				rowCount += 1
				p_listView.Items.Add(item)
			Next
		End If

	End Sub

	Private Sub renameAnsprechpartnerWegenKopieren(ByRef p_Ansprechpartner As Ansprechpartner, _
																									Optional ByVal p_i As Int32 = -1)
		' The marker is the translated text 75482 followed by text 356. It is searched for and
		' inserted in both names.
		Dim str As Object = m_toString(TextArray.get(75482)) & TextArray.get(356)
		Dim gefunden As Boolean = False

		' The flag is set when either name does not yet contain the marker. Only when both already
		' contain it can the numbered branch run.
		gefunden = p_Ansprechpartner.Nachname.IndexOf(str) = -1 OrElse p_Ansprechpartner.Vorname.IndexOf(str) = -1

		' With no number, or a name lacking the marker, the marker is put in front of both names.
		' Otherwise every marker occurrence becomes marker plus number. For example, with p_i = 2,
		' "marker" + "Meier" turns into "marker2" + "Meier".
		If p_i = -1 OrElse gefunden Then
			p_Ansprechpartner.Nachname = str & p_Ansprechpartner.Nachname
			p_Ansprechpartner.Vorname = str & p_Ansprechpartner.Vorname
		Else
			p_Ansprechpartner.Nachname = p_Ansprechpartner.Nachname.Replace(str, str & p_i)
			p_Ansprechpartner.Vorname = p_Ansprechpartner.Vorname.Replace(str, str & p_i)
		End If

	End Sub

	''' <summary>
	''' Returns True at the first match, either on first and last name only or on Equals. Null
	''' entries are skipped, and a missing or empty list gives False. As a side effect, the name
	''' fields are marked or cleared, so every call refreshes the error colour.
	''' </summary>
	Private Function testeObAnsprechpartnerSchonVorhandenIst(ByVal p_Ansprechpartner As Ansprechpartner, _
																													 ByVal p_checkOnlyName As Boolean) As Boolean
		Dim gefunden As Boolean = False
		Dim Ansprechpartner As Ansprechpartner

		If Not Me.m_AnsprechpartnerListe Is Nothing AndAlso _
			Me.m_AnsprechpartnerListe.Count > 0 Then

			For Each Ansprechpartner In m_AnsprechpartnerListe
				If Not Ansprechpartner Is Nothing Then


					If p_checkOnlyName Then
						gefunden = Ansprechpartner.Vorname = p_Ansprechpartner.Vorname AndAlso _
											 Ansprechpartner.Nachname = p_Ansprechpartner.Nachname
					Else
						gefunden = Ansprechpartner.Equals(p_Ansprechpartner)
					End If
					If gefunden Then
						Exit For
					End If


				End If
			Next
		End If

		If gefunden Then
			setErrorAnsprechpartnerBereitsVorhanden()
		Else
			resetErrorAnsprechpartnerBereitsVorhanden()
		End If

		Return gefunden

	End Function

	Private Sub setErrorAnsprechpartnerBereitsVorhanden()
		'//Ansprechpartner ist bereits vorhanden, bitte etwas korrigieren!
		Me.labVorName.BackColor = Farben.Fehler
		Me.labNachName.BackColor = Farben.Fehler
	End Sub
	Private Sub resetErrorAnsprechpartnerBereitsVorhanden()
		Me.labVorName.BackColor = SystemColors.Window
		Me.labNachName.BackColor = SystemColors.Window
	End Sub

	''' <summary>
	''' Edit, copy, delete and take-over are always switched as one group, to match whether an entry
	''' is selected.
	''' </summary>
	Private Sub enableOverviewButtons(ByVal p_enabled As Boolean)
		Me.buEdit.Enabled = p_enabled
		Me.buCopy.Enabled = p_enabled
		Me.buDelete.Enabled = p_enabled
		Me.buUebernehmeAnsprechpartner.Enabled = p_enabled
	End Sub

	''' <summary>
	''' With Nothing, all detail fields are emptied and setDaten is not called; otherwise the fields
	''' are filled and then setDaten runs.
	''' </summary>
	Private Sub schreibeWerte(ByVal p_Ansprechpartner As Ansprechpartner)
		If Not p_Ansprechpartner Is Nothing Then
			Me.labVorName.Text = p_Ansprechpartner.Vorname
			Me.labNachName.Text = p_Ansprechpartner.Nachname
			Me.tbBezeichnung.Text = p_Ansprechpartner.NachnameVorname
			Me.labPhone.Text = p_Ansprechpartner.Tel
			Me.labEmail.Text = p_Ansprechpartner.Email
			setDaten()
		Else
			Me.labVorName.Text = String.Empty
			Me.labNachName.Text = String.Empty
			Me.tbBezeichnung.Text = String.Empty
			Me.labPhone.Text = String.Empty
			Me.labEmail.Text = String.Empty
		End If
	End Sub

#End Region

End Class
