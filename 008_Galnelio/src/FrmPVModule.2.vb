' Event handlers for the PV module form cover four actions: country approval for a module, copying
' another user's module into the editor, and XML export and import of the user's own modules.
' Modules are identified in the list views by user name in sub-item 1 and manufacturer in sub-item
' 2, and these are matched against m_PVModuleListMelvaTo or m_PVModuleListBenutzer. Imported
' modules are renamed until their names are unique, then added to m_PVModuleListBenutzer and
' announced through schreibePVModuleInBenutzerDatenbank. The two selection handlers enable the
' export and copy-edit buttons only while a row is selected.
#Region "Imports"

Imports System.IO

Imports Galnelio.Helper.XML
Imports Galnelio.Artikel
Imports Galnelio.Controls
Imports Galnelio.Interface.Artikel
#End Region

Partial Public Class FrmPVModule
    Inherits FrmDatabase

#Region "Public Events"
#End Region

#Region "Private Members"


#End Region

#Region "EventHandler"

    Private Sub buLaenderfreigabe_Click(sender As Object, e As EventArgs)
        Dim neueFreigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe = Nothing
        Dim laender As List(Of Galnelio.Artikel.Laenderfreigabe.Land)
        Dim frm As FrmLaenderFreigabe

        ' Without a module being edited, the form-level approval m_Freigabe is the starting state
        ' shown in the dialog.
        If m_aktuelzuEditierendesPvModul Is Nothing Then
            neueFreigabe = m_Freigabe
        Else
            neueFreigabe = m_aktuelzuEditierendesPvModul.Laenderfreigabe
        End If

        laender = New List(Of Galnelio.Artikel.Laenderfreigabe.Land)
        ' Builds the full country list from every continent in g_StandortListe, so the dialog can
        ' offer every country grouped by continent.
        For Each eintrag As ComboBoxItemListe In ModPVscout.g_StandortListe.getKontinente()
            For Each unterEintrag As ComboBoxItemListe In ModPVscout.g_StandortListe.getLaender(CInt(eintrag.ID))
                ' The key is the continent ID followed directly by the country ID. Continent 4 with
                ' country 12 gives "412".
                laender.Add(New Galnelio.Artikel.Laenderfreigabe.Land(eintrag.ID & "" & unterEintrag.ID, unterEintrag.Name))
            Next
        Next

        frm = New FrmLaenderFreigabe(Me, ModLanguage.getLanguageStringStatic(50327), laender, neueFreigabe)
        frm.ShowDialog()

        ' Results are stored only on OK. m_Freigabe is always updated, and the module being edited
        ' also receives the result so both stay in step.
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            m_Freigabe = frm.Freigabe
            If m_aktuelzuEditierendesPvModul IsNot Nothing Then
                m_aktuelzuEditierendesPvModul.Laenderfreigabe = frm.Freigabe
            End If
        End If
    End Sub

    Private Overloads Sub buEditNichtEigeneModul_Click(sender As Object, e As EventArgs)
        Dim neuesModul As PVModul
        Dim artikelText As IArtikelText

        ' Edit mode is switched off before the copy is loaded, and it stays off even when no row
        ' matches.
        setEditModus(False)

        If m_PVModuleListMelvaTo IsNot Nothing Then
            If lvListeCopy.SelectedItems.Count > 0 Then
                For Each pvModule As PVModul In m_PVModuleListMelvaTo
                    ' The first module whose user name and manufacturer match the selected row
                    ' wins; any later duplicates are ignored.
                    If String.Equals(pvModule.BenutzerName, lvListeCopy.SelectedItems(0).SubItems(1).Text) AndAlso String.Equals(pvModule.Hersteller, lvListeCopy.SelectedItems(0).SubItems(2).Text) Then
                        ' Edits go to a clone, so the other user's module in m_PVModuleListMelvaTo is
                        ' never changed.
                        neuesModul = CType(pvModule.Clone(), PVModul)
                        ' The original is held as the current module only while the name check and
                        ' display run below, then cleared again at the end of this branch.
                        m_aktuelzuEditierendesPvModul = pvModule
                        artikelText = neuesModul.ArtikelText
                        artikelText.Bezeichnung = artikelText.Bezeichnung & "" & ModLanguage.getLanguageStringStatic(83780) & ""
                        ' m_counter starts at 1 and is read back after checkNameExists, so
                        ' whatever value that call leaves becomes the numeric suffix of the copy's
                        ' name.
                        m_counter = 1
                        checkNameExists(neuesModul)
                        artikelText = neuesModul.ArtikelText
                        artikelText.Bezeichnung = artikelText.Bezeichnung & CStr(m_counter)
                        ZeigePVModul(neuesModul)
                        userRegisterkarten.selectRegisterkarte("")
                        m_aktuelzuEditierendesPvModul = Nothing
                        Return
                    End If
                Next
            End If
        End If
        ' Clears the reference even when nothing was selected or matched, so a stale module is
        ' never treated as being edited.
        m_aktuelzuEditierendesPvModul = Nothing
    End Sub

    Private Sub buExport_Click(sender As Object, e As EventArgs)
        Dim dialog As SaveFileDialog
        Dim pfad As String = Nothing
        Dim startPfad As String
        Dim info As FileInfo
        Dim export As List(Of PVModul)

        ' The button stays disabled until lvListeImportExport_SelectedIndexChanged sees a
        ' selection again.
        buExport.Enabled = False

        export = New List(Of PVModul)

        If lvListeImportExport.SelectedItems IsNot Nothing Then
            For Each item As ListViewItem In lvListeImportExport.SelectedItems
                For Each pvModul As PVModul In m_PVModuleListBenutzer
                    ' Each selected row contributes at most one module because of Exit For. Rows
                    ' with no matching user module are skipped, so the export may hold fewer
                    ' modules than were selected.
                    If String.Equals(pvModul.BenutzerName, item.SubItems(1).Text) AndAlso String.Equals(pvModul.Hersteller, item.SubItems(2).Text) Then
                        export.Add(pvModul)
                        Exit For
                    End If
                Next
            Next
        End If

        ' The dialog starts in the system temp folder, which is created first if it does not
        ' exist.
        pfad = Path.GetTempPath()

        dialog = New SaveFileDialog
        info = New FileInfo(pfad)

        If Not Directory.Exists(Path.GetTempPath()) Then
            Directory.CreateDirectory(Path.GetTempPath())
        End If
        startPfad = Path.GetTempPath()

        dialog.Filter = m_toString(81078)
        dialog.InitialDirectory = startPfad
        dialog.Title = m_toString(75630)

        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then

            FrmMain.Instance.showWaitCursor()

            Dim fstr As FileStream = Nothing
            Try
                ' The whole list is written as one XML document to the chosen file, replacing that
                ' file if it already exists.
                Serialisation(Of List(Of PVModul)).startSerialize(dialog.FileName, export, enumSerialisationType.XML, False)
            Catch ex As Exception
                FrmMain.Instance.hideWaitCursor()
                MessageBox.Show(ex.Message, dialog.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                FrmMain.Instance.hideWaitCursor()
                If fstr IsNot Nothing Then
                    fstr.Close()
                End If
            End Try

        Else
            FrmMain.Instance.hideWaitCursor()
        End If

    End Sub

    Private Sub buImport_Click(sender As Object, e As EventArgs)
        Dim dialog As OpenFileDialog
        Dim import As List(Of PVModul) = Nothing
        Dim counter As Integer

        ' Starting with an empty list means a cancelled dialog leaves nothing to load, so the loop
        ' below adds no modules.
        import = New List(Of PVModul)

        If Not Directory.Exists(Path.GetTempPath()) Then
            Directory.CreateDirectory(Path.GetTempPath())
        End If

        dialog = New OpenFileDialog
        dialog.InitialDirectory = Path.GetTempPath()
        dialog.Title = m_toString(75630)
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then

            FrmMain.Instance.showWaitCursor()

            Dim fstr As FileStream = Nothing
            Try
                ' Deserialisation fills import from the chosen XML file. On failure the error is
                ' shown and the handler returns before anything is added, with Finally still
                ' hiding the wait cursor.
                Serialisation(Of List(Of PVModul)).startDeSerialize(dialog.FileName, import, enumSerialisationType.XML, False)
            Catch ex As Exception
                FrmMain.Instance.hideWaitCursor()
                MessageBox.Show(ex.Message, dialog.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            Finally
                FrmMain.Instance.hideWaitCursor()
                If fstr IsNot Nothing Then
                    fstr.Close()
                End If
            End Try

        Else
            FrmMain.Instance.hideWaitCursor()
        End If

        'Ladenvorgang
        If import IsNot Nothing Then
            For Each pvModul As PVModul In import
                ' Only named modules are checked for duplicates. A module with an empty name gets
                ' a status message but is still added below.
                If pvModul.Name.CompareTo("") <> 0 Then
                    If objectExists(Me, pvModul) Then
                        ' The first rename uses -1, and if the name still clashes, the counter is
                        ' retried from 1 upward until objectExists reports no conflict.
                        renamePVModuleWegenKopieren(pvModul, -1)
                        counter = 1
                        While objectExists(Me, pvModul)
                            renamePVModuleWegenKopieren(pvModul, counter)
                            counter += 1
                        End While
                    End If
                Else
                    setStatus(m_toString(81118))
                End If

                ' A module that belongs to another user is reassigned to the current user before
                ' it is stored, so it lands in the user's own list.
                If istFremdesModul(pvModul) Then
                    pvModul.BenutzerName = getBenutzerName()
                End If

                m_PVModuleListBenutzer.Add(pvModul)
                ' The event is raised once for each imported module so listeners can persist it to
                ' the user database.
                RaiseEvent schreibePVModuleInBenutzerDatenbank(Me, pvModul)
                setStatus(m_toString(81200))
            Next
        End If

        ' The list heights are recalculated after all imported modules have been added.
        CAD.setListenHeightModule(Me)

    End Sub

    Protected Overloads Sub lvListeImportExport_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The export button is toggled only when the import/export panel and both buttons exist.
        If pImportExport IsNot Nothing Then
            If buExport IsNot Nothing AndAlso buImport IsNot Nothing Then
                If lvListeImportExport.SelectedItems.Count > 0 Then
                    buExport.Enabled = True
                Else
                    buExport.Enabled = False
                End If
            End If
        End If
    End Sub

    Protected Overloads Sub lvListeCopy_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The copy-edit button is enabled only while a row is selected and the copy panel exists.
        If buEditNichtEigeneModul IsNot Nothing Then
            If pCopy IsNot Nothing Then
                If lvListeCopy.SelectedItems.Count > 0 Then
                    buEditNichtEigeneModul.Enabled = True
                Else
                    buEditNichtEigeneModul.Enabled = False
                End If
            End If
        End If
    End Sub
#End Region

End Class
