Imports Galnelio


Partial Public Class FrmModulverteiler
    Inherits FrmDatabase

#Region " Members and properties "

#End Region

#Region "Private Methodes"

    ''' <summary>
    ''' handles the copy panel,
    ''' shows the copy button only while the copy panel is visible
    ''' </summary>
    ''' <param name="sender">Ignored</param>
    ''' <param name="e">Ignored</param>
    ''' <remarks></remarks>
    Private Sub p_Copy(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.buCopy IsNot Nothing Then
            If Me.pCopy Is Nothing Then Exit Sub
            Me.resetStatus()
            If Me.pCopy.Visible Then
                Me.buCopy.Visible = True
            Else
                Me.buCopy.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' handles the import/export panel,
    ''' shows the import and export buttons only while the panel is visible
    ''' </summary>
    ''' <param name="sender">Ignored</param>
    ''' <param name="e">Ignored</param>
    ''' <remarks></remarks>
    Private Sub p_ImportExport(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.pImportExport IsNot Nothing Then
            If Me.buImport Is Nothing Then Exit Sub
            If Me.buExport Is Nothing Then Exit Sub
            Me.resetStatus()
            If Me.pImportExport.Visible Then
                Me.buImport.Visible = True
                Me.buExport.Visible = True
            Else
                Me.buImport.Visible = False
                Me.buExport.Visible = False
                ' Export is also disabled on leaving the panel; Import keeps its enabled state.
                Me.buExport.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' handles the overview panel,
    ''' shows the overview buttons while the overview is visible, otherwise the apply button
    ''' </summary>
    ''' <param name="sender">Ignored</param>
    ''' <param name="e">Ignored</param>
    ''' <remarks></remarks>
    Private Sub p_Overview(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.buLoeschen IsNot Nothing Then
            If Me.buNeu Is Nothing Then Exit Sub
            If Me.pOverview Is Nothing Then Exit Sub

            Me.resetStatus()

            If Me.pOverview.Visible Then
                Me.buLoeschen.Visible = True
                Me.buNeu.Visible = True
                Me.buBearbeiten.Visible = True
                Me.buFrmBaseApply.Visible = False
                Me.buFrmBaseApply.Enabled = False
            Else
                Me.buLoeschen.Visible = False
                Me.buNeu.Visible = False
                Me.buBearbeiten.Visible = False
                ' Leaving the overview turns editing off and offers the apply button in place of
                ' the overview buttons.
                Me.toggleEditierbar(False)
                Me.buFrmBaseApply.Visible = True
                Me.buFrmBaseApply.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' handles the edit panel
    ''' </summary>
    ''' <param name="sender">Ignored</param>
    ''' <param name="e">Ignored</param>
    ''' <remarks></remarks>
    Private Sub p_Edit(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.buLoeschen Is Nothing Then Exit Sub
        Me.resetStatus()
    End Sub

    ''' <summary>
    ''' renames the current Moudl to change the name or add a number
    ''' </summary>
    ''' <param name="p_newModulverteiler"></param>
    ''' <param name="p_i">index of the module</param>
    ''' <remarks></remarks>
    Private Overloads Sub renameModulverteilerWegenKopieren(ByRef p_newModulverteiler As Artikel.Modulverteiler, Optional ByVal p_i As Integer = -1)

        Dim kopieText As Object = Me.m_toString("") & ""
        Dim nichtKopiert As Boolean = False

        ' This is true as soon as one of German name, English name or article number does not
        ' contain the copy text.
        nichtKopiert = p_newModulverteiler.Bezeichnung.Beschreibung_de_DE.IndexOf(kopieText) = -1 OrElse _
                       p_newModulverteiler.Bezeichnung.Beschreibung_en_GB.IndexOf(kopieText) = -1 OrElse _
                       p_newModulverteiler.ArtNr.IndexOf(kopieText) = -1

        ' On the first call (p_i = -1), or when any of the three names lacks the copy text, the
        ' copy text is put in front instead of numbering.
        If p_i = -1 OrElse nichtKopiert Then
            '' put the copy text in front of the names
            p_newModulverteiler.ArtNr = kopieText & p_newModulverteiler.ArtNr
            If Not String.IsNullOrEmpty(p_newModulverteiler.Bezeichnung.Beschreibung_de_DE) Then
                p_newModulverteiler.Bezeichnung.Beschreibung_de_DE = kopieText & p_newModulverteiler.Bezeichnung.Beschreibung_de_DE
            End If
            If Not String.IsNullOrEmpty(p_newModulverteiler.Bezeichnung.Beschreibung_en_GB) Then
                p_newModulverteiler.Bezeichnung.Beschreibung_en_GB = kopieText & p_newModulverteiler.Bezeichnung.Beschreibung_en_GB
            End If
        Else
            '' add the number to the copy text
            p_newModulverteiler.ArtNr = p_newModulverteiler.ArtNr.Replace(kopieText, kopieText & p_i)
            If Not String.IsNullOrEmpty(p_newModulverteiler.Bezeichnung.Beschreibung_de_DE) Then
                p_newModulverteiler.Bezeichnung.Beschreibung_de_DE = p_newModulverteiler.Bezeichnung.Beschreibung_de_DE.Replace(kopieText, kopieText & p_i)
            End If
            If Not String.IsNullOrEmpty(p_newModulverteiler.Bezeichnung.Beschreibung_en_GB) Then
                p_newModulverteiler.Bezeichnung.Beschreibung_en_GB = p_newModulverteiler.Bezeichnung.Beschreibung_en_GB.Replace(kopieText, kopieText & p_i)
            End If
        End If

    End Sub

    ''' <summary>
    ''' handles the buttonCopy push - 
    ''' copies the selected modulverteiler under a new name
    ''' </summary>
    ''' <param name="sender">Ignored</param>
    ''' <param name="e">Ignored</param>
    ''' <remarks></remarks>
    Private Sub buCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '' disable edit if active
        Me.toggleEditierbar(False)

        If Me.m_ModulverteilerListBenutzer Is Nothing Then Exit Sub

        If Me.lvModulverteiler.SelectedItems.Count > 0 Then

            Dim i As Integer

            For Each mW As Artikel.Modulverteiler In Me.m_ModulverteilerListBenutzer

                ' The selected row is matched by name (column 1) and connection (column 2), as
                ' fillListViewOverview lists them. Only the first matching entry is copied.
                If String.Equals(mW.Name, Me.lvModulverteiler.SelectedItems(0).SubItems(1).Text) AndAlso _
                   String.Equals(mW.Anschluss.ToString(), Me.lvModulverteiler.SelectedItems(0).SubItems(2).Text) Then

                    ''create a copy of a modulverteiler
                    Dim newModulverteiler As Artikel.Modulverteiler = CType(mW.Clone(), Artikel.Modulverteiler)

                    renameModulverteilerWegenKopieren(newModulverteiler)

                    '' check Uniquness
                    i = 1
                    ' Each pass renames the copy before testing again, so the loop ends only once
                    ' no entry in the user list has the same name. The counter starts at 1 for the
                    ' first numbered attempt.
                    Do While Me.existiertModulverteilerName(newModulverteiler)
                        renameModulverteilerWegenKopieren(newModulverteiler, i)
                        i += 1
                    Loop

                    ' A new Guid is given only when the copy's Id is already in use, so copies
                    ' never share an Id with a listed entry.
                    If Me.existiertModulverteilerId(newModulverteiler) Then
                        newModulverteiler.Id = Guid.NewGuid()
                    End If

                    Me.m_ModulverteilerListBenutzer.Add(newModulverteiler)

                    If Me.m_ModulverteilerListBenutzer IsNot Nothing Then
                        ' The full list is raised after the change, so the saved user list
                        ' includes the new copy.
                        RaiseEvent schreibeModulverteilerListeInBenutzerDatenbank(Me, Me.m_ModulverteilerListBenutzer)
                        Me.setStatus(Me.m_toString(""))
                    End If

                    ' Rebuild the list view from the changed list so the new copy appears.
                    Me.fillListViews()
                    ' Leave at once after the Add. The list being enumerated has just changed, and
                    ' continuing the For Each would fail.
                    Exit Sub

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' handles the buttonDelete, then deletes the modulverteiler
    ''' and then saves the changes
    ''' </summary>
    ''' <param name="sender">Ignored</param>
    ''' <param name="e">Ignored</param>
    ''' <remarks></remarks>
    Private Sub buLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '' disable edit if active
        Me.toggleEditierbar(False)

        If Me.m_ModulverteilerListBenutzer Is Nothing Then Exit Sub

        If Me.lvModulverteiler.SelectedItems.Count > 0 Then

            For Each mW As Artikel.Modulverteiler In Me.m_ModulverteilerListBenutzer

                ' The selected row is matched by name (column 1) and connection (column 2), as
                ' fillListViewOverview lists them. Only the first matching entry is removed.
                If String.Equals(mW.Name, Me.lvModulverteiler.SelectedItems(0).SubItems(1).Text) AndAlso _
                   String.Equals(mW.Anschluss.ToString(), Me.lvModulverteiler.SelectedItems(0).SubItems(2).Text) Then

                    ' Clear the editor when the removed entry is the one being edited, so no
                    ' removed entry stays on display.
                    If mW.Equals(Me.m_aktuelzuEditierenderModulverteiler) Then
                        Me.m_aktuelzuEditierenderModulverteiler = Nothing
                        Me.schreibeWerte(Nothing)
                    End If

                    Me.m_ModulverteilerListBenutzer.Remove(mW)

                    If Me.m_ModulverteilerListBenutzer IsNot Nothing Then
                        ' The full list is raised after the removal, so the saved user list no
                        ' longer holds the removed entry.
                        RaiseEvent schreibeModulverteilerListeInBenutzerDatenbank(Me, Me.m_ModulverteilerListBenutzer)
                        Me.setStatus(Me.m_toString(""))
                    End If

                    ''cleans the list after deleting the moudlvrteiler
                    Me.fillListViews()
                    ' Leave at once after the Remove. The list being enumerated has just changed,
                    ' and continuing the For Each would fail.
                    Exit Sub

                End If

            Next

        End If

    End Sub

#End Region


End Class
