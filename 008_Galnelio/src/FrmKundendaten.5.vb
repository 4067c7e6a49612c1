' Handles the button and panel events of the customer-data form: saving a customer record,
' switching buttons on or off as the import/export and overview panels show or hide, closing the
' new-customer entry, resetting, and opening an entry by double-click in the overview. On save,
' the record is added to m_kundendatenListe or replaces the contact being edited, an event passes
' it on for storage, and the form returns to the overview. m_aktuellZuEditierenderKontakt decides
' between adding and replacing.
Imports Galnelio.Pdf
Imports Galnelio.ProzessdatenSet
Imports Galnelio.Projektabwicklung

Imports Galnelio.Forms
Imports Galnelio.DatenSet
Imports Galnelio.Druck
Imports Galnelio.Arrangement
Imports Galnelio.Dachzeichnung
Imports Galnelio.Statik
Imports Galnelio.Lastberechnung
Imports Galnelio.Montagesystem
Imports Galnelio.[Module]
Imports Galnelio.Kontakt
Imports Galnelio.ProjektabwicklungSet

Imports Galnelio.Typ
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Web
Imports Galnelio.JSON
Imports Galnelio.Verschattung
Imports Galnelio.ONLab
Imports Galnelio.DataSources
Imports Galnelio

Partial Public Class FrmKundendaten
    Inherits FrmDatabase

    Private Sub buSave_Click(sender As Object, e As EventArgs)
        ' If validation fails, the method stops before anything is changed or any event is raised.
        If Not checkValues() Then Exit Sub

        resetStatus()

        Dim vKundendaten As Galnelio.Kontakt.Kundendaten = getBenutzerKundendaten()

        If vKundendaten IsNot Nothing Then

            ' With no contact being edited the record is new, so only that record is sent with the
            ' event.
            If m_aktuellZuEditierenderKontakt Is Nothing Then
                m_kundendatenListe.Add(vKundendaten)

                RaiseEvent schreibeKundendatenInBenutzerDatenbank(Me, vKundendaten)

                setStatus(m_toString("") + ".SaveInPdf()...")

            Else
                ' An edit removes the old object and appends the new one, so the edited record
                ' moves to the end of the list and the whole list is sent.
                m_kundendatenListe.Remove(m_aktuellZuEditierenderKontakt)
                m_kundendatenListe.Add(vKundendaten)

                RaiseEvent schreibeKundendatenListeInBenutzerDatenbank(Me, m_kundendatenListe)

                ' Clearing the edit target makes the next save add a record again.
                m_aktuellZuEditierenderKontakt = Nothing
            End If

            ' Both paths then change tab, reload the form with Nothing and refill the overview
            ' from the updated list.
            userRegisterkarten.selectRegisterkarte("")

            file_open(Nothing)

            fillListView(lvListeOverview)
        End If

    End Sub

    Private Sub p_Copy(sender As Object, e As EventArgs)
        If lvListeCopy Is Nothing Then Exit Sub

        resetStatus()
    End Sub

    Private Sub p_ImportExport(sender As Object, e As EventArgs)
        If pImportExport Is Nothing Then Exit Sub
        If buImport Is Nothing Then Exit Sub
        If buExport Is Nothing Then Exit Sub

        resetStatus()

        ' Import and export buttons follow the panel's visibility, and hiding it also disables
        ' export.
        If pImportExport.Visible Then
            buImport.Visible = True
            buExport.Visible = True
        Else
            buImport.Visible = False
            buExport.Visible = False
            buExport.Enabled = False
        End If
    End Sub

    Private Sub p_Overview(sender As Object, e As EventArgs)
        If buEdit Is Nothing Then Exit Sub
        If buLoeschen Is Nothing Then Exit Sub
        If pOverview Is Nothing Then Exit Sub

        resetStatus()

        ' When the overview shows, the save button is hidden and disabled. When it hides, the
        ' selection is cleared and edit mode is turned off.
        If pOverview.Visible Then
            buEdit.Visible = True
            buLoeschen.Visible = True
            buCopy.Visible = True

            buSave.Visible = False
            buSave.Enabled = False
        Else
            lvListeOverview.SelectedItems.Clear()

            buEdit.Visible = False
            buLoeschen.Visible = False
            buCopy.Visible = False

            setBearbeitungsModus(False)

            buSave.Visible = True
            buSave.Enabled = True
        End If

    End Sub

    Private Sub p_Edit(sender As Object, e As EventArgs)
        If buEdit Is Nothing Then Exit Sub

        resetStatus()
    End Sub


    Private Sub buNew2Close_Click(sender As Object, e As EventArgs)
        ' The current values are written out before the new-customer entry is closed.
        schreibeWerte(Nothing)

        schliesseNeuenKunden()
    End Sub

    Private Sub buReset_Click(sender As Object, e As EventArgs)
        'neuen Kunden anlagen 
        file_open(Nothing)
    End Sub

    Private Sub lvListeOverview_DoubleClick(sender As Object, e As EventArgs)
        ' DirectCast throws if the sender is not a Galnelio ListView.
        overview_DoubleClick(DirectCast(sender, Galnelio.Controls.ListView), e)
    End Sub

End Class
