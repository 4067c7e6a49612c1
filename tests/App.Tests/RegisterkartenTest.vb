' Tests the Registerkarten tab strip on a shown form. Two cards are added, each linked by Name to
' a picture box. The first card added starts selected. Choosing a card with setAktive reports its
' ID through SelectedIndexChangedRegister and shows only that card's control.
Imports System.Windows.Forms
Imports Galnelio.Controls.Navigation
Imports Xunit

Public Class RegisterkartenTest

    <Fact>
    Public Sub GewaehlteKarteZeigtIhrControl()
        Using frm As New Form()
            Dim panDummyTop As New Panel()
            Dim karten As New Registerkarten() With {.ParentPanel = panDummyTop, .Width = 400, .Height = 30}
            Dim schnee As New System.Windows.Forms.PictureBox() With {.Name = "pSchneelastzonenKarte"}
            Dim wind As New System.Windows.Forms.PictureBox() With {.Name = "pWindlastzonenKarte"}
            ' The picture boxes sit on the same form as the strip, and the cards refer to them
            ' only by their Name strings.
            frm.Controls.AddRange(New Control() {panDummyTop, karten, schnee, wind})
            karten.addRegisterkarte("Schneelast", "pSchneelastzonenKarte")
            karten.addRegisterkarte("Windlast", "pWindlastzonenKarte")
            frm.Show()
            ' the first card added is the chosen one
            Assert.Equal("pSchneelastzonenKarte", karten.SelectedID)

            Dim gemeldet As String = Nothing
            ' The handler is attached only after Show, so gemeldet can hold only the ID raised by
            ' the setAktive call below.
            AddHandler karten.SelectedIndexChangedRegister, Sub(s, id) gemeldet = id
            karten.setAktive("pWindlastzonenKarte")
            Assert.Equal("pWindlastzonenKarte", karten.SelectedID)
            Assert.Equal("pWindlastzonenKarte", gemeldet)
            Assert.True(wind.Visible)
            Assert.False(schnee.Visible)

            ' an unknown ID changes nothing
            karten.setAktive("pGibtEsNicht")
            Assert.Equal("pWindlastzonenKarte", karten.SelectedID)
            ' Titles come back in the order of the addRegisterkarte calls, and getID(0) returns
            ' the first card's ID.
            Assert.Equal(New String() {"Schneelast", "Windlast"}, karten.getTitelAllerRegisterkarte())
            Assert.Equal("pSchneelastzonenKarte", karten.getID(0))
        End Using
    End Sub

End Class
