' Runs the PV module form's overview, copy, import/export and edit panels, and copies or deletes
' user PV modules. The p_ handlers each reset the status line and, where their controls exist,
' switch that panel's buttons on or off according to whether the panel is visible. Copy and delete
' both start from the first selected overview row and work on m_PVModuleListBenutzer. They then
' raise schreibePVModuleListeInBenutzerDatenbank to store the list and call fillListViews to
' redraw it. enableBuCopy is shared state: a selection sets it, while copying, deleting and
' leaving the overview clear it.
Imports Galnelio.Artikel

Partial Public Class FrmPVModule
    Inherits FrmDatabase

    Protected Sub lvListeOverview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Returns early while any of these controls is Nothing, which avoids a null reference if
        ' the event fires before they exist.
        If buCopy Is Nothing Then
            Exit Sub
        End If
        If buLoeschen Is Nothing Then
            Exit Sub
        End If
        If pOverview Is Nothing Then
            Exit Sub
        End If
        System.Threading.Thread.Sleep(100)
        ' Copy is offered only while at least one row is selected; zero selected rows turn it off.
        If lvListeOverview.SelectedItems.Count <= 0 Then
            enableBuCopy = False
        Else
            enableBuCopy = True
        End If
    End Sub

    Private Sub p_Copy(sender As Object, e As EventArgs)
        If buKopieren Is Nothing Then
            Exit Sub
        End If
        If pCopy Is Nothing Then
            Exit Sub
        End If
        System.Threading.Thread.Sleep(75)
        resetStatus()
        ' The copy button simply follows the copy panel's visibility.
        If pCopy.Visible Then
            buKopieren.Enabled = True
        Else
            buKopieren.Enabled = False
        End If
    End Sub

    Private Sub p_ImportExport(sender As Object, e As EventArgs)
        If pImportExport Is Nothing Then
            Exit Sub
        End If
        If buImport Is Nothing Then
            Exit Sub
        End If
        If buExport Is Nothing Then
            Exit Sub
        End If
        resetStatus()
        ' Hiding the panel also makes export invisible, but showing it again only re-enables
        ' export and does not make it visible.
        If pImportExport.Visible Then
            buImport.Enabled = True
            buExport.Enabled = True
        Else
            buImport.Enabled = False
            buExport.Enabled = False
            buExport.Visible = False
        End If
    End Sub

    Private Sub p_Overview(sender As Object, e As EventArgs)
        If buCopy Is Nothing Then
            Exit Sub
        End If
        If buLoeschen Is Nothing Then
            Exit Sub
        End If
        If pOverview Is Nothing Then
            Exit Sub
        End If
        resetStatus()
        ' Overview and save exclude each other: in the overview save is hidden, and outside it
        ' save is shown while copy, delete and new are disabled. enableBuCopy is cleared, so copy
        ' stays off until a new selection.
        If pOverview.Visible Then
            buCopy.Enabled = True
            buLoeschen.Enabled = True
            buNeuAnlegen.Enabled = True
            buSpeichern.Enabled = False
            buSpeichern.Visible = False
        Else
            buCopy.Enabled = False
            buLoeschen.Enabled = False
            buNeuAnlegen.Enabled = False
            enableBuCopy = False
            buSpeichern.Enabled = True
            buSpeichern.Visible = True
        End If
    End Sub

    Private Sub p_Edit(sender As Object, e As EventArgs)
        ' Only the status line is reset, and only once buCopy exists.
        If buCopy Is Nothing Then
            Exit Sub
        Else
            resetStatus()
        End If
    End Sub

    ''' <summary>
    ''' With p_i = -1, Name and Beschreibung each get the marker plus 1 appended, so "X" becomes
    ''' "X_&lt;marker&gt;_1". Empty texts stay empty; Name is the article text (Bezeichnung), Beschreibung the second description.
    ''' </summary>
    Private Sub renamePVModuleWegenKopieren(ByRef p_newPVmodule As PVModul, Optional ByVal p_i As Integer = -1)
        Dim needsNewName As Boolean
        Dim additional As Object
        ' The marker is a localized text wrapped in underscores, and every copied text carries it.
        additional = "_" & Galnelio.Sprache.Language.getText("12-121-0139") & "_"
        needsNewName = False
        ' True as soon as any of the three texts lacks the marker; it only matters when p_i is not
        ' -1, since with -1 the Else branch always appends.
        needsNewName = p_newPVmodule.ArtikelText.Bezeichnung.IndexOf(additional) = -1 OrElse p_newPVmodule.Beschreibung2.Bezeichnung.IndexOf(additional) = -1 OrElse p_newPVmodule.Bezeichnung.ToString().IndexOf(additional) = -1
        If p_i <> -1 AndAlso needsNewName Then
            If Not String.IsNullOrEmpty(p_newPVmodule.ArtikelText.Bezeichnung) Then
                ' Example with p_i = 2: "X_<marker>_1" becomes "X_<marker>_2", because p_i - 1 is
                ' the counter being replaced. With p_i = 0 the search text is the bare marker, so
                ' "0" is inserted right after it.
                p_newPVmodule.ArtikelText.Bezeichnung = p_newPVmodule.ArtikelText.Bezeichnung.Replace(additional & IIf(p_i >= 1, p_i - 1, String.Empty), additional & p_i)
            End If
            If Not String.IsNullOrEmpty(p_newPVmodule.Beschreibung2.Bezeichnung) Then
                p_newPVmodule.Beschreibung2.Bezeichnung = p_newPVmodule.Beschreibung2.Bezeichnung.Replace(additional & IIf(p_i >= 1, p_i - 1, String.Empty), additional & p_i)
            End If
        Else
            If Not String.IsNullOrEmpty(p_newPVmodule.ArtikelText.Bezeichnung) Then
                p_newPVmodule.ArtikelText.Bezeichnung = p_newPVmodule.ArtikelText.Bezeichnung & additional & 1
            End If
            If Not String.IsNullOrEmpty(p_newPVmodule.Beschreibung2.Bezeichnung) Then
                p_newPVmodule.Beschreibung2.Bezeichnung = p_newPVmodule.Beschreibung2.Bezeichnung & additional & 1
            End If
        End If
    End Sub

    Private Sub buCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim newPvModule As Galnelio.Artikel.PVModul

        'kopierButton abschalten
        enableBuCopy = False

        If Me.m_PVModuleListBenutzer Is Nothing Then
            Exit Sub
        End If
        If Me.lvListeOverview.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' A row is matched by name (column 1) and manufacturer (column 2), not by its Tag, and
        ' only the first matching module is copied.
        For Each item As Galnelio.Artikel.PVModul In Me.m_PVModuleListBenutzer
            If String.Equals(item.Bezeichnung, Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) AndAlso String.Equals(item.Hersteller, Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then
                newPvModule = DirectCast(item.Clone, Galnelio.Artikel.PVModul)
                renamePVModuleWegenKopieren(newPvModule, -1)
                ' The copy keeps the original's ID unless existiertPVModul reports it as already
                ' present, in which case it gets a new Guid.
                If existiertPVModul(newPvModule) Then
                    newPvModule.ID = Guid.NewGuid()
                End If
                Me.m_PVModuleListBenutzer.Add(newPvModule)
                If Me.m_PVModuleListBenutzer IsNot Nothing Then
                    RaiseEvent schreibePVModuleListeInBenutzerDatenbank(Me, m_PVModuleListBenutzer)
                    setStatus(m_toString.Invoke("12-121-0137"))
                End If
                fillListViews()
                ' Leaving right after Add also ends the enumeration of the list that was just
                ' changed.
                Exit Sub
            End If
        Next
    End Sub

    Private Sub buLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim entfernteArtikel As List(Of PVModul)

        'kopierButton abschalten
        enableBuCopy = False

        If Me.m_PVModuleListBenutzer Is Nothing Then
            Exit Sub
        End If

        'Exit IF kein Element ausgewählt
        If Me.lvListeOverview.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        entfernteArtikel = New List(Of PVModul)
        ' entfernteArtikel now refers to the same list object, so the loop below enumerates the
        ' list it removes from. Exit Sub after the first match stops the enumeration from running
        ' on after the change.
        entfernteArtikel = Me.m_PVModuleListBenutzer

        For Each item As Galnelio.Artikel.PVModul In entfernteArtikel
            If Me.lvListeOverview.SelectedItems(0).Tag = item Then
                ' The editor is cleared before the confirmation prompt, whatever the answer turns
                ' out to be.
                If item.Equals(Me.m_aktuelzuEditierendesPvModul) Then
                    Me.m_aktuelzuEditierendesPvModul = Nothing
                    zeigePVModul(Nothing)
                End If

                If ModMsgBox.MsgBox(Galnelio.Sprache.Language.getText("12-121-0138"), MsgBoxStyle.YesNo, Galnelio.Sprache.Language.getText("12-121-0138"), 0UI, 0US, 0) = MsgBoxResult.Yes Then
                    'Entfernen des Artikels aus der Bennutzerliste
                    Me.m_PVModuleListBenutzer.Remove(item)
                    setStatus(m_toString.Invoke("12-121-0143"))
                End If

                'Änderung speichern
                If Me.m_PVModuleListBenutzer IsNot Nothing Then
                    ' The list is written back and the views refilled whether or not the user
                    ' confirmed the removal.
                    RaiseEvent schreibePVModuleListeInBenutzerDatenbank(Me, m_PVModuleListBenutzer)
                End If
                fillListViews()
                Exit Sub
            End If
        Next
    End Sub

End Class
