' Handles the import, export and save buttons of a form for inverter records, which share the user
' list m_WrListBenutzer and ListView1. Import reads an XML list of inverters from a chosen file,
' passes each one to handlers of schreibeWRInBenutzerDatenbank, adds it to the user list and
' refreshes. Export matches the selected rows to the user list by article name and writes those
' records to an XML file. Save picks a chain of steps by form state, and any failing step jumps to
' neueErstellung, which resets the edited instance.
Imports Microsoft.Synchronization.Files
Imports Microsoft.Synchronization
Imports velterex.dto
Imports Galnelio.Helper.XML


Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    Private Sub buImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buImport.Click
        Dim dialog As New OpenFileDialog
        ' Uses the same filter argument as the export dialog, so import and export offer the same
        ' file types.
        dialog.Filter = m_toString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(75630))

        Dim erg As DialogResult = dialog.ShowDialog()

        If (erg = Windows.Forms.DialogResult.OK) Then

            Dim ms As System.IO.FileStream = Nothing
            Dim wrListe As List(Of PVscout.Artikel.Wechselrichter) = Nothing

            Try
                ' If deserialisation throws, the exception is only logged, and the Nothing check
                ' below skips the import when wrListe is still unset.
                Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(dialog.FileName, wrListe, enumSerialisationType.xml, False)
            Catch ex As Exception
                StatusManager.getInstance().addExceptionToLog(ex)
            Finally
                If (ms IsNot Nothing) Then
                    ms.Close()
                End If
            End Try

            If (Not wrListe Is Nothing) Then

                For Each wr In wrListe


                    setStatus(m_toString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93424)))

                    ' Handlers get each record before it enters the in-memory list, so the
                    ' database step runs first for every entry.
                    RaiseEvent schreibeWRInBenutzerDatenbank(Me, wr)

                    m_WrListBenutzer.Add(wr)
                    setStatus(m_toString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93522)))
                Next

            End If

            ' Runs after any closed dialog with OK, even when nothing could be read.
            aktuzuliste()

        End If

        dialog.Dispose()

    End Sub

    Private Sub buExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buExport.Click

        Dim saveDlg As New SaveFileDialog
        Dim pfad As String
        Dim wrListe As New List(Of PVscout.Artikel.Wechselrichter)
        ' Export needs at least one selected row whose first row's Tag is not an inverter object;
        ' otherwise it returns before any dialog opens. Each row is matched on the text of its
        ' second column, and only the first inverter with that article name is taken.
        If (ListView1.SelectedItems.Count >= 1 AndAlso Not TypeOf ListView1.SelectedItems(0).Tag Is PVscout.Artikel.Wechselrichter) Then
            For Each i As ListViewItem In ListView1.SelectedItems
                For Each wr As PVscout.Artikel.Wechselrichter In m_WrListBenutzer
                    If (wr.artikelName = i.SubItems(1).Text) Then
                        wrListe.Add(wr)
                        Exit For
                    End If

                Next

            Next

        Else
            Return
        End If

        saveDlg.Filter = m_toString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(75630))
        ' Cancelling jumps past the write to end1, so the dialog is still disposed.
        If (saveDlg.ShowDialog <> Windows.Forms.DialogResult.OK) Then
            GoTo end1
        End If
        pfad = saveDlg.FileName

        Dim ms As System.IO.FileStream = Nothing
        Try
            Dim oUeberschreiben As New System.IO.FileInfo(pfad)
            Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startSerialize(saveDlg.FileName, wrListe, enumSerialisationType.xml, False)
        Catch ex As Exception
            StatusManager.getInstance().addExceptionToLog(ex)
        Finally

            If (ms IsNot Nothing) Then
                ms.Close()
            End If

        End Try

end1:
        saveDlg.Dispose()
    End Sub

    Private Sub buSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buSave.Click
        Dim wr As PVscout.Artikel.Wechselrichter
        aktuzuliste()
        ' New and cloned inverters share one path; edit mode uses a separate chain.
        If (istNeuStatus() OrElse istKlonStatus()) Then

            wr = neuerWR()
            If (Not wr Is Nothing) Then

                'Wechselrichter hinzufügen
                If (Not wechselrichterZuBenutzerPool(wr)) Then
                    ' The four add steps run in this order, and the first one returning False
                    ' skips all later steps and the status message.
                    GoTo neueErstellung
                End If

                If (Not wrZuListe(wr)) Then
                    GoTo neueErstellung
                End If

                If (Not wechselrichterAuPC(wr)) Then
                    GoTo neueErstellung
                End If

                If (Not wechselrichterPC(wr)) Then
                    GoTo neueErstellung
                End If

                ' The list is refreshed before the PDA step, so it already shows the new inverter
                ' if that step fails.
                listeMitBenutzerWrAktualisieren()

                'Aktualisieren
                If (Not wechselrichterAuPDA(wr)) Then
                    GoTo neueErstellung
                End If
                setStatus(m_toString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93392)))

                aktuzuliste()
            End If

        ElseIf (istEditStatus()) Then

            wr = InstanzEditierenderWechselrichter()
            If (Not wr Is Nothing) Then

                'Aktualisieren
                If (Not editierenderWechselrichterInBenutzerDBSpeichern(wr)) Then
                    GoTo neueErstellung
                End If
                If (Not editierenderWechselrichterAufPCSpeichern(wr)) Then
                    GoTo neueErstellung
                End If
                setStatus(m_toString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93592)))

                aktualisiereEditierenderWechselrichterAufPhone()

                listeMitBenutzerWrAktualisieren()

                setStatus(m_toString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(93702)))
            End If

        End If

        ' Keeps successful saves, and states matching neither branch, away from the reset below.
        Return
neueErstellung:
        'Wechselrichter löschen
        Me.InstanzEditierenderWechselrichterNeuAufstartung()

    End Sub
End Class
