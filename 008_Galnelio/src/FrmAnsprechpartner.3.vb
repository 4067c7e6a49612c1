Imports Galnelio.Helper.XML
Imports Galnelio.Kontakt
Imports Galnelio.Helper
Imports System.IO

Partial Public Class FrmAnsprechpartner
    Inherits FrmDatabase

#Region "Ereignisse"

#End Region
#Region "Attribute"
#End Region
#Region "Methoden"

    ''' <summary>
    ''' Überprüft ob die gesetzten Pflichtfelder gefüllt sind
    ''' </summary>
    ''' <returns>Ist das Formular komplett ausgefüllt</returns>
    Private Function checkValues() As Boolean

        ' Both fields are checked without stopping early, so every empty required field gets
        ' highlighted in one pass.
        checkValues = True

        If String.IsNullOrEmpty(labNachName.Text) Then
            labNachName.BackColor = color_pflichtfeld
            checkValues = False
        Else
            labNachName.BackColor = SystemColors.Window
        End If

        If String.IsNullOrEmpty(labVorName.Text) Then
            labVorName.BackColor = color_pflichtfeld
            checkValues = False
        Else
            labVorName.BackColor = SystemColors.Window
        End If

    End Function

    ''' <summary>
    ''' Liest einen Ansprechpartner vom GUI ein
    ''' </summary>
    ''' <returns>Ansprechpartner</returns>
    Private Function getBenutzerAnsprechpartnerVonGUI() As Ansprechpartner
        Return New Ansprechpartner(CStr(Me.labVorName.Text), _
                                   CStr(Me.labNachName.Text), _
                                   CStr(Me.tbFirma.Text), _
                                   CStr(Me.tbAbteilung.Text), _
                                   CStr(Me.tbPosition.Text))
    End Function

    ''' <summary>
    ''' Liest einen Ansprechpartner von der ListView ein
    ''' </summary>
    ''' <returns>Ansprechpartner</returns>
    Private Function getBenutzerAnsprechpartnerVonListView(ByVal p_listView As Galnelio.Controls.ListView) As Ansprechpartner

        If p_listView Is Nothing Then Return Nothing
        ' Returns Nothing unless exactly one row is selected. A multi-selection is treated like no
        ' selection.
        If p_listView.SelectedItems.Count <> 1 Then Return Nothing

        ' Columns 1 to 5 map to Nachname, Vorname, Telefon, Mobil and Email, and column 0 is
        ' not read. The result is a new instance built from the row text, not an entry taken from
        ' m_AnsprechpartnerListe.
        Return New Ansprechpartner(CStr(p_listView.SelectedItems(0).SubItems(2).Text), _
                                   CStr(p_listView.SelectedItems(0).SubItems(1).Text), _
                                   CStr(p_listView.SelectedItems(0).SubItems(3).Text), _
                                   CStr(p_listView.SelectedItems(0).SubItems(4).Text), _
                                   CStr(p_listView.SelectedItems(0).SubItems(5).Text))

    End Function

    ''' <summary>
    ''' Liefert den in der GUI ausgewählten Ansprechpartner
    ''' </summary>
    ''' <returns>gewählter Ansprechpartner</returns>
    Public Function getBenutzerAnsprechpartnerByDialogResultOK() As Ansprechpartner
        Return Me.getBenutzerAnsprechpartnerVonListView(Me.lsvAnsprechpartner)
    End Function

    ''' <summary>
    ''' Behandelt den Klick auf den Exportieren-Button
    ''' </summary>
    ''' <param name="sender">das auslösende Objekt</param>
    ''' <param name="e">EventArgs</param>
    Private Sub buExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sfdExport As SaveFileDialog
        Dim p_xmlFile As String
        Dim p_dateiName As String
        Dim p_ansprechpartnerListe As List(Of Ansprechpartner)

        Me.buUebernehmeAnsprechpartner.Enabled = False

        p_ansprechpartnerListe = New List(Of Ansprechpartner)

        If Not Me.lvListeImportExport.SelectedItems Is Nothing Then
            For Each item As ListViewItem In Me.lvListeImportExport.SelectedItems
                For Each p_ansprechpartner As Ansprechpartner In m_AnsprechpartnerListe
                    ' Matching uses only Nachname and Vorname, compared with case-sensitive
                    ' String.Equals. Every stored contact with the same two names is added, once
                    ' for each selected row that carries them.
                    If String.Equals(p_ansprechpartner.Nachname, item.SubItems(1).Text) Then
                        If String.Equals(p_ansprechpartner.Vorname, item.SubItems(2).Text) Then
                            p_ansprechpartnerListe.Add(p_ansprechpartner)
                        End If
                    End If
                Next
            Next
        End If

        p_xmlFile = GetXMLFile()

        sfdExport = New SaveFileDialog

        Dim file_info As FileInfo
        file_info = New FileInfo(p_xmlFile)

        ' The default file is created before the dialog opens, so the proposed file name points to
        ' an existing file.
        If Not File.Exists(GetXMLFile()) Then
            erstelleXMLFile(GetXMLFile())
        End If

        p_dateiName = GetXMLFile()

        sfdExport.Filter = Me.m_toString("")
        sfdExport.FileName = p_dateiName
        sfdExport.Title = Me.m_toString("5093") ' "Exportdatei Kundenatanlage"

        If sfdExport.ShowDialog = DialogResult.OK Then
            starteWarten(Wartestatus)
            Dim pFile As FileStream = Nothing
            Try
                Serialisation(Of List(Of Ansprechpartner)).startSerialize(sfdExport.FileName, p_ansprechpartnerListe, enumSerialisationType.XML, False)
            Catch ex As Exception
                beendeWarten(Wartestatus)
                MessageBox.Show(ex.Message, sfdExport.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Finally always runs, so the wait state ends whether or not serialisation throws.
                beendeWarten(Wartestatus)
                If Not pFile Is Nothing Then pFile.Dispose()
            End Try
        Else
            beendeWarten(Wartestatus)
        End If

    End Sub

    ''' <summary>
    ''' Behandelt den Klick auf den Importieren-Button
    ''' </summary>
    ''' <param name="sender">das auslösende Objekt</param>
    ''' <param name="e">EventArgs</param>
    Private Sub buImport_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ofdImport As OpenFileDialog
        Dim AnsprechpartnerIndex As Integer

        Dim p_liste As List(Of Ansprechpartner)
        p_liste = New List(Of Ansprechpartner)

        If Not File.Exists(GetXMLFile()) Then
            erstelleXMLFile(GetXMLFile())
        End If

        ofdImport = New OpenFileDialog
        ofdImport.FileName = GetXMLFile()
        ofdImport.Title = Me.m_toString("5093") ' "Exportdatei Kundenatanlage"

        If ofdImport.ShowDialog = DialogResult.OK Then
            starteWarten(Wartestatus)
            Dim pFile As FileStream = Nothing
            Try
                Serialisation(Of List(Of Ansprechpartner)).startDeSerialize(ofdImport.FileName, p_liste, enumSerialisationType.XML, False)
            Catch ex As Exception
                beendeWarten(Wartestatus)
                MessageBox.Show(ex.Message, ofdImport.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Finally
                beendeWarten(Wartestatus)
                If Not pFile Is Nothing Then pFile.Dispose()
            End Try
        Else
            beendeWarten(Wartestatus)
        End If

        ' p_liste starts as an empty list. After a cancelled dialog the loop adds nothing, but the
        ' event below still fires.
        If Not p_liste Is Nothing Then
            'Datenbank-Infos in die UI
            For AnsprechpartnerIndex = 0 To p_liste.Count - 1
                ' Only contacts for which testeObAnsprechpartnerSchonVorhandenIst
                ' returns False are appended to m_AnsprechpartnerListe.
                If Not Me.testeObAnsprechpartnerSchonVorhandenIst(p_liste(AnsprechpartnerIndex), True) Then
                    ' The list is created on demand, because the form may not have loaded any
                    ' contacts yet.
                    If Me.m_AnsprechpartnerListe Is Nothing Then
                        Me.m_AnsprechpartnerListe = New List(Of Ansprechpartner)
                    End If
                    Me.m_AnsprechpartnerListe.Add(p_liste(AnsprechpartnerIndex))
                End If
            Next

            ' The handler receives the whole list, not just the imported entries.
            RaiseEvent SchreibeAnsprechpartnerListeInBenutzerDatenbank(Me, Me.m_AnsprechpartnerListe)

            Me.fillListViews()
        End If

        ' Clears the edit fields and the search text after an import.
        Me.schreibeWerte(Nothing)
        Me.tbSuche.Text = ""

    End Sub

    ''' <summary>
    ''' Behandelt den Klick auf den Bearbeiten-Button
    ''' </summary>
    ''' <param name="sender">das auslösende Objekt</param>
    ''' <param name="e">EventArgs</param>
    Private Sub buEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.setVorausplanung(False)

        'Die Adresse übernehmen
        Me.schreibeWerte(Me.getBenutzerAnsprechpartnerVonListView(Me.lsvAnsprechpartner))

        Me.tbSuche.Text = ""
    End Sub

    ''' <summary>
    ''' Behandelt den Klick auf den Übernehme-Ansprechpartner-Button
    ''' </summary>
    ''' <param name="sender">das auslösende Objekt</param>
    ''' <param name="e">EventArgs</param>
    Private Sub buUebernehmeAnsprechpartner_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.setVorausplanung(False)

        If Not m_AnsprechpartnerListe Is Nothing Then
            If Not Me.lsvAnsprechpartner.SelectedItems Is Nothing Then
                ' With several rows selected, only the first one is used.
                If Me.lsvAnsprechpartner.SelectedItems.Count > 0 AndAlso Not Me.lsvAnsprechpartner.SelectedItems(0) Is Nothing Then
                    For Each p_ansprechpartner As Ansprechpartner In m_AnsprechpartnerListe
                        If String.Equals(p_ansprechpartner.Nachname, Me.lsvAnsprechpartner.SelectedItems(0).SubItems(1).Text) Then
                            If String.Equals(CStr(p_ansprechpartner.Vorname), Me.lsvAnsprechpartner.SelectedItems(0).SubItems(2).Text) Then
                                ' Hands out Clone() rather than the stored entry. Only the first
                                ' contact with matching names is adopted, and Exit Sub stops the
                                ' search there.
                                RaiseEvent uebernehmeAnsprechpartner(Me, CType(p_ansprechpartner.Clone(), Ansprechpartner))
                                Me.setStatus(Me.m_toString("5688"))
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Behandelt den Klick auf den Löschen-Button
    ''' </summary>
    ''' <param name="sender">das auslösende Objekt</param>
    ''' <param name="e">EventArgs</param>
    Private Sub buDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim p_ansprechpartner As Ansprechpartner
        Me.setVorausplanung(False)

        If Not Me.m_AnsprechpartnerListe Is Nothing Then
            ' This is Nothing unless exactly one row is selected. In that case nothing is removed
            ' and the event is not raised.
            p_ansprechpartner = Me.getBenutzerAnsprechpartnerVonListView(Me.lsvAnsprechpartner)
            If p_ansprechpartner Is Nothing Then Exit Sub
            ' The instance is newly built from the row, so List.Remove finds an entry only through
            ' Ansprechpartner's Equals. If nothing matches, the list stays unchanged and the event
            ' below still fires.
            Me.m_AnsprechpartnerListe.Remove(p_ansprechpartner)

            RaiseEvent SchreibeAnsprechpartnerListeInBenutzerDatenbank(Me, Me.m_AnsprechpartnerListe)

            Me.fillListViews()
        End If
    End Sub

    ''' <summary>
    ''' Behandelt die Auswahl eines Listeneintrages
    ''' </summary>
    ''' <param name="sender">das auslösende Objekt</param>
    ''' <param name="e">EventArgs</param>
    Protected Sub lvListeImportExport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The enable decision needs exactly one selected row in lvASPListe, while the count check
        ' below reads lvListeImportExport.
        If Not Me.getBenutzerAnsprechpartnerByDialogResultOK Is Nothing Then

            ' Leaves the handler when either button does not exist.
            If Me.buUebernehmeAnsprechpartner Is Nothing Then Exit Sub
            If Me.buEdit Is Nothing Then Exit Sub

            If Me.lvListeImportExport.SelectedItems.Count <= 0 Then
                Me.buUebernehmeAnsprechpartner.Enabled = False
                Exit Sub
            End If

            Me.buUebernehmeAnsprechpartner.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Behandelt die Auswahl eines Kopierliste-Listeneintrages
    ''' </summary>
    ''' <param name="sender">das auslösende Objekt</param>
    ''' <param name="e">EventArgs</param>
    Protected Sub lvListeCopy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.getBenutzerAnsprechpartnerVonGUI() Is Nothing Then Exit Sub
    End Sub

#End Region
#Region "Warten"

    ''' <summary>Der Mauszeiger vor dem Warten, den beendeWarten wieder herstellt (Nothing: es wird nicht gewartet).</summary>
    Private Wartestatus As Cursor

    ''' <summary>Sanduhr zeigen, solange Export oder Import laufen; p_Status merkt sich den bisherigen Mauszeiger.</summary>
    Private Sub starteWarten(ByRef p_Status As Cursor)
        p_Status = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
    End Sub

    ''' <summary>Den Mauszeiger vor dem Warten wieder herstellen (mehrfacher Aufruf schadet nicht).</summary>
    Private Sub beendeWarten(ByRef p_Status As Cursor)
        If p_Status IsNot Nothing Then
            Me.Cursor = p_Status
            p_Status = Nothing
        End If
    End Sub

#End Region

End Class
