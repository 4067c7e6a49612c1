' Part of a form that manages Modulverteiler lists: it sets up the overview list view, loads a
' selected entry into the edit fields, exports selected user entries to a binary file, imports
' entries from such a file, and switches buttons on or off as list selections change. The click
' handlers find a list row's object by comparing the row's sub-item 1 with Bezeichnung and
' sub-item 2 with the Id as text. They work on the shared lists m_ModulverteilerListBenutzer and
' m_ModulverteilerListMelvaTo. Import adds to the user list and raises
' schreibeModulverteilerInBenutzerDatenbank, then rebuilds all list views through fillListViews.
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.Controls

Partial Public Class FrmModulverteiler
    Inherits FrmDatabase

#Region " meine Events "
#End Region ' meine Events

#Region " Methoden "
    Private Sub initListViewOverview()
        With Me.lvListeOverview
            .FullRowSelect = True
            .Margin = New Padding(20, 5, 20, 0)
            .HideSelection = False
            .Name = "lvListeOverview"
            .TabIndex = 16
            .Top = 0
            .AllowColumnReorder = True
            .HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Clickable
            .MultiSelect = False
            .View = System.Windows.Forms.View.Details
            .Font = CType(Style.Font.ListView.getListViewFont(), System.Drawing.Font)
            ' Columns are cleared first so that calling this again does not add a second set of
            ' headers.
            .Columns.Clear()
            ' Widths are shares of 35 units, and the six columns use 2+7+9+5+5+5 = 33 of them,
            ' which leaves some space free. For a width of 700, colWidth is 20, giving 40, 140,
            ' 180, 100, 100 and 100, which is 660 pixels in total.
            Dim colWidth As Integer = CInt(.Width / 35)
            .Columns.Add(New ColumnHeader("Stock", colWidth * 2, HorizontalAlignment.Right))
            .Columns.Add(New ColumnHeader("Ordner", colWidth * 7, HorizontalAlignment.Left))
            .Columns.Add(New ColumnHeader("Marke", colWidth * 9, HorizontalAlignment.Left))
            .Columns.Add(New ColumnHeader("Typ", colWidth * 5, HorizontalAlignment.Left))
            .Columns.Add(New ColumnHeader("Laenge", colWidth * 5, HorizontalAlignment.Right))
            .Columns.Add(New ColumnHeader("Breite", colWidth * 5, HorizontalAlignment.Right))
        End With
    End Sub
#End Region ' Methoden

