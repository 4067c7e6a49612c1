Imports Xunit

''' <summary>
''' Der Ansprechpartner-Editor (Issue 21): ein auf der Seite Bearbeiten gespeicherter Kontakt steht mit Nach- und
''' Vorname an ihrem Platz in der Liste und wird aus der Liste als derselbe Kontakt übernommen.
''' </summary>
Public Class E2Test

    <Fact>
    Public Sub Ansprechpartner_gespeichert_gelistet_und_uebernommen()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New W20Startzustand()
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Using l_Frm As New FrmAnsprechpartner(Nothing, "", New List(Of Galnelio.Kontakt.Ansprechpartner), Function(p_Text) p_Text, True)
                Dim l_Uebernommen As Galnelio.Kontakt.Ansprechpartner = Nothing
                AddHandler l_Frm.uebernehmeAnsprechpartner, Sub(p_Sender, p_Ansprechpartner) l_Uebernommen = p_Ansprechpartner
                l_Frm.Show()
                l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
                l_Frm.labNachName.Text = "Berg"
                l_Frm.labVorName.Text = "Eva"
                l_Frm.buSave.PerformClick()

                Dim l_Zeile As System.Windows.Forms.ListViewItem = l_Frm.lsvAnsprechpartner.Items(0)
                Assert.Equal({"Berg", "Eva"}, {l_Zeile.SubItems(1).Text, l_Zeile.SubItems(2).Text})
                l_Zeile.Selected = True
                Assert.Equal("Berg", l_Frm.getBenutzerAnsprechpartnerByDialogResultOK().Nachname)
                l_Frm.buUebernehmeAnsprechpartner.PerformClick()
                Assert.Equal("Eva", l_Uebernommen.Vorname)
                Assert.Equal("Berg", l_Uebernommen.Nachname)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

End Class
