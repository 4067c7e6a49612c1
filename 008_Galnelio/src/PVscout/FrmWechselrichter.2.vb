' Handles the buttons and list selections for the user's own inverter list: copying, deleting and
' editing the inverter selected in the overview list, and enabling buttons as selections change.
' All three actions read the shared m_WrListBenutzer. Copy and delete change that list, raise
' schreibeWRListeInBenutzerDatenbank with it and then call fuelleListen so the lists show the new
' state. Edit stores the chosen inverter in m_aktuelzuEditierendesWR, which delete clears again
' when it removes that same inverter.
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    ''' <summary>
    ''' Marks a clone as a copy in its German and English descriptions. Without p_i, or when none of
    ''' bez.de, bez.en or modell yet contains the marker, it appends marker plus 1, e.g. "X" becomes
    ''' "X" &amp; suffix &amp; "1". With p_i it replaces marker plus (p_i - 1) by marker plus p_i,
    ''' so p_i = 3 turns a trailing suffix &amp; "2" into suffix &amp; "3". For p_i = 0 it replaces
    ''' the bare marker. modell counts when testing for the marker but is never renamed.
    ''' </summary>
    Private Sub renameWRWegenKopieren(ByRef p_newWR As PVscout.Artikel.Wechselrichter, Optional ByVal p_i As Integer = -1)

        Dim suffix As Object = " - " & My.Resources.Copy & " - "

        Dim istKopie As Boolean = False
        istKopie = (Not IsNothing(p_newWR.bez.de) AndAlso p_newWR.bez.de.IndexOf(suffix) <> -1) OrElse (Not IsNothing(p_newWR.bez.en) AndAlso p_newWR.bez.en.IndexOf(suffix) <> -1) OrElse (Not IsNothing(p_newWR.modell) AndAlso p_newWR.modell.IndexOf(suffix) <> -1)

        If p_i <> -1 AndAlso istKopie Then
            If Not IsNothing(p_newWR.bez.de) Then
                p_newWR.bez.de = p_newWR.bez.de.Replace(suffix & IIf(p_i >= 1, p_i - 1, String.Empty), suffix & p_i)
            End If
            If Not IsNothing(p_newWR.bez.en) Then
                p_newWR.bez.en = p_newWR.bez.en.Replace(suffix & IIf(p_i >= 1, p_i - 1, String.Empty), suffix & p_i)
            End If
        Else
            If Not IsNothing(p_newWR.bez.de) Then
                p_newWR.bez.de = p_newWR.bez.de & suffix & 1
            End If
            If Not IsNothing(p_newWR.bez.en) Then
                p_newWR.bez.en = p_newWR.bez.en & suffix & 1
            End If
        End If

    End Sub

    Private Sub buCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Buttons are disabled before the guards, so they stay off even when the method exits
        ' early.
        setButtonsEnabled(False)

        If m_WrListBenutzer Is Nothing Then
            Exit Sub
        End If

        If Me.lvListeOverview.SelectedItems(0) Is Nothing Then
            Exit Sub
        End If

        For Each wr As PVscout.Artikel.Wechselrichter In m_WrListBenutzer

            ' A row is matched by maker (column 1) and description (column 2), as the overview
            ' lists them (fillListViewOverview). Only the first matching inverter is copied.
            If wr.Hersteller.Equals(Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) Then
                If wr.getBeschreibung1().Equals(Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then

                    ' The clone is renamed and added, so the selected original stays unchanged in
                    ' the list.
                    Dim newWR = CType(wr.Clone(), PVscout.Artikel.Wechselrichter)

                    renameWRWegenKopieren(newWR)

                    ' Namen suchen der nicht bereits vergeben ist
                    Dim i As Integer = 1
                    ' Renames with a rising number until existiertWR no longer reports a match, so
                    ' the added copy does not clash with an existing entry.
                    While existiertWR(newWR)
                        renameWRWegenKopieren(newWR, i)
                        i = i + 1
                    End While

                    ' The copy is recorded under the current user (hst), whatever the source
                    ' inverter had.
                    newWR.hst = Functions.getCurrentBenutzer()

                    m_WrListBenutzer.Add(newWR)

                    If Not m_WrListBenutzer Is Nothing Then
                        RaiseEvent schreibeWRListeInBenutzerDatenbank(Me, m_WrListBenutzer)
                        Me.setStatus(m_toString(My.Resources.WR_kopiert))
                    End If

                    fuelleListen()
                    ' Leaves after the first match. The list was changed by Add, and going on with
                    ' the For Each would fail on the changed list.
                    Exit Sub
                End If
            End If

        Next

    End Sub

    Private Sub buLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        setButtonsEnabled(False)

        If m_WrListBenutzer Is Nothing Then
            Exit Sub
        End If

        If Me.lvListeOverview.SelectedItems(0) Is Nothing Then
            Exit Sub
        End If

        Dim tmpWrList As New List(Of PVscout.Artikel.Wechselrichter)
        ' Assigns the same list object, not a copy, so removing through m_WrListBenutzer changes
        ' the list being looped over.
        tmpWrList = m_WrListBenutzer

        For Each removeWR As PVscout.Artikel.Wechselrichter In tmpWrList

            ' Matches by the row's Tag, not by maker and description as copy and edit do.
            If Me.lvListeOverview.SelectedItems(0).Tag = removeWR Then

                ' If the inverter is open in the editor, the editor is cleared before the prompt,
                ' even when the user then answers No.
                If Not m_aktuelzuEditierendesWR Is Nothing Then
                    If removeWR.Equals(m_aktuelzuEditierendesWR) Then
                        m_aktuelzuEditierendesWR = Nothing
                        FrmWechselrichterEdit(Nothing)
                    End If
                End If

                If ModMsgBox.MsgBox(CStr(My.Resources.MsgBoxWR_Loeschen), MsgBoxStyle.YesNo, CStr(My.Resources.MsgBoxWR_LoeschenTitel), 0UI, 0US, 0) = MsgBoxResult.Yes Then
                    m_WrListBenutzer.Remove(removeWR)
                    Me.setStatus(m_toString(My.Resources.WR_geloescht))
                End If

                ' The list is written back and reloaded whether or not the user confirmed.
                If Not m_WrListBenutzer Is Nothing Then
                    RaiseEvent schreibeWRListeInBenutzerDatenbank(Me, m_WrListBenutzer)
                End If

                fuelleListen()
                ' Exit Sub right after a possible Remove ends the loop before it can move on over
                ' the changed list.
                Exit Sub
            End If

        Next
    End Sub

    Private Sub buEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        setButtonsEnabled(False)

        If Not m_WrListBenutzer Is Nothing Then
            If Not Me.lvListeOverview.SelectedItems(0) Is Nothing Then

                For Each wr As PVscout.Artikel.Wechselrichter In m_WrListBenutzer

                    If wr.Hersteller.Equals(Me.lvListeOverview.SelectedItems(0).SubItems(1).Text) Then
                        If wr.getBeschreibung1().Equals(Me.lvListeOverview.SelectedItems(0).SubItems(2).Text) Then
                            ' The chosen inverter is kept as the one being edited, so delete can
                            ' tell when it removes the open inverter.
                            m_aktuelzuEditierendesWR = wr
                            FrmWechselrichterEdit(wr)
                            ' Bearbeiten zeigt die Maske mit dem geladenen Wechselrichter
                            userRegisterkarten.SelectRegisterkarte("pEdit")
                            zeigeDetails(wr.details)
                            Me.statusAnzeige.setText(My.Resources.MsgBoxWR7)
                            Exit Sub
                        End If
                    End If

                Next

            End If
        End If

        ' Reached only when nothing matched or there was no list or selection, so no stale
        ' inverter stays marked as being edited.
        m_aktuelzuEditierendesWR = Nothing

    End Sub

    Protected Sub lvListeImportExport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each of these handlers checks that its controls exist before using them, so a selection
        ' event fired before they are created does nothing.
        If Not buImport Is Nothing Then
            If Not buExport Is Nothing Then
                If Not pImportExport Is Nothing Then
                    If Me.lvListeImportExport.SelectedItems.Count > 0 Then
                        buExport.Enabled = True
                    Else
                        buExport.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub

    Protected Sub lvListeCopy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not buCopy Is Nothing Then
            If Not pCopy Is Nothing Then
                If Me.lvListeCopy.SelectedItems.Count > 0 Then
                    buCopy.Enabled = True
                Else
                    buCopy.Enabled = False
                End If
            End If
        End If
    End Sub

    Protected Sub lvListeOverview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not buEdit Is Nothing Then
            If Not buLoeschen Is Nothing Then
                If Not pOverview Is Nothing Then
                    ' Blocks the UI thread for 100 ms before reading the selection count.
                    System.Threading.Thread.Sleep(100)
                    If Me.lvListeOverview.SelectedItems.Count > 0 Then
                        setButtonsEnabled(True)
                    Else
                        setButtonsEnabled(False)
                    End If
                End If
            End If
        End If
    End Sub
End Class
