''' <summary>
''' Edits an offer text in one text box. leseWerte loads it from the user data, and the OK and
''' Übernehmen buttons each write it back there and reset the cursor; Close only resets the cursor.
''' One helper returns the print notes of a roof drawing found by name in the global project; the
''' other overwrites those notes with the text box. Both do nothing when the project, its roof list
''' or that drawing is missing; the reader then returns Nothing.
''' </summary>
Public Class FrmAngebotstext

  Private Function getDachNotizVonName(ByVal p_selectedItem As String) As String

    ' The checks run left to right and stop early, so the roof list is only read once the project
    ' exists.
    If Not ModPVscout.g_projekt Is Nothing AndAlso Not ModPVscout.g_projekt.Daecherliste Is Nothing AndAlso Not ModPVscout.g_projekt.Daecherliste.getDachzeichnung(p_selectedItem) Is Nothing Then

      Dim str = ModPVscout.g_projekt.Daecherliste.getDachzeichnung(p_selectedItem).DruckDatenDachNotizen
      Return str
    End If

    Return Nothing
  End Function

  Private Sub setDachNotizVonName(ByVal p_selectedItem As String)

    If Not ModPVscout.g_projekt Is Nothing AndAlso Not ModPVscout.g_projekt.Daecherliste Is Nothing AndAlso Not ModPVscout.g_projekt.Daecherliste.getDachzeichnung(p_selectedItem) Is Nothing Then
      ' Stores the text box content as it stands, even when it is empty.
      ModPVscout.g_projekt.Daecherliste.getDachzeichnung(p_selectedItem).DruckDatenDachNotizen = Me.tbAngebotstext.Text
    Else
      Return
    End If
  End Sub

  Private Sub leseWerte()
    ' der gespeicherte Angebotstext der Anwenderdaten, den OK und Übernehmen schreiben
    Me.tbAngebotstext.Text = ModPVscout.getAnwenderdaten().Angebotstext
  End Sub

  Private Sub buFrmBaseOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buFrmBaseOk.Click

    Dim anwenderdaten As Galnelio.Kontakt.Anwenderdaten = ModPVscout.getAnwenderdaten
    anwenderdaten.Angebotstext = Me.tbAngebotstext.Text


    Me.Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  Private Sub buFrmBaseClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buFrmBaseClose.Click
    Me.Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  Private Sub buNotizUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buNotizUebernehmen.Click

    Dim anwenderdaten As Galnelio.Kontakt.Anwenderdaten = ModPVscout.getAnwenderdaten
    anwenderdaten.Angebotstext = Me.tbAngebotstext.Text

    Me.Cursor = System.Windows.Forms.Cursors.Default
  End Sub
End Class
