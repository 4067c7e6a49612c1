Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issues 14/16, Welle 18 (ca1): Renvotro und IXRATEC ReJect BA im laufenden Programm, wie auf dem Bildschirm: Dach auf der Seite
''' "Spitzenleistung", im Schritt "Dachhaken" der Hersteller gewählt und OK (AM1Test.AufDemDach), Füllen aus dem Kontextmenü der
''' Dachzeichnung, "Statik berechnen". Das Füllen legt vorher einen Rückgängig-Schritt mit einer Kopie des Dachs an (Verlauf, über
''' WriteXml/ReadXml); beide Systeme schreiben dort Namen, die die Stand-ins der verborgenen Texte liefern (Renvotro das Typ-Attribut
''' U8IPZoo1I(2228), ReJect BA seine Winkel unter getLanguageStringStatic(375492/163362)): als bloße Zahl keine XML-Namen, das Füllen
''' brach ab.
''' </summary>
Public Class CA1Test

    Private Shared Function FuellenUndBerechnen(ByVal p_Hauptfenster As FrmMain, ByVal p_Seite As GUI.PVGenerator.UserDachZeichnung) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p_Seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
        X1Test.StatikBerechnen(p_Hauptfenster)
        ' die Kopie des Dachs im letzten Rückgängig-Schritt
        Dim l_Verlauf = CType(GetType(GUI.PVGenerator.UserDachZeichnung).GetProperty("listDatenDachzeichnungZurueck", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p_Seite), List(Of Galnelio.Dachzeichnung.Data.Verlauf))
        Return l_Verlauf.Last().DatenDachzeichnung
    End Function

    ''' <summary>
    ''' Renvotro auf dem Pultdach der Seite (Ziegel, Sparren): das einlagige System mit dem Haken Triton und dem Schienentyp der
    ''' Schienenliste des Bildschirms; das Füllen legt 40 Module, "Statik berechnen" 8 Schienen und die Haken auf den 9 Sparren (72).
    ''' Die Stückliste zeigt die Module, die Mittelklemme, die Zylinderkopfschrauben der Klemmen und die Montageklammern.
    ''' </summary>
    <Fact>
    Public Sub Renvotro_gefuellt_berechnet_und_in_der_Stueckliste()
        CA1Test.MitTabellen("Renvotro", Sub()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
                                        End Sub,
            Sub() AM1Test.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(False, Sub(dialog)
                                                                                   End Sub,
                Sub(hauptfenster, seite, dach)
                    Dim l_Kopie = FuellenUndBerechnen(hauptfenster, seite)
                    Assert.Equal(40, dach.ListePVModule.Count)
                    Dim l_System = Assert.IsType(Of Renvotro.Gestellsystem.EinlagigesKlemmsystem)(l_Kopie.Gestellsystem)
                    Assert.Equal("Triton", l_System.Befestigungsmittel.Artikelnummer)
                    Assert.NotNull(l_System.Schienentyp)
                    Assert.Equal(8, seite.Roof1.RoofElemente1.ListeSchienen.Count)
                    Assert.Equal(72, seite.Roof1.RoofElemente1.RafterPoints.Count)

                    hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                    For Each l_Modul In dach.ListePVModule
                        l_Modul.IstVerschaltet = True
                    Next
                    hauptfenster.ShowUserCtrl("Stueckliste", False)
                    Dim l_Zeilen = CType(hauptfenster.AktivesModul, GUI.Warenkorb.UserStueckliste).lvListe.Items.Cast(Of ListViewItem)().Select(Function(z) z.SubItems(1).Text & " " & z.SubItems(4).Text)
                    Assert.Equal({"13021046 72", "13021118 16", "KMAMontageklammer 72", "PV-GM-400M 40"}, l_Zeilen.OrderBy(Function(z) z, StringComparer.Ordinal).ToArray())
                End Sub))
    End Sub

    ''' <summary>
    ''' IXRATEC auf dem Flachdach 12 m x 8 m: ReJect BA (die erste Wahl); das Füllen legt Module (allein 40, im ganzen Testlauf 48), die
    ''' Kopie des Rückgängig-Schritts hat Aufständerungs- und Sonnenwinkel des Systems,
    ''' "Statik berechnen" legt die Schienen (ihre Zahl für ein festes Feld: Z6bTest).
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_ReJectBa_auf_dem_Flachdach_gefuellt()
        AM1Test.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True, Sub(dialog)
                                                                       End Sub,
            Sub(hauptfenster, seite, dach)
                Dim l_System = Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung)(dach.Gestellsystem)
                Dim l_Kopie = Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung)(FuellenUndBerechnen(hauptfenster, seite).Gestellsystem)
                Assert.NotEmpty(dach.ListePVModule)
                Assert.NotEqual(0D, l_System.Aufstaenderungswinkel_Grad)
                Assert.Equal(l_System.Aufstaenderungswinkel_Grad, l_Kopie.Aufstaenderungswinkel_Grad)
                Assert.Equal(l_System.Sonneneinfallswinkwel_Grad, l_Kopie.Sonneneinfallswinkwel_Grad)
                Assert.NotEmpty(seite.Roof1.RoofElemente1.ListeSchienen)
            End Sub)
    End Sub

    ''' <summary>Legt die mitgelieferten Tabellen des Herstellers (Datenbank_&lt;Hersteller&gt;_*.dat) in einen eigenen Datenbankordner für p_Aktion.</summary>
    Friend Shared Sub MitTabellen(ByVal p_Hersteller As String, ByVal p_Leeren As Action, ByVal p_Aktion As Action)
        Dim l_Ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "CA1Test_" & Guid.NewGuid().ToString("N"))
        Dim l_PfadVorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Ordner)
            Dim l_Datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(l_Datenbank)
            Dim l_Quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank"))
                l_Quelle = l_Quelle.Parent
            Loop
            For Each l_Datei In IO.Directory.GetFiles(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank"), "Datenbank_" & p_Hersteller & "_*.dat")
                IO.File.Copy(l_Datei, l_Datenbank & IO.Path.GetFileName(l_Datei))
            Next
            p_Leeren()
            p_Aktion()
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_PfadVorher)
            p_Leeren()
            If IO.Directory.Exists(l_Ordner) Then IO.Directory.Delete(l_Ordner, True)
        End Try
    End Sub

End Class
