' Implements the import/export, copy and overview modes of this form. Export collects the selected
' rows of lvListeImportExport from m_PVSpeicherListBenutzer and serialises them to an XML file.
' Import deserialises a file, resolves name and ID clashes, appends each entry to
' m_PVSpeicherListBenutzer, raises schreibePVSpeicherInBenutzerDatenbank for it and finally calls
' completeDoc. The remaining handlers show, hide, enable or disable buttons from the radio buttons
' and list selections. buExport's Enabled state is shared by the export click, the export-list
' selection handler and the mode switch.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Drawing.Drawing2D

Imports Galnelio.Artikel
Imports Galnelio.Helper.XML

Imports Galnelio.Statik
Imports Galnelio.Typ


Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

#Region "Funktionen für Import / Export"
    ''' <summary>
    ''' Speichern Daten als XML
    ''' </summary>
    ''' <param name="sender">User Objekt</param>
    ''' <param name="e">EventArgs Objekt</param>
    ''' <remarks>PVSpeicher</remarks>
    Private Sub buExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim saveFile As SaveFileDialog
        Dim filename As String
        Dim verzeichnis As String
        Dim dateiInfo As FileInfo
        Dim pvListe As List(Of PvSpeicher)

        ' Only lvListeImportExport_SelectedIndexChanged enables the button again, so a second
        ' export needs a new selection change.
        buExport.Enabled = False
        pvListe = New List(Of PvSpeicher)
        If Not lvListeImportExport.SelectedItems Is Nothing Then
            ' Each selected row is matched by column 1 against Bezeichnung and column 2 against
            ' Hersteller, compared case-sensitively. Exit For keeps only the first list entry with
            ' that pair. A row with no match adds nothing. Two selected rows with identical texts
            ' add the same entry twice.
            For Each item As ListViewItem In lvListeImportExport.SelectedItems
                For Each pvSpeicher As PvSpeicher In m_PVSpeicherListBenutzer
                    If String.Equals(pvSpeicher.Bezeichnung, item.SubItems(1).Text) Then
                        If String.Equals(pvSpeicher.Hersteller, item.SubItems(2).Text) Then
                            pvListe.Add(pvSpeicher)
                            Exit For
                        End If
                    End If
                Next
            Next
        End If

        filename = getPfadAnwenderDaten()
        saveFile = New SaveFileDialog
        dateiInfo = New FileInfo(filename)
        ' The folder is created if missing, so the dialog's InitialDirectory points at an existing
        ' directory.
        If Not Directory.Exists(getPfadAnwenderDaten()) Then
            Directory.CreateDirectory(getPfadAnwenderDaten())
        End If
        verzeichnis = getPfadAnwenderDaten()
        saveFile.Title = m_toString("")
        saveFile.InitialDirectory = verzeichnis
        saveFile.Filter = m_toString("")

        ' Serialisation runs only after OK. If no selected row matched, pvListe is empty and is
        ' still written.
        If saveFile.ShowDialog() = DialogResult.OK Then
            getFrmMain().startWartecursor()
            Dim file As FileStream = Nothing
            Try
                Serialisation(Of List(Of PvSpeicher)).startSerialize(saveFile.FileName, pvListe, enumSerialisationType.xmlAttributes, False)
            Catch ex As Exception
                getFrmMain().stopWartecursor()
                MessageBox.Show(ex.Message, saveFile.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                getFrmMain().stopWartecursor()
                If Not file Is Nothing Then
                    file.Dispose()
                End If
            End Try
        Else
            getFrmMain().stopWartecursor()
        End If

    End Sub


    ''' <summary>
    ''' PV-Speicher aus einer XML-Datei in die Benutzerliste importieren
    ''' </summary>
    ''' <param name="sender">Benutzerobjekt</param>
    ''' <param name="e">EventArgs Objekt</param>
    ''' <remarks>PVSpeicherliste</remarks>
    Private Sub buImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim openFile As OpenFileDialog
        Dim pvSpeicherList As List(Of PvSpeicher)
        Dim counter As Integer

        ' The list exists before the dialog opens, so a cancelled dialog leaves it empty. The loop
        ' then adds nothing, and completeDoc still runs.
        pvSpeicherList = New List(Of PvSpeicher)
        If Not Directory.Exists(getPfadAnwenderDaten()) Then
            Directory.CreateDirectory(getPfadAnwenderDaten())
        End If
        openFile = New OpenFileDialog
        openFile.InitialDirectory = getPfadAnwenderDaten()
        openFile.Filter = m_toString("")

        If openFile.ShowDialog() = DialogResult.OK Then
            getFrmMain().startWartecursor()
            Dim file As FileStream = Nothing
            Try
                ' The file is read with the same xmlAttributes mode and False flag that the export
                ' uses, so an exported file can be read back here.
                Serialisation(Of List(Of PvSpeicher)).startDeSerialize(openFile.FileName, pvSpeicherList, enumSerialisationType.xmlAttributes, False)
            Catch ex As Exception
                getFrmMain().stopWartecursor()
                MessageBox.Show(ex.Message, openFile.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' On a read failure nothing is added and completeDoc is skipped. The Finally block
                ' still runs before the method leaves.
                Return
            Finally
                getFrmMain().stopWartecursor()
                If Not file Is Nothing Then
                    file.Dispose()
                End If
            End Try
        Else
            getFrmMain().stopWartecursor()
        End If

        ' This guards the loop in case pvSpeicherList is Nothing after deserialisation.
        If Not pvSpeicherList Is Nothing Then
            For Each pvSpeicher As PvSpeicher In pvSpeicherList
                ' The first entry that meets this Kennung test stops the whole import. Entries
                ' handled earlier in the loop stay added and already raised their event. Later
                ' entries are dropped, and completeDoc is not called.
                If pvSpeicher.Kennung.IndexOf("") <> -1 Then
                    setStatus(m_toString(""))
                    Return
                End If

                ' The first rename uses -1. If that name is also taken, the counter runs 1, 2, …
                ' until testeObPVSpeicherSchonVorhandenIst reports a free name. The loop only ends once a unique
                ' name is found.
                If testeObPVSpeicherSchonVorhandenIst(pvSpeicher) Then
                    renamePVSpeicherWegenKopieren(pvSpeicher, -1)
                    counter = 1
                    While testeObPVSpeicherSchonVorhandenIst(pvSpeicher)
                        renamePVSpeicherWegenKopieren(pvSpeicher, counter)
                        counter = counter + 1
                    End While
                End If

                ' The ID is replaced only when existiertID reports a clash, so otherwise an
                ' imported entry keeps the ID from the file. This check runs after any renaming.
                If existiertID(pvSpeicher) Then
                    pvSpeicher.ID = Guid.NewGuid()
                End If
                ' The entry is in m_PVSpeicherListBenutzer before the event is raised, so handlers
                ' of schreibePVSpeicherInBenutzerDatenbank already find it there.
                m_PVSpeicherListBenutzer.Add(pvSpeicher)
                RaiseEvent schreibePVSpeicherInBenutzerDatenbank(Me, pvSpeicher)
                setStatus(m_toString(""))
            Next
        End If
        ' This runs only when the loop finishes without an early Return.
        completeDoc()
    End Sub
#End Region

    ''' <summary>
    ''' Export-Button je nach Auswahl in der Import-/Exportliste freigeben
    ''' </summary>
    ''' <param name="sender">Benutzerobjekt</param>
    ''' <param name="e">EventArgs Objekt</param>
    Protected Sub lvListeImportExport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The handler does nothing unless all three controls exist. The button is enabled exactly
        ' when at least one row is selected, for example two rows selected gives True and none
        ' gives False.
        If Not panExport Is Nothing AndAlso Not buExport Is Nothing AndAlso Not rbExport Is Nothing Then
            If lvListeImportExport.SelectedItems.Count > 0 Then
                buExport.Enabled = True
            Else
                buExport.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Kopier-Button je nach Auswahl in der Kopierliste freigeben
    ''' </summary>
    ''' <param name="sender">Benutzerobjekt</param>
    ''' <param name="e">EventArgs Objekt</param>
    Protected Sub lvListeCopy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same pattern as the export list: buCopy is enabled only while lvListeCopy has a
        ' selection, and nothing happens if buCopy or rbCopy is Nothing.
        If Not buCopy Is Nothing AndAlso Not rbCopy Is Nothing Then
            If lvListeCopy.SelectedItems.Count > 0 Then
                buCopy.Enabled = True
            Else
                buCopy.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>Bearbeiten und Löschen freigeben oder sperren.</summary>
    Private Sub setzeBearbeitenAktiv(ByVal p_aktiv As Boolean)
        ' Edit and delete always share one enabled state.
        buEdit.Enabled = p_aktiv
        buLoeschen.Enabled = p_aktiv
    End Sub

    ''' <summary>
    ''' Bearbeiten je nach Auswahl in der Übersichtsliste freigeben
    ''' </summary>
    ''' <param name="sender">Benutzerobjekt</param>
    ''' <param name="e">EventArgs Objekt</param>
    Protected Sub lvListeOverview_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not buEdit Is Nothing AndAlso Not buDelete Is Nothing AndAlso Not rbBenutzerListe Is Nothing Then
            ' The progress value is set to 100 on every selection change, before the buttons are
            ' updated, even when nothing is selected.
            setzeFortschritt(100)
            If lvListeOverview.SelectedItems.Count > 0 Then
                setzeBearbeitenAktiv(True)
            Else
                setzeBearbeitenAktiv(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Schalten in die Einstellungen für den Kopiermodus
    ''' </summary>
    ''' <param name="sender">nicht benutzt</param>
    ''' <param name="e">nicht benutzt</param>
    Private Sub p_Copy(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not buCopy Is Nothing AndAlso Not rbCopy Is Nothing Then
            ' The progress value is set to 75 on every switch of the copy radio button.
            setzeFortschritt(75)
            resetStatus()
            ' Only visibility follows rbCopy here. Enabled is left to
            ' lvListeCopy_SelectedIndexChanged.
            If rbCopy.Checked Then
                buCopy.Visible = True
            Else
                buCopy.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Schalten in die Einstellungen für den Import- und Exportmodus
    ''' </summary>
    ''' <param name="sender">nicht benutzt</param>
    ''' <param name="e">nicht benutzt</param>
    Private Sub p_ImportExport(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not rbExport Is Nothing AndAlso Not panExport Is Nothing AndAlso Not buExport Is Nothing Then
            resetStatus()
            If rbExport.Checked Then
                ' Entering export mode shows the button but does not enable it. It stays disabled
                ' until a row in lvListeImportExport is selected.
                panExport.Visible = True
                buExport.Visible = True
            Else
                panExport.Visible = False
                buExport.Visible = False
                ' Disabling here means a return to export mode never shows a button still enabled
                ' from an earlier selection.
                buExport.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Schalten in die Einstellungen für den Anzeigemodus
    ''' </summary>
    ''' <param name="sender">nicht benutzt</param>
    ''' <param name="e">nicht benutzt</param>
    Private Sub p_Overview(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not buEdit Is Nothing AndAlso Not buDelete Is Nothing AndAlso Not rbBenutzerListe Is Nothing Then
            resetStatus()
            If rbBenutzerListe.Checked Then
                ' Bearbeiten, Löschen und Neu einblenden, Übernehmen ausblenden
                buEdit.Visible = True
                buDelete.Visible = True
                buNew.Visible = True
                buUebernehmen.Visible = False
                buUebernehmen.Enabled = False
            Else
                ' Bearbeiten, Löschen und Neu ausblenden, Übernehmen einblenden
                buEdit.Visible = False
                buDelete.Visible = False
                buNew.Visible = False
                ' Leaving the user list disables edit and delete along with hiding them, while
                ' Übernehmen becomes usable at once without a selection.
                setzeBearbeitenAktiv(False)
                buUebernehmen.Visible = True
                buUebernehmen.Enabled = True
            End If
        End If
    End Sub

    Private Sub p_Edit(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The status is reset only when buEdit exists. Nothing else happens in this handler.
        If Not buEdit Is Nothing Then
            resetStatus()
        End If

    End Sub

End Class
