' Fills and configures the list views of the PV storage form, and handles two buttons and form
' closing. fillListViewOverview lists the user's storages with a running number, name, article
' number and capacity in kWh. The overview, import/export and copy lists share one four-column
' layout sized from the overview's width. The country-release button edits either the storage
' being edited or a form-wide release. The copy button loads a renamed clone of a selected storage
' into the edit tab.
Imports Galnelio
Imports Galnelio.Artikel

Partial Class FrmPVSpeicher
    Inherits FrmDatabase

#Region "Form"

    ''' <summary>
    ''' Each row keeps its PvSpeicher in Tag. The first column is only its position in the list,
    ''' starting at 1, not a stored ID.
    ''' </summary>
    Private Sub fillListViewOverview()
        lvListeOverview.Items.Clear()
        ' Exits after the clear, so a missing list leaves the overview empty rather than stale.
        If m_PVSpeicherListBenutzer Is Nothing Then Exit Sub
        Dim gesamtIndex As Integer = 1
        For Each speicher As PvSpeicher In m_PVSpeicherListBenutzer
            Dim LvItem As ListViewItem = New ListViewItem(gesamtIndex)
            LvItem.Tag = speicher
            With LvItem.SubItems
                .Add(speicher.Name)
                .Add(speicher.ArtikelNr.ToString)
                ' Watt-hours to kWh with two decimals, e.g. 5120 Wh gives 5.12 (the separator
                ' follows the current culture).
                .Add((speicher.Kapatzitaet_Wh / 1000).ToString("F2"))
            End With

            gesamtIndex += 1

            lvListeOverview.Items.Add(LvItem)
        Next
    End Sub

    Private Sub initListViewImportExport()
        With lvPVSpeicherImportExport
            .FullRowSelect = True
            .Margin = New Padding(20, 5, 20, 0)
            .CheckBoxes = True
            .Text = "PVSpeicher"
            .Height = 16
            .Sorting = SortOrder.None
            .GridLines = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .MultiSelect = False
            .View = View.Details
            .Font = getFontListView()
            ' Clear removes both items and columns, so calling this again does not duplicate the
            ' headers.
            .Clear()

            ' Widths come from lvListeOverview, not from this list, so the three lists share
            ' column widths. Assigning a Double to an Integer rounds, e.g. 700 / 35 gives 20 and
            ' columns of 40, 140, 180 and 100 pixels, 23 of 35 parts in all.
            Dim gesamtbreite As Integer = lvListeOverview.Width / 35

            .Columns.Add(New Galnelio.Controls.ColumnHeader(getpvSpeicherID, 2 * gesamtbreite, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getBezeichnung, 7 * gesamtbreite, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getArtikelnr, 9 * gesamtbreite, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getKapazitaet, 5 * gesamtbreite, HorizontalAlignment.Right))
        End With
    End Sub

    Private Sub initListViewCopy()
        With lvPVSpeicherCopy
            .FullRowSelect = True
            .Margin = New Padding(20, 5, 20, 0)
            ' Unlike the import/export list, this list has no checkboxes. Rows are picked by
            ' selection only.
            .CheckBoxes = False
            .Text = "PVSpeicher"
            .Height = 16
            .Sorting = SortOrder.None
            .GridLines = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .MultiSelect = False
            .View = View.Details
            .Font = getFontListView()
            .Clear()

            Dim gesamtbreite As Integer = lvListeOverview.Width / 35

            .Columns.Add(New Galnelio.Controls.ColumnHeader(getpvSpeicherID, 2 * gesamtbreite, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getBezeichnung, 7 * gesamtbreite, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getArtikelnr, 9 * gesamtbreite, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getKapazitaet, 5 * gesamtbreite, HorizontalAlignment.Right))
        End With
    End Sub

    Private Sub initListViewOverview()
        With lvListeOverview
            .FullRowSelect = True
            .Margin = New Padding(20, 5, 20, 0)
            .CheckBoxes = False
            .Text = "PVSpeicher"
            .Height = 16
            .Sorting = SortOrder.None
            .GridLines = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .MultiSelect = False
            .View = View.Details
            .Font = getFontListView()
            .Clear()

            ' Here the width is the control's own, which the other two lists also read.
            Dim gesamtbreite As Integer = .Width / 35

            .Columns.Add(New Galnelio.Controls.ColumnHeader(getpvSpeicherID, 2 * gesamtbreite, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getBezeichnung, 7 * gesamtbreite, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getArtikelnr, 9 * gesamtbreite, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(getKapazitaet, 5 * gesamtbreite, HorizontalAlignment.Right))
        End With
    End Sub

    Private Sub FrmPVModule_FormClosing(sender As Object, e As FormClosingEventArgs)
        kaTail()
    End Sub

    Private Sub buLaenderfreigabe_Click(sender As System.Object, e As System.EventArgs)
        Dim Frm As FrmLaenderFreigabe
        Dim LaenderListe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe = Nothing
        Dim lLaenderfreigabe As List(Of Galnelio.Artikel.Laenderfreigabe.Land)

        ' With no storage being edited, the form-wide m_Freigabe is the starting selection for the
        ' dialog.
        If m_aktuelzuEditierendesPVSpeicher Is Nothing Then
            LaenderListe = m_Freigabe
        Else
            LaenderListe = m_aktuelzuEditierendesPVSpeicher.Laenderfreigabe
        End If

        lLaenderfreigabe = New List(Of Galnelio.Artikel.Laenderfreigabe.Land)

        ' One entry per country of each continent, keyed as continentID_countryID.
        For Each StandortLand As Galnelio.Controls.ComboBoxItemListe In ModPVscout.g_StandortListe.getKontinente()
            For Each urlandItem As Galnelio.Controls.ComboBoxItemListe In ModPVscout.g_StandortListe.getLaender(CInt(StandortLand.ID))
                lLaenderfreigabe.Add(
                    New Galnelio.Artikel.Laenderfreigabe.Land(StandortLand.ID & "_" & urlandItem.ID, urlandItem.Name))
            Next
        Next

        Frm = New FrmLaenderFreigabe(Form.ActiveForm, getLaenderfreigabe, lLaenderfreigabe, LaenderListe)
        Frm.ShowDialog()
        ' Cancelling leaves m_Freigabe and the edited storage unchanged.
        If Frm.DialogResult <> DialogResult.OK Then Exit Sub
        m_Freigabe = Frm.Freigabe

        If m_aktuelzuEditierendesPVSpeicher Is Nothing Then Exit Sub
        ' The same result goes to both m_Freigabe and the edited storage, so a later new entry
        ' also starts from it.
        m_aktuelzuEditierendesPVSpeicher.Laenderfreigabe = Frm.Freigabe
    End Sub

    Private Sub buEditNichtEigenePVspeicher_Click(sender As Object, e As EventArgs)
        Dim batTMP As PvSpeicher
        Dim muster As PvSpeicher
        Dim TextProvider As Galnelio.[Interface].Artikel.IArtikelText

        setEditModus(False)

        If m_PVSpeicherListMelvaTo IsNot Nothing AndAlso lvPVSpeicherCopy.SelectedItems.Count > 0 Then
            For Each batTMP In m_PVSpeicherListMelvaTo
                ' The row is matched by the text of its name and article-number columns, not by
                ' Tag. This needs the copy list to use the overview's column order. Only the first
                ' match is used.
                If batTMP.Name = lvPVSpeicherCopy.SelectedItems(0).SubItems(1).Text AndAlso
                   batTMP.ArtikelNr.ToString = lvPVSpeicherCopy.SelectedItems(0).SubItems(2).Text Then

                    ' Renaming and the user change go to the clone, while the original stays in
                    ' m_aktuelzuEditierendesPVSpeicher during the name check and while the values
                    ' are written.
                    muster = DirectCast(batTMP.Clone(), PvSpeicher)
                    m_aktuelzuEditierendesPVSpeicher = batTMP
                    muster.Benutzer = getAktuellerBenutzer()

                    TextProvider = muster
                    TextProvider.Bezeichnung = TextProvider.Bezeichnung & " " & getCopy & " "

                    ' m_counter is reset before checkNameExists and read afterwards, so the
                    ' numeric suffix is whatever value that call leaves.
                    m_counter = 1
                    checkNameExists(muster)
                    TextProvider = muster

                    TextProvider.Bezeichnung = TextProvider.Bezeichnung & m_counter

                    schreibeWerte(muster)
                    userRegisterkarten.SelectRegisterkarte("pEdit")
                    ' Cleared after the values are written, so the loaded copy is not tied to the
                    ' original storage.
                    m_aktuelzuEditierendesPVSpeicher = Nothing
                    Exit Sub
                End If
            Next
        End If

        ' Also reached when nothing is selected or nothing matches, so no edit target is left
        ' behind.
        m_aktuelzuEditierendesPVSpeicher = Nothing
    End Sub

#End Region

End Class
