' Manages the credit conditions edited in this form, each holding its own list of variants, with
' m_SelectedConditionIndex as the shared pointer to the condition shown. The new, delete and combo
' handlers first change the list or the index, then call schreibeWerteAufGui to redraw the form
' from that state. On closing, variants without a name are dropped from every condition and the
' whole list is written in binary form to a fixed database file, which LadeKreditKonditionen reads
' back.
Imports System.IO

Partial Public Class FrmKreditkonditionen
    Inherits FrmBase

    Private Sub checkBoxZinsteigerung_CheckedChanged(sender As Object, e As EventArgs)
        ' The sender is cast straight to CheckBox, and the rate-increase field is enabled exactly
        ' while the box is checked.
        If DirectCast(sender, CheckBox).Checked Then
            NumericUpDownZinssteigerung.Enabled = True
        Else
            NumericUpDownZinssteigerung.Enabled = False
        End If
    End Sub


    Private Sub buKonditionNeu_Click(sender As Object, e As EventArgs)
        Dim kredit As Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition

        kredit = New Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition

        'Erste Standardvariante hinzufügen
        kredit.VariantenListe.Add(New Galnelio.Wirtschaftlichkeit.Konverter.Variante)

        Me.m_listeKonditionen.Add(kredit)

        ' Selects the condition just added: with three existing conditions it lands at index 3.
        m_SelectedConditionIndex = m_listeKonditionen.Count - 1

        schreibeWerteAufGui(Me, Me.m_Projekt)
    End Sub

    Private Sub buKonditionLoeschen_Click(sender As Object, e As EventArgs)
        ' A condition listed in m_listKonditionenBenutzt cannot be deleted; the list and the
        ' selection stay as they were.
        If Me.IstKonditionBenutzt() Then
            MessageBox.Show(Languages.Txt("Datensatz kann nicht gelöscht werden"))
            Exit Sub
        End If

        m_listeKonditionen.RemoveAt(m_SelectedConditionIndex)

        ' Keeps at least one condition so index 0 stays valid; unlike the new button, this
        ' replacement gets no default variant.
        If m_listeKonditionen.Count = 0 Then
            Me.m_listeKonditionen.Add(New Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition)
        End If

        m_SelectedConditionIndex = 0

        schreibeWerteAufGui(Me, Me.m_Projekt)
    End Sub

    Private Sub comboKondtionen_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' A changed combo index becomes the selection only while m_ByInit is not set.
        If Not Me.m_ByInit Then
            m_SelectedConditionIndex = cboKonditionen.SelectedIndex
            schreibeWerteAufGui(Me, Me.m_Projekt)
        End If
    End Sub

    Private Sub FrmKreditkonditionen_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim j As Integer
        Dim i As Integer
        If Not Me.m_listeKonditionen Is Nothing Then
            If m_listeKonditionen.Count > 0 Then

                j = m_listeKonditionen.Count - 1
                ' Walks backwards so that RemoveAt does not shift entries still to be visited:
                ' removing index 2 of 4 leaves indices 0 and 1 unchanged.
                While j >= 0
                    If Not m_listeKonditionen(j).VariantenListe Is Nothing Then
                        If m_listeKonditionen(j).VariantenListe.Count > 0 Then
                            i = m_listeKonditionen(j).VariantenListe.Count - 1
                            While i >= 0
                                If String.IsNullOrEmpty(m_listeKonditionen(j).VariantenListe(i).Name) Then
                                    'Variante ist leer und wird gelöscht
                                    m_listeKonditionen(j).VariantenListe.RemoveAt(i)
                                End If

                                i = i - 1
                            End While
                        End If
                    End If

                    j = j - 1
                End While
            End If
        End If

        ' Saves on every close, even when no variant was removed.
        SpeichereKreditKonditionen(Nothing)
    End Sub


    Private Function IstKonditionBenutzt() As Boolean
        Dim kondition As Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition
        Dim result As Boolean

        If Me.m_listKonditionenBenutzt Is Nothing Then
            Return False
        End If

        If Me.m_listKonditionenBenutzt.Count <= 0 Then
            Return False
        End If


        For Each kondition In Me.m_listKonditionenBenutzt
            ' A match is decided by Equals on the selected condition, so the result depends on how
            ' Kreditkondition defines equality.
            If kondition.Equals(Me.m_listeKonditionen(m_SelectedConditionIndex)) Then
                result = True
                Return result
            End If
        Next

        Return False
    End Function

    Private Function IstVarianteBenutzt(variantIndex As Integer) As Boolean
        Dim variante As Galnelio.Wirtschaftlichkeit.Konverter.Variante
        Dim result As Boolean

        If Me.m_listVariantenBenutzt Is Nothing Then
            Return False
        End If

        If Me.m_listVariantenBenutzt.Count <= 0 Then
            Return False
        End If

        For Each variante In Me.m_listVariantenBenutzt
            ' variantIndex counts from 1: a value of 1 checks VariantenListe(0), and 0 would be
            ' out of range.
            If variante.Equals(Me.m_listeKonditionen(m_SelectedConditionIndex).VariantenListe(variantIndex - 1)) Then
                result = True
                Return result
            End If
        Next

        Return False
    End Function

    Private Sub buQuicktipZinssteigerung_Click(sender As Object, e As EventArgs)
        ' Each click toggles the info box; its text is only set when it becomes visible.
        tbInfoZinssteigerung.Visible = Not tbInfoZinssteigerung.Visible

        If tbInfoZinssteigerung.Visible Then
            tbInfoZinssteigerung.Text = Languages.Txt("Zinssteigerung 2.412% pro Jahr")
        End If
    End Sub

    Private Sub labZinssteigerung_Click(sender As Object, e As EventArgs)
        ' A click on the label toggles the check box, as if the box itself were clicked.
        checkBoxZinsteigerung.Checked = Not checkBoxZinsteigerung.Checked
    End Sub

    Private Sub SpeichereKreditKonditionen(PfadKreditkonditionen As String)
        ' The file path is built from the database directory, so loading and saving always use the
        ' same file in the same binary format.
        ModPVscout.g_SerializerDatenbanken.startSerialize(Of List(Of Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition))(Path.Combine(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), "Datenbank_Kreditkonditionen.dat"), m_listeKonditionen, Galnelio.Helper.XML.enumSerialisationType.binaer, "Kreditkonditionen")
    End Sub

    ''' <summary>
    ''' Liest die Liste, die SpeichereKreditKonditionen schreibt; ohne Datei bleibt sie leer.
    ''' </summary>
    Private Sub LadeKreditKonditionen()
        m_listeKonditionen = New List(Of Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition)
        ModPVscout.g_SerializerDatenbanken.startDeSerialize(Of List(Of Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition))(Path.Combine(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), "Datenbank_Kreditkonditionen.dat"), m_listeKonditionen, Galnelio.Helper.XML.enumSerialisationType.binaer)
    End Sub

    Private Sub buFrmBaseClose_Click(sender As Object, e As EventArgs)
    End Sub

End Class
