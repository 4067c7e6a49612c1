Imports Xunit

''' <summary>
''' Die Datenbank-Editoren aus Bearbeiten > Datenbanken (Issue 21): "Speichern" ist auf der Seite Bearbeiten zu sehen
''' und aus, sobald die Übersicht wieder gezeigt wird (die Konstruktoren blenden es aus, die Seitenwechsel schalten es).
''' </summary>
Public Class C11Test

    <Fact>
    Public Sub PVSpeicherEditor_SpeichernAufDerSeiteBearbeiten()
        Using l_Start As New W18Start()
            Using l_Frm As New FrmPVSpeicher(Nothing, "", New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                l_Frm.Show()
                Assert.False(l_Frm.buSave.Visible)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                Assert.True(l_Frm.buSave.Visible AndAlso l_Frm.buSave.Enabled)
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
                Assert.False(l_Frm.buSave.Enabled)
                Assert.True(l_Frm.buEdit.Visible)
            End Using
        End Using
    End Sub

End Class
