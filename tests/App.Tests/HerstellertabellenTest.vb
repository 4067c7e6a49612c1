Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die mitgelieferten Artikeltabellen der Hersteller (008_Galnelio/data/Datenbank, aus datenbanken_erzeugen/erzeuge.cs) in ihren Bildschirmen.
''' </summary>
Public Class HerstellertabellenTest
    ' Die Artikeltabellen der Hersteller, die mitgeliefert werden (008_Galnelio/data/Datenbank,
    ' Datenbank_&lt;Hersteller&gt;_&lt;Klasse&gt;.dat, aus datenbanken_erzeugen/erzeuge.cs). Jeder Bildschirm im Auswahlrahmen
    ' (FrmGestellsystem, Ziegel-Satteldach 30°) füllt seine Listen aus den Tabellen im Datenbankordner der Anwenderdaten.
    ''' <summary>
    ''' Legt die mitgelieferten Tabellen des Herstellers in einen eigenen Datenbankordner, öffnet den Rahmen, wählt den
    ''' Hersteller T und gibt dessen Bildschirm an p_Pruefe; danach leert p_Leeren die geladenen Listen.
    ''' </summary>
    Friend Shared Sub MitTabellen(Of T As PVscout.Dachzeichnung.BaseGestellsystem, B As Control)(ByVal p_Hersteller As String, ByVal p_Pruefe As Action(Of B), ByVal p_Leeren As Action)
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "AC1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
            Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(datenbank)
            Dim quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank"))
                quelle = quelle.Parent
            Loop
            For Each datei In IO.Directory.GetFiles(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank"), "Datenbank_" & p_Hersteller & "_*.dat")
                IO.File.Copy(datei, datenbank & IO.Path.GetFileName(datei))
            Next
            p_Leeren()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            dach.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                p_Pruefe(dialog.Controls.OfType(Of B)().Single())
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
            p_Leeren()
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
            If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' Renvotro: die zwei empfohlenen Klemmen (Klemme.getKlemmen, in ihrer Reihenfolge, die zweite vorgewählt).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Klemmen_aus_der_Tabelle()
        MitTabellen(Of PVscout.BaseGestellsystem.Renvotro, Renvotro.GUI.UserGestellsystem)("Renvotro",
            Sub(b)
                Assert.Equal({"KMAKlemmebaseplus", "KMAMontageklammer"}, b.comboKlemme.Items.OfType(Of Renvotro.Artikel.Klemme)().Select(Function(k) k.Artikelnummer).ToArray())
                Assert.Equal(1, b.comboKlemme.SelectedIndex)
            End Sub,
            Sub() Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear())
    End Sub

    ''' <summary>
    ''' Zenlalio einlagig: die Schienentypen (Grundprofil ohne UNI, Modulträger alle vier; ihre Profilarten liest
    ''' Schienentyp.ReadXMLSelect nur mit dem Leerraum vor den Elementen).
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Schienentypen_aus_der_Tabelle()
        MitTabellen(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)("Zenlalio",
            Sub(b)
                Assert.Equal({"WM-4040", "WM-4040 EcoMont Easy", "WM-4045 Rail"}, b.comboGrundProfilArt.Items.OfType(Of Zenlalio.Typ.Schienentyp)().Select(Function(s) s.Bezeichnung).ToArray())
                Assert.Equal(4, b.comboTraegerProfilArt.Items.Count)
            End Sub,
            Sub() ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear())
    End Sub

    ''' <summary>
    ''' elmenia: die Schienenwahl oben und unten (GestellsystemAufGUISchreiben, fuelleSchienenAuswahl) bietet die
    ''' drei Schienentypen der Tabelle an (die Listen des Designers sind sortiert).
    ''' </summary>
    <Fact>
    Public Sub Elmenia_Schienentypen_aus_der_Tabelle()
        MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                Assert.Equal({"Q-Rail", "Step 100", "Step 60"}, b.cbSchieneUnten.Items.OfType(Of elmenia.Typ.Schienentyp)().Select(Function(s) s.Bezeichnung).ToArray())
                Assert.Equal(3, b.cbSchieneOben.Items.Count)
            End Sub,
            Sub() ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear())
    End Sub

End Class
