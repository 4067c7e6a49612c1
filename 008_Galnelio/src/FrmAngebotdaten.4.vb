' Handles the offer-data form's saving of edited articles, writing them out, and pulling a shared
' directory into the application folder. speicherDatensatz takes an edited record into the article
' list and sets m_unsavedData. schreibeAngebotdaten writes prices and availability through events
' only while that flag is set, and clears it. The selection-change and closing handlers ask before
' unsaved edits are lost. The copy handler backs up the local directory before overwriting it from
' the Documents folder.
Imports Galnelio
Imports Galnelio.[Interface]
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper
Imports Galnelio.Verschattung
Imports Galnelio.Statik
Imports System.Drawing.Drawing2D
Imports Galnelio.Typ
Imports Galnelio.Forms
Imports ReportPrintingFramework
Imports Galnelio.Druck


Partial Public Class FrmAngebotdaten
    Inherits FrmBase
#Region "Private Methods"

    ''' <summary>
    ''' A negative index from setSelectedArtikel aborts the save; -1, -2 and -3 each show their own
    ''' status text, and any other negative value returns without a message.
    ''' </summary>
    Private Sub speicherDatensatz(selectedArtikelIndex As Integer)
        ' Zuerst prüfen wir ob es den Artikel in unserer Liste schon gibt
        Dim editingIndex = setSelectedArtikel(selectedArtikelIndex)

        ' The number box is locked before the result is checked, so it stays disabled even when
        ' the save is rejected.
        tb_Artikelnummer.Enabled = False

        If editingIndex <= -1 Then
            Select Case editingIndex
                Case -1
                    setStatus(Language.get_String(73422))
                Case -2
                    setStatus(Language.get_String(73482))
                Case -3
                    setStatus(Language.get_String(73548))
            End Select
            Return
        End If

        m_unsavedData = True
        ' Übernommene Daten sind zu speichern.
        btnSave.Enabled = True
        ' The second lookup yields the list view position, which is then selected so the saved row
        ' stays highlighted.
        editingIndex = setSelectedArtikelLv(selectedArtikelIndex)

        lvListeOverview.SelectedIndices.Add(editingIndex)

        setStatusDefault()
    End Sub

    ''' <summary>
    ''' The flag is cleared before writing, so a second call without new edits writes nothing.
    ''' Prices of zero are skipped, so a price reset to zero is not sent to the price list.
    ''' </summary>
    Private Sub schreibeAngebotdaten()
        If m_unsavedData Then
            m_unsavedData = False

            RaiseEvent SchreibeBenutzerartikelnummernDatenbank(Me, m_BenutzerartikelnummernDict)

            ' Preise werden geschrieben
            For Each artikel In m_ArtikelListe
                If artikel.getPreis() <> System.Decimal.Zero Then
                    addOrSetToDbPreise(artikel.getArtikelnummer(), artikel.getPreis())
                End If

                ' Every article passes its availability through here with a MinLL of 0, which
                ' keeps the unavailable list in step with the article list.
                addOrSetToNichtVerfuegbar(artikel.getArtikelnummer(), artikel.getVerfuegbar(), 0)
            Next artikel

            RaiseEvent SchreibeDbPreiseDatenbank(Me, m_PreiseListe)
            RaiseEvent SchreibeNichtVerfuegbarDatenbank(Me, m_NichtVerfuegbarListe)
        End If
    End Sub

    Private Sub setStatusDefault()
        setStatus(Language.get_String(73354))
    End Sub

    ''' <summary>
    ''' The list holds only unavailable entries. A found entry is marked unavailable or removed when
    ''' available. An absent unavailable article is added, and an absent available one needs
    ''' nothing.
    ''' </summary>
    Private Sub addOrSetToNichtVerfuegbar(p_Artikelnummer As String, _
                                            p_Verfuegbar As Boolean, _
                                            p_MinLL As Integer)
        For i = 0 To m_NichtVerfuegbarListe.Count - 1
            If m_NichtVerfuegbarListe(i).getArtikelnummer() = p_Artikelnummer Then
                If Not p_Verfuegbar Then
                    m_NichtVerfuegbarListe(i).setVerfuegbarkeit(False)
                End If

                If p_Verfuegbar Then
                    ' Returning right after RemoveAt matters because the For bound was fixed at
                    ' the start; going on would index past the shortened list.
                    m_NichtVerfuegbarListe.RemoveAt(i)
                End If

                Return
            End If
        Next i

        If Not p_Verfuegbar Then
            m_NichtVerfuegbarListe.Add(New Verfuegbarkeit(p_Artikelnummer, False, p_MinLL))
        End If
    End Sub

#End Region

#Region "Private Event Methods"

    ''' <summary>
    ''' -1 is passed as the selected index for the button's save.
    ''' </summary>
    Private Sub btnDatensatzUebernehmen_Click(sender As Object, e As EventArgs)
        speicherDatensatz(-1)
    End Sub

    ''' <summary>
    ''' A price text that does not parse, such as "abc", counts as a change. A differing article
    ''' number counts only when the box is not empty. On Yes, m_lastSelectedIndex saves the row that
    ''' was selected before the change, not the new one.
    ''' </summary>
    Protected Sub lvListeOverview_SelectedIndexChanged(sender As Object, e As EventArgs)
        If m_EditingArtikel IsNot Nothing Then
            Dim preis As Decimal
            Dim preisGueltig = Decimal.TryParse(tb_Preis.Text, preis)
            If Not preisGueltig OrElse m_EditingArtikel.getPreis() <> preis _
                OrElse (BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(m_EditingArtikel.getArtikelnummer(), "") <> tb_Artikelnummer.Text AndAlso tb_Artikelnummer.Text <> String.Empty) _
                OrElse (Not m_EditingArtikel.getVerfuegbar() AndAlso CType(cbVerfuegbar.SelectedItem, Galnelio.Typ.Base) = Galnelio.Typ.Entscheidung.JA) _
                OrElse (m_EditingArtikel.getVerfuegbar() AndAlso CType(cbVerfuegbar.SelectedItem, Galnelio.Typ.Base) = Galnelio.Typ.Entscheidung.NEIN) Then
                If MessageBox.Show(Me, Language.get_String(73610), Language.get_String(73672), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    speicherDatensatz(m_lastSelectedIndex)
                End If
            End If
        End If

        ' No selection or several selected rows clear the editing article, blank the fields and
        ' disable the take-over button.
        If lvListeOverview.SelectedItems.Count = 1 Then
            m_EditingArtikel = CType(lvListeOverview.SelectedItems(0).Tag, Galnelio.Artikel.Artikel)
            m_lastSelectedIndex = lvListeOverview.SelectedItems(0).Index
        Else
            m_EditingArtikel = Nothing
        End If

        writeValues(m_EditingArtikel)
        ' Übernehmen gilt dem gewählten Artikel.
        btnDatensatzUebernehmen.Enabled = m_EditingArtikel IsNot Nothing
    End Sub

    Private Sub FrmAngebotdaten_FormClosing(sender As Object, e As FormClosingEventArgs)
        If m_unsavedData Then
            m_unsavedData = False

            ' Yes writes the data and closes. Any other answer cancels closing and sets the flag
            ' again.
            If MessageBox.Show(Me, Language.get_String(73610), Language.get_String(73672), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                e.Cancel = True
                m_unsavedData = True
            Else
                ' The flag is set again so that schreibeAngebotdaten, which writes only while it
                ' is true, actually writes.
                m_unsavedData = True
                saveDataOut()
                schreibeAngebotdaten()
            End If
        End If
    End Sub
#End Region

    Private Sub btnSave_Click(sender As Object, e As EventArgs)

        ' saveDataOut runs first so its results are in the lists before they are written.
        saveDataOut()
        schreibeAngebotdaten()
    End Sub

    Private Sub buCopyDBTOCentralDB_Click(sender As Object, e As EventArgs)

        Try
            Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim centralDBPath = CStr(Global.My.Computer.FileSystem.SpecialDirectories.MyDocuments & Language.get_String(73746))

            If Not System.IO.Directory.Exists(centralDBPath) Then
                System.IO.Directory.CreateDirectory(centralDBPath)
            End If

            Dim localDBPath = CStr(ModPVscout.g_SettingsApplication.getPath() & Language.get_String(73752))

            If Not System.IO.Directory.Exists(localDBPath) Then
                System.IO.Directory.CreateDirectory(localDBPath)
            End If

            ' The tick count makes each backup folder name unique per click.
            Dim backupDBPath = CStr(ModPVscout.g_SettingsApplication.getPath() & "Galnelio_V" & DateTime.Now.Ticks.ToString() & Language.get_String(73746))

            System.IO.Directory.CreateDirectory(backupDBPath)

            FileIO.FileSystem.CopyDirectory(localDBPath, backupDBPath, True)
            FileIO.FileSystem.CopyDirectory(centralDBPath, localDBPath, True)

            Cursor = System.Windows.Forms.Cursors.Arrow
        Catch ex As Exception
            Cursor = System.Windows.Forms.Cursors.Arrow
            MessageBox.Show(Me, ex.ToString(), Language.get_String(73672), MessageBoxButtons.YesNo, MessageBoxIcon.Error)
        End Try

    End Sub
End Class