#Region " click "

    Private Sub buEditNichtEigeneModul_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The overview buttons stay disabled until lvListeOverview_SelectedIndexChanged turns them
        ' on again.
        Me.enableOverviewButtons(False)
        If Me.m_ModulverteilerListMelvaTo Is Nothing OrElse Me.lvListeCopy.SelectedItems(0) Is Nothing Then
            Me.m_aktuelzuEditierenderModulverteiler = Nothing
            Return
        Else
            For Each modul As Galnelio.Artikel.Modulverteiler In Me.m_ModulverteilerListMelvaTo
                ' Only an entry whose Bezeichnung and Id both match the selected row of
                ' lvListeCopy is taken.
                If String.Equals(modul.Bezeichnung, Me.lvListeCopy.SelectedItems(0).SubItems(1).Text) AndAlso String.Equals(modul.Id.ToString(), Me.lvListeCopy.SelectedItems(0).SubItems(2).Text) Then
                    ' m_aktuelzuEditierenderModulverteiler holds the match only while
                    ' schreibeWerte runs and is reset right after, so it is Nothing whenever this
                    ' handler returns.
                    Me.m_aktuelzuEditierenderModulverteiler = modul
                    Me.schreibeWerte(modul)
                    Me.toolTextLabel.Text = "STR_ModulBearbeitungfehlgeschlagen"
                    Me.m_aktuelzuEditierenderModulverteiler = Nothing
                    Return
                End If
            Next
        End If
        Me.m_aktuelzuEditierenderModulverteiler = Nothing
    End Sub

    ''' <summary>
    ''' Ausgewählte Modulverteiler exportieren
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub buExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim d As SaveFileDialog
        Dim exportList As List(Of Galnelio.Artikel.Modulverteiler)
        Dim FS As System.IO.FileStream
        Dim Path As String
        Dim res As String

        ' The button stays disabled after the export until
        ' lvListeImportExport_SelectedIndexChanged sees a selection again.
        Me.buExport.Enabled = False
        exportList = New List(Of Galnelio.Artikel.Modulverteiler)
        If Not Me.lvListeImportExport.SelectedItems Is Nothing Then
            ' Each selected row is matched against the user list by name and Id. If several
            ' entries match one row, each of them is exported.
            For Each item As System.Windows.Forms.ListViewItem In Me.lvListeImportExport.SelectedItems
                For Each element As Galnelio.Artikel.Modulverteiler In Me.m_ModulverteilerListBenutzer
                    If String.Equals(element.Bezeichnung, item.SubItems(1).Text) AndAlso String.Equals(element.Id.ToString(), item.SubItems(2).Text) Then
                        exportList.Add(element)
                    End If
                Next
            Next
        End If
        Path = ModPfadangaben.getPfadAnwenderDaten()

        d = New SaveFileDialog
        Dim Fileinfo As System.IO.FileInfo = New System.IO.FileInfo(Path)
        ' The user data folder is created if it is missing, so the dialog can open in it.
        If Not System.IO.Directory.Exists(ModPfadangaben.getPfadAnwenderDaten()) Then
            System.IO.Directory.CreateDirectory(ModPfadangaben.getPfadAnwenderDaten())
        End If
        res = ModPfadangaben.getPfadAnwenderDaten()
        d.Title = Me.m_toString("STR_ExportModulverteiler")
        d.InitialDirectory = res
        d.Filter = Me.m_toString("STR_FilterModulverteiler")

        If d.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            FrmMain.Instance.showWaitCursor()
            FS = Nothing
            Try
                ' The whole list, which may be empty, is written in binary form to the file chosen
                ' in the dialog.
                Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).startSerialize(d.FileName, exportList, enumSerialisationType.Binary, False)
            Catch ex As Exception
                FrmMain.Instance.hideWaitCursor()
                MessageBox.Show(ex.Message, d.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' The Finally block hides the wait cursor on success and on error alike.
                FrmMain.Instance.hideWaitCursor()
                If Not FS Is Nothing Then
                    FS.Close()
                End If
            End Try
        Else
            FrmMain.Instance.hideWaitCursor()
        End If
    End Sub

    ''' <summary>
    ''' Modulverteiler aus Datei importieren
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub buImport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim d As OpenFileDialog
        Dim importList As List(Of Galnelio.Artikel.Modulverteiler)
        Dim FS As System.IO.FileStream
        Dim modul As Galnelio.Artikel.Modulverteiler
        Dim countV As Integer

        importList = New List(Of Galnelio.Artikel.Modulverteiler)
        If Not System.IO.Directory.Exists(ModPfadangaben.getPfadAnwenderDaten()) Then
            System.IO.Directory.CreateDirectory(ModPfadangaben.getPfadAnwenderDaten())
        End If
        d = New OpenFileDialog
        d.InitialDirectory = ModPfadangaben.getPfadAnwenderDaten()
        d.Filter = Me.m_toString("STR_FilterModulverteiler")

        If d.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            FrmMain.Instance.showWaitCursor()
            FS = Nothing
            Try
                ' The file is read in binary form into importList. If it cannot be read, the
                ' message is shown and the handler returns before any entry is added.
                Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).startDeSerialize(d.FileName, importList, enumSerialisationType.Binary, False)
            Catch ex As Exception
                FrmMain.Instance.hideWaitCursor()
                MessageBox.Show(ex.Message, d.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The Finally block still runs after this Return.
                Return
            Finally
                FrmMain.Instance.hideWaitCursor()
                If Not FS Is Nothing Then
                    FS.Close()
                End If
            End Try
        Else
            ' If the dialog is cancelled, importList stays empty, so the loop adds nothing and
            ' only the list views are rebuilt.
            FrmMain.Instance.hideWaitCursor()
        End If

        If Not importList Is Nothing Then
            For Each modul In importList
                ' Einzelne Element laden
                If modul.Kennung.IndexOf("[MelvaTo]") <> -1 Then
                    Me.setStatus(Me.m_toString("STR_ModulverteilerNichtImportierbar"))
                    Return
                End If
                ' If the name is already taken, the entry is renamed once with -1 and then with 1,
                ' 2, 3 and so on until modulverteilerBezeichnungExistiert returns False.
                If Me.modulverteilerBezeichnungExistiert(modul) Then
                    Me.renameModulverteilerWegenKopieren(modul, -1)
                    countV = 1
                    While Me.modulverteilerBezeichnungExistiert(modul)
                        Me.renameModulverteilerWegenKopieren(modul, countV)
                        countV += 1
                    End While
                End If
                ' An entry that still counts as existing gets a new Guid, so the row lookups by
                ' name and Id stay apart.
                If Me.modulverteilerExistiert(modul) Then
                    modul.Id = Guid.NewGuid()
                End If
                Me.m_ModulverteilerListBenutzer.Add(modul)
                ' Each imported entry is added to the in-memory list and announced through the
                ' event for storage in the user database.
                RaiseEvent schreibeModulverteilerInBenutzerDatenbank(Me, modul)
                Me.setStatus(Me.m_toString("STR_ModulverteilerImportiert"))
            Next
        End If
        ' Rebuilding the list views shows the imported entries.
        Me.fillListViews()
    End Sub

    Protected Sub lvListeImportExport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The guard skips the handler while the panel or buttons are not created yet. Only
        ' buExport follows the selection; buImport is left as it is.
        If Not Me.pImportExport Is Nothing AndAlso Not Me.buExport Is Nothing AndAlso Not Me.buImport Is Nothing Then
            If Me.lvListeImportExport.SelectedItems.Count > 0 Then
                Me.buExport.Enabled = True
            Else
                Me.buExport.Enabled = False
            End If
        End If
    End Sub

    Protected Sub lvListeCopy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' buCopyExportImport is enabled only while lvListeCopy has a selected row.
        If Not Me.buCopyExportImport Is Nothing AndAlso Not Me.pCopy Is Nothing Then
            If Me.lvListeCopy.SelectedItems.Count > 0 Then
                Me.buCopyExportImport.Enabled = True
            Else
                Me.buCopyExportImport.Enabled = False
            End If
        End If
    End Sub

    Protected Sub lvListeOverview_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both overview buttons are switched together through enableOverviewButtons, following
        ' whether a row is selected.
        If Not Me.buEditNichtEigeneModul Is Nothing AndAlso Not Me.buDeleteNichtEigeneModule Is Nothing AndAlso Not Me.pOverview Is Nothing Then
            If Me.lvListeOverview.SelectedItems.Count > 0 Then
                Me.enableOverviewButtons(True)
            Else
                Me.enableOverviewButtons(False)
            End If
        End If
    End Sub
#End Region ' click

End Class
