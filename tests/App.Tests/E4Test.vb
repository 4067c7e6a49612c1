Imports Xunit
Imports Galnelio.Helper.XML

''' <summary>
''' Der feste Kredit der Wirtschaftlichkeitsseite (Betrag und fester Zinssatz) in der Projektdatei:
''' auf der Seite eingegeben, mit dem Projekt gespeichert (wie SaveProject) und geöffnet (wie
''' OpenProject), zeigt die Seite ihn wieder.
''' </summary>
Public Class E4Test

    <Fact>
    Public Sub FesterKreditKommtAusDerProjektdateiZurueck()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_Ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "e4_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Ordner)
        Try
            Using l_Start As New W18Start()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.WirtProjekt = C4Test.zehnKWp()
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Dim l_Datei As String = IO.Path.Combine(l_Ordner, "Kredit.pvs")
                IO.Directory.CreateDirectory(l_Ordner)
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    l_Seite.txtKreditbetrag.Text = "8000"
                    l_Seite.txtFixerZinssatz.Text = "3"
                    l_Seite.SaveMe()
                    Assert.True(Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

                    Dim l_Gelesen As New Projekt
                    Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, enumSerialisationType.verschluesselt, False)
                    Assert.Equal(8000D, l_Gelesen.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag)
                    Assert.Equal(3D, l_Gelesen.Wirtschaftlichkeit.Finanzierung.Kredit.Zinssatz)
                    ' der Bankkredit der Liste bleibt daneben, wie er war
                    Assert.Equal(10000D, l_Gelesen.Wirtschaftlichkeit.Finanzierung.KreditListe.Single().Betrag)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

End Class
