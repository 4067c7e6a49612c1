Imports Xunit

''' <summary>
''' Die Zusatzzeilen der Kalkulation gehen beim Verlassen der Seite ans Projekt: vorher holte das nächste Zeigen die
''' Zeilen des Projekts über die getippten (ein neues Projekt ohne Auslegung verlor sie so).
''' </summary>
Public Class KalkulationZusatzzeilenTest

    <Fact>
    Public Sub Zusatzzeile_bleibt_nach_Verlassen_und_erneutem_Zeigen()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.setAktiv()
                l_Seite.box_text3.Text = "Montage"
                l_Seite.box_value3.Text = "500"
                l_Seite.setDeaktiv()
                l_Seite.setAktiv()

                Assert.Equal("Montage", l_Seite.box_text3.Text)
                Assert.Equal(500D, Decimal.Parse(l_Seite.lbl_value13.Text))
            End Using
        End Using
    End Sub

End Class
