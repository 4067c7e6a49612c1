' Handles bulk checking of the storage list and the calculation-state display for the storage
' filter control. toggleCheckedPVSpeicher sets the check state of every list row in one pass and
' keeps each row's embedded control enabled in step with its row. It then refreshes the list and
' recounts the selection. setBerechnungGUI starts or stops the shared calculation display, and
' checking a manufacturer reloads the storage types.
Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
  Inherits Galnelio.UserControl

  Private Sub toggleCheckedPVSpeicher(ByVal p_CheckAll As Boolean)

    ' Does nothing when the storage list is missing or empty, so the cursor and the event handler
    ' are left untouched.
    If m_PVSpeicherListe IsNot Nothing Then

      If m_PVSpeicherListe.Count > 0 Then

        ' The ItemChecked handler is detached while all rows change so it does not run once per
        ' row; it is attached again after the loop, before the selected count is recalculated
        ' once.
        RemoveHandler lvListe.ItemChecked, AddressOf lvListe_ItemChecked
        RemoveHandler lvListe.ItemChecked, AddressOf lvListe_ItemChecked

        ' Checking all with storage in the project checks only the entries whose manufacturer
        ' article number matches the project's first storage (none if it has no PvSpeicher);
        ' unchecking unchecks all.
        If p_CheckAll AndAlso ModPVscout.istSpeicherImProjekt() Then

          Me.Cursor = Cursors.WaitCursor

          For Each item As System.Windows.Forms.ListViewItem In lvListe.Items

            ' Each item's Tag is cast to PvSpeicher, so every row must carry one.
            If ModPVscout.g_projekt.Speicherliste(0).PVSpeicher Is Nothing OrElse CType(item.Tag, Galnelio.Artikel.PvSpeicher).ArtikelnummerHersteller <> ModPVscout.g_projekt.Speicherliste(0).PVSpeicher.ArtikelnummerHersteller Then
              item.Checked = False
            Else
              item.Checked = True
            End If

            ' When inverter-package selection is active and packages are available, the row's
            ' embedded control, if present, is enabled only while the row is checked.
            If ModPVscout.istWechselrichterpaketAuswahl() AndAlso ModPVscout.getWechselrichterpakete() IsNot Nothing Then
              Dim embeddedPruefung As Galnelio.Controls.ListView.EmbeddedControl = lvListe.GetEmbeddedControl("" & item.Name)
              If embeddedPruefung.Control IsNot Nothing Then
                Dim embeddedControl As Galnelio.Controls.ListView.EmbeddedControl = lvListe.GetEmbeddedControl("" & item.Name)
                embeddedControl.Control.Enabled = item.Checked
              End If
            End If

          Next

        Else

          Me.Cursor = Cursors.WaitCursor

          For Each item As System.Windows.Forms.ListViewItem In lvListe.Items

            ' Reached when unchecking, or when checking with no storage in the project, so every
            ' row simply takes p_CheckAll.
            item.Checked = p_CheckAll

            If ModPVscout.istWechselrichterpaketAuswahl() AndAlso ModPVscout.getWechselrichterpakete() IsNot Nothing Then
              Dim embeddedPruefung As Galnelio.Controls.ListView.EmbeddedControl = lvListe.GetEmbeddedControl("" & item.Name)
              If embeddedPruefung.Control IsNot Nothing Then
                Dim embeddedControl As Galnelio.Controls.ListView.EmbeddedControl = lvListe.GetEmbeddedControl("" & item.Name)
                embeddedControl.Control.Enabled = p_CheckAll
              End If
            End If

          Next item

        End If

        lvListe.Refresh()

        Me.Cursor = Cursors.Default

        AddHandler lvListe.ItemChecked, AddressOf lvListe_ItemChecked

        Me.aktualisiereAnzahlAusgewaehlt()

      End If

    End If

  End Sub

  Private Sub setBerechnungGUI(ByVal p_Started As Boolean)

    ' True starts the shared calculation display and False ends it; the button caption is cleared
    ' in both cases.
    Select Case p_Started

      Case True
        Me.btn_AkkuBerechnen.Text = ""
        ModPVscout.getBerechnungsAnzeige().Starten()

      Case False
        ModPVscout.getBerechnungsAnzeige().Beenden()
        Me.btn_AkkuBerechnen.Text = ""

    End Select

  End Sub


#Region "Triggers"

  Private Sub lvHersteller_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs)

    ' Any change to a manufacturer's check reloads the storage types shown.
    ladePVSpeicherTypen()

  End Sub

#End Region

End Class
End Namespace
