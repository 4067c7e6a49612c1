Imports Xunit

''' <summary>
''' Der Editor der Angebotsdaten (Bearbeiten → Datenbanken): seine Übersicht zeigt die Artikel, die er bekommt.
''' </summary>
Public Class AngebotdatenListeTest

    ''' <summary>
    ''' Zwei Artikel, dem Editor übergeben wie g_dlgMain_SetzeDatenbankenenAngebotdaten es tut, stehen als zwei Zeilen
    ''' in seiner Übersicht (fillListView); vorher gingen die Zeilen in eine Sammlung neben der Liste (unter Mono),
    ''' und die Übersicht blieb leer.
    ''' </summary>
    <Fact>
    Public Sub Uebersicht_ZeigtDieArtikel()
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart()
            Try
                ' die mitgelieferten Datenbanken, wie der Start sie in die Anwenderdaten kopiert (der Gruppenfilter des
                ' Editors bietet die Gruppen an, die dort Artikel haben)
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", System.IO.Path.Combine(System.IO.Path.GetTempPath(), "angebot_" & Guid.NewGuid().ToString("N")))
                Dim l_Db As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(l_Db)
                Dim l_Ordner As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
                While Not System.IO.Directory.Exists(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio"))
                    l_Ordner = l_Ordner.Parent
                End While
                For Each l_Datei As String In System.IO.Directory.GetFiles(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio", "data", "Datenbank"))
                    System.IO.File.Copy(l_Datei, System.IO.Path.Combine(l_Db, System.IO.Path.GetFileName(l_Datei)))
                Next
                ModPVscout.g_projekt = New Projekt()
                Dim l_Artikel As New List(Of Galnelio.Artikel.Artikel) From {
                    New Galnelio.Artikel.Artikel With {.Artikelnummer = "A-1", .Hersteller = "Hersteller A"},
                    New Galnelio.Artikel.Artikel With {.Artikelnummer = "B-2", .Hersteller = "Hersteller B"}}
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    Using l_Frm As New FrmAngebotdaten(l_Hauptfenster, "", l_Artikel, New List(Of Galnelio.DbPreise), Nothing, Nothing)
                        Assert.Equal(2, l_Frm.lvListeOverview.Items.Count)
                        Assert.Same(l_Artikel(1), l_Frm.lvListeOverview.Items(1).Tag)
                    End Using
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
            End Try
        End Using
    End Sub

End Class
