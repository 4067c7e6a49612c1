' Handles the overview buttons of the customer-data form: importing contacts from an XML file,
' opening one for editing, handing a copy to a listener, duplicating and deleting. The edit,
' take-over, copy and delete handlers find their contact by matching the selected overview row's
' title and name against m_kundendatenListe. Import and copy resolve name clashes with the same
' loop over renameKundendatenWegenKopieren and testeObKundendatenSchonVorhandenIst. Changes are
' persisted by raising events to the user database, and fillListViews then redraws the lists. The
' selection handlers show, hide or enable buttons depending on whether a row is selected.
Imports Galnelio.Kontakt
Imports Galnelio.Helper.XML
Imports System.Reflection
Imports System.CodeDom
Imports System.Xml.Serialization
Imports Galnelio.Forms
Imports Galnelio.CAD
Imports Galnelio.Interface
Imports Galnelio.Interface.Kontakt
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Interface.Anfrage
Imports Galnelio.Helper
Imports Galnelio.Helper.Artikel.Wechselrichter
Imports Galnelio.Typ.Berechnung
Imports Galnelio.Typ.Wetter
Imports Galnelio.Dachzeichnung
Imports Galnelio.Lastberechnung
Imports Galnelio.Typ.Statik
Imports Galnelio.Statik
Imports Calnovia.Montagesysteme.Auflastberechnung
Imports Galnelio.Helper.Artikel
Imports Microsoft.Synchronization
Imports Galnelio.Lizenz

