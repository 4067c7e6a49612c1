Namespace GUI.Auslegung
Partial Public Class UserAuslegungAlternative

    ' Geschrieben nach den Aufrufern (UserAuslegungAlternative.2.vb, erstelleLvListe): der Vergleich
    ' mit Speicher in der Alternativenliste (gehaltener Schalter, aus, solange ihn keiner setzt) und
    ' die Schaltfläche einer Zeile, die ihre Alternative übernimmt wie "Übernehmen" die gewählte.

    Protected Property AkkuVergleich As Boolean

    ''' <summary>Die Schaltfläche der Zeile p_Index (ab 1): wählt ihre Alternative und übernimmt sie nach der Rückfrage.</summary>
    Private Function erstelleButtonUebernehmen(ByVal p_Index As Integer) As System.Windows.Forms.Control
        Dim button As New Galnelio.Controls.ButtonLanguage()
        button.Tag = p_Index
        button.Size = New System.Drawing.Size(27, 22)
        AddHandler button.Clicked, Sub(sender As Object, e As EventArgs)
                                       m_index = CInt(CType(sender, System.Windows.Forms.Control).Tag) - 1
                                       butAuslegungUebernehmen_Click(sender, e)
                                   End Sub
        Return button
    End Function

End Class
End Namespace
