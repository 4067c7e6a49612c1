Imports Xunit

''' <summary>
''' Der Dialog Angebotstext (Report > Angebotstext) zeigt beim Öffnen den gespeicherten Text der Anwenderdaten, den sein OK
''' oder Übernehmen dort ablegt (vorher öffnete er immer leer: leseWerte setzte nichts und wurde nicht gerufen).
''' </summary>
Public Class AngebotstextTest

    <Fact>
    Public Sub Dialog_zeigt_den_gespeicherten_Angebotstext()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten
            ModPVscout.getAnwenderdaten().Angebotstext = "Wir bieten Ihnen an:"
            Using l_Hauptfenster As New FrmMain(), l_Dialog As New FrmAngebotstext(l_Hauptfenster)
                Assert.Equal("Wir bieten Ihnen an:", l_Dialog.tbAngebotstext.Text)
            End Using
        End Using
    End Sub

End Class
