Imports Xunit

''' <summary>
''' Wave 14 (b3, issue 18): the storage editor shows, reads and checks one set of fields.
''' </summary>
Public Class B3Test

    ''' <summary>
    ''' A user storage chosen in the overview is shown in the mask by "Bearbeiten", and a changed capacity is what
    ''' "Speichern" writes back to the user list. The overview filled one list and the edit read another; the mask
    ''' was written into one set of fields and read from another, so the capacity (and the depth of discharge
    ''' behind the usable capacity) came back as 0.
    ''' </summary>
    <Fact>
    Public Sub PVSpeicherEditor_BearbeitenUndSpeichern()
        Using l_Start As New W18Start()
            Dim l_Liste As New List(Of Galnelio.Artikel.PvSpeicher) From {New Galnelio.Artikel.PvSpeicher With {.Name = "Speicher B3", .Artikelnummer = "B3-1", .Hersteller = "Hersteller B3", .Kapazitaet = 10000, .Nutzkapazitaet = 8000, .ArtikelText = New Galnelio.Datentypen.ArtikelText("Speicher B3")}}
            Using l_Frm As New FrmPVSpeicher(Nothing, "", l_Liste, New List(Of Galnelio.Artikel.PvSpeicher), New List(Of Galnelio.Artikel.Wechselrichter), New List(Of PVscout.Artikel.Wechselrichter), New Galnelio.Artikel.PvSpeicher, Function(p_Text) p_Text)
                Dim l_Geschrieben As List(Of Galnelio.Artikel.PvSpeicher) = Nothing
                AddHandler l_Frm.schreibePVSpeicherListeInBenutzerDatenbank, Sub(p_Sender, p_Liste) l_Geschrieben = p_Liste

                l_Frm.Show()
                l_Frm.lvListeOverview.Items(0).Selected = True
                l_Frm.buEdit.PerformClick()
                Assert.Equal("10", l_Frm.tb_Kapazitaet.Text)
                Assert.Equal("80", l_Frm.tb_DOD.Text)

                l_Frm.tb_Kapazitaet.Text = "12"
                ' the operating data that checkPflichteingaben asks for
                For Each l_Feld As System.Windows.Forms.Control In New System.Windows.Forms.Control() {l_Frm.tb_WRKompatiblitaet, l_Frm.WRWirkungsgrad, l_Frm.WRCount, l_Frm.cb_PSAction, l_Frm.cb_PSCount, l_Frm.tb_BetriebsspannungsStart, l_Frm.tb_BetriebsspannungsEnde}
                    l_Feld.Text = "1"
                Next
                l_Frm.TextBoxDescValueUnit_Ladeleistung.Text = "3"
                l_Frm.TextBoxDescValueUnit_Entladeleistung.Text = "3"
                l_Frm.buSave.PerformClick()

                Assert.Same(l_Liste, l_Geschrieben)
                Dim l_Gespeichert As Galnelio.Artikel.PvSpeicher = l_Liste.Single()
                Assert.Equal(12000.0, l_Gespeichert.Kapazitaet)
                Assert.Equal(9600.0, l_Gespeichert.Nutzkapazitaet)
                Assert.Equal("Hersteller B3", l_Gespeichert.Hersteller)
                Assert.Equal("B3-1", l_Gespeichert.Artikelnummer)
            End Using
        End Using
    End Sub

End Class