Partial Public Class FrmKundendaten
    Inherits FrmDatabase

    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Private Sub buImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim kunde As New List(Of Galnelio.Kontakt.Kundendaten)
        ' The folder is created when it is missing so that the dialog's InitialDirectory points at
        ' an existing path.
        If Not System.IO.Directory.Exists(csiGlobalsShared.KundendatenPfad) Then
            System.IO.Directory.CreateDirectory(csiGlobalsShared.KundendatenPfad)
        End If
        ' The file filter text comes from the localized resource, not from a literal.
        Dim ofdKundendaten As New OpenFileDialog With {.InitialDirectory = csiGlobalsShared.KundendatenPfad, .Filter = m_toString(Galnelio.Sprache.SPR.KundendatenMM.ID)}

        If ofdKundendaten.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim fileStreamKunde As System.IO.FileStream = Nothing
            Try
                ' If deserializing throws, the exception message is shown and the code below still
                ' runs on whatever kunde then holds.
                Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Kontakt.Kundendaten)).startDeSerialize(ofdKundendaten.FileName, kunde, Galnelio.Helper.XML.enumSerialisationType.Kundendaten, False)
            Catch ex As Exception
                ' The cursor is reset before the message box so the wait cursor is not shown while
                ' the error dialog is open.
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                System.Windows.Forms.Cursor.Current = Cursors.Default
                If Not fileStreamKunde Is Nothing Then
                    fileStreamKunde.Close()
                End If
            End Try
        Else
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If

        ' Each imported contact whose name clashes is renamed before it is added. Each contact is
        ' written to the database on its own through schreibeKundendatenInBenutzerDatenbank,
        ' whereas copy and delete send the whole list.
        If Not kunde Is Nothing Then
            Dim iDuplicate As Integer
            For Each k As Galnelio.Kontakt.Kundendaten In kunde
                If Me.testeObKundendatenSchonVorhandenIst(k) Then
                    ' The first rename passes -1. If that name is also taken, the suffixes 1, 2,
                    ' 3, … are tried until testeObKundendatenSchonVorhandenIst no longer finds a match.
                    renameKundendatenWegenKopieren(k, -1)
                    iDuplicate = 1
                    While testeObKundendatenSchonVorhandenIst(k)
                        renameKundendatenWegenKopieren(k, iDuplicate)
                        iDuplicate += 1
                    End While
                End If
                m_kundendatenListe.Add(k)
                RaiseEvent schreibeKundendatenInBenutzerDatenbank(Me, k)
                ' The status is set once per imported contact.
                setStatus(m_toString(Galnelio.Sprache.SCR.Erstellt))
            Next
        End If

        ' This also runs when the dialog was cancelled, so the views are redrawn in either case.
        fillListViews()
    End Sub

    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Private Sub buEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The overview buttons stay disabled after the action until
        ' lvListeOverview_SelectedIndexChanged enables them again on the next selection change.
        enableOverviewButtons(False)

        If Not m_kundendatenListe Is Nothing AndAlso Not lvListeOverview.SelectedItems Is Nothing AndAlso Not lvListeOverview.SelectedItems(0) Is Nothing Then
            For Each kunde As Galnelio.Kontakt.Kundendaten In m_kundendatenListe
                ' The selected row is matched to a contact by the overview's columns 1 and 2 (title
                ' and name, see fillListView) only, with a case-sensitive comparison. If several contacts share
                ' both values, the first one in the list is used.
                If String.Equals(kunde.Title, Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) AndAlso String.Equals(kunde.Name, Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then
                    ' The list entry itself, not a copy, becomes the contact being edited.
                    ' buLoeschen_Click compares against this reference to decide whether the edit
                    ' fields must be cleared.
                    m_aktuellZuEditierenderKontakt = kunde
                    schreibeWerte(kunde)
                    userRegisterkarten.selectRegisterkarte("")
                    Exit Sub
                End If
            Next
        End If
        ' This is reached only when no row matched, so the edit target is cleared.
        m_aktuellZuEditierenderKontakt = Nothing
    End Sub

    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Private Sub buUebernehmeKundendaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        enableOverviewButtons(False)

        If m_kundendatenListe Is Nothing OrElse lvListeOverview.SelectedItems Is Nothing OrElse lvListeOverview.SelectedItems(0) Is Nothing Then Exit Sub

        For Each kunde As Galnelio.Kontakt.Kundendaten In m_kundendatenListe
            If String.Equals(kunde.Title, Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) AndAlso String.Equals(kunde.Name, Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then
                ' Only the first matching contact is handed over. The list and the database are
                ' left unchanged by this handler.
                Dim uebernommeneKundendaten As Galnelio.Kontakt.Kundendaten = CType(kunde.Copy(), Galnelio.Kontakt.Kundendaten)
                RaiseEvent uebernehmeKundendaten(Me, uebernommeneKundendaten)
                setStatus(m_toString(""))
                Exit For
            End If
        Next
    End Sub

    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Private Sub buCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim iDuplicate As Integer = 0
        enableOverviewButtons(False)

        If m_kundendatenListe Is Nothing OrElse lvListeOverview.SelectedItems(0) Is Nothing Then Exit Sub

        For Each kunde As Galnelio.Kontakt.Kundendaten In m_kundendatenListe
            If String.Equals(kunde.Title, Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) AndAlso String.Equals(kunde.Name, Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then
                Dim kopieDerKundendaten As Galnelio.Kontakt.Kundendaten = CType(kunde.Copy(), Galnelio.Kontakt.Kundendaten)
                ' As in the import, the name gets the -1 rename first. If that name is still
                ' taken, the suffixes 1, 2, … are tried in turn, so a third clash ends with
                ' iDuplicate at 3 after the suffix 2 was applied.
                renameKundendatenWegenKopieren(kopieDerKundendaten, -1)
                iDuplicate = 1
                While (testeObKundendatenSchonVorhandenIst(kopieDerKundendaten) = True)
                    renameKundendatenWegenKopieren(kopieDerKundendaten, iDuplicate)
                    iDuplicate += 1
                End While
                ' Adding to the list while it is being enumerated works only because Exit For
                ' follows before the enumerator moves on. Another iteration would throw on the
                ' changed List.
                m_kundendatenListe.Add(kopieDerKundendaten)
                If Not m_kundendatenListe Is Nothing Then
                    ' Unlike the import, the whole list is written back after a copy.
                    RaiseEvent schreibeKundendatenListeInBenutzerDatenbank(Me, m_kundendatenListe)
                    setStatus(m_toString(Galnelio.Sprache.SCR.Erstellt))
                End If
                fillListViews()
                Exit For
            End If
        Next
    End Sub

    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Private Sub buLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        enableOverviewButtons(False)
        If m_kundendatenListe Is Nothing OrElse lvListeOverview.SelectedItems Is Nothing OrElse lvListeOverview.SelectedItems(0) Is Nothing Then Exit Sub

        For Each kunde As Galnelio.Kontakt.Kundendaten In m_kundendatenListe
            If String.Equals(kunde.Title, Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) AndAlso String.Equals(kunde.Name, Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then
                ' When the deleted contact is the one open for editing, the edit target and the
                ' fields are cleared so they do not keep showing a removed contact.
                If Galnelio.Kontakt.Kundendaten.Equals(kunde, m_aktuellZuEditierenderKontakt) Then
                    m_aktuellZuEditierenderKontakt = Nothing
                    schreibeWerte(Nothing)
                End If
                ' Removing inside the For Each is only valid because Exit Sub leaves the loop
                ' right after.
                m_kundendatenListe.Remove(kunde)
                If Not m_kundendatenListe Is Nothing Then
                    RaiseEvent schreibeKundendatenListeInBenutzerDatenbank(Me, m_kundendatenListe)
                    setStatus(m_toString(""))
                End If
                fillListViews()
                Exit Sub
            End If
        Next
    End Sub

#Region "Hookup - Import / Export"
    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Protected Sub lvListeImportExport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The handler returns early while any of these controls is not assigned.
        If buImport Is Nothing OrElse buExport Is Nothing OrElse pImportExport Is Nothing Then Exit Sub

        ' Export is visible only while at least one row is selected. The import button is not
        ' touched here.
        If lvListeImportExport.SelectedItems.Count > 0 Then
            buExport.Visible = True
        Else
            buExport.Visible = False
        End If
    End Sub


    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Protected Sub lvListeCopy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If lvListeCopy Is Nothing Then Exit Sub
    End Sub

    <System.Reflection.ObfuscationAttribute(Exclude:=True)> Protected Sub lvListeOverview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If pOverview Is Nothing OrElse buEdit Is Nothing OrElse buLoeschen Is Nothing Then Exit Sub

        ' The buttons are enabled for any non-empty selection. Each overview button handler
        ' disables them again, so another selection change is needed before the next action.
        If lvListeOverview.SelectedItems.Count > 0 Then
            enableOverviewButtons(True)
        Else
            enableOverviewButtons(False)
        End If
    End Sub
#End Region

End Class
