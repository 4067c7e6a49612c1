Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 16, Welle 18 (cd1): die Stücklisten der Hersteller der Gruppe C mit verschalteten Modulen, wie BE1Test die des
''' herstellerneutralen Systems: der Bildschirm im Auswahlrahmen baut das System (OK), die Dachzeichnung legt es, die Seite
''' Stückliste zeigt seine Artikel aus den mitgelieferten Tabellen (Datenbank_&lt;Hersteller&gt;_*.dat).
''' </summary>
Public Class CD1Test

    ''' <summary>
    ''' Legt das System, das der Bildschirm baut (erstelleGestellsystemVonGUI(True)), auf das aktuelle Dach (Dach 1, 1800 x 1100 mm,
    ''' ein gerahmtes Modul von 35 mm, eine Reihe aus 4 Modulen: 4 Felder zu je 2 Schienen) wie CB1Test: Seite Dachzeichnung,
    ''' "Statik berechnen", verlassen, die Module verschaltet, Seite Stückliste; gibt die Anzahlen der Liste nach Artikelnummer.
    ''' </summary>
    Private Shared Function Stueckliste(ByVal p_Rahmen As FrmGestellsystem) As Dictionary(Of String, Decimal)
        Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        l_Dach.ID = 1
        ModPVscout.setzeSelektiertesDachID(1)
        CType(l_Dach.PVModul, Galnelio.Artikel.PVModul).ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN
        Dim l_System = p_Rahmen.Controls.OfType(Of Galnelio.IUserGestellsystemTyp)().Single().erstelleGestellsystemVonGUI(True)
        Return CB1Test.StuecklisteAufDach(l_System, True).Items.ToDictionary(Function(i) i.Artikel.Artikelnummer, Function(i) i.Anzahl)
    End Function

    ''' <summary>
    ''' IXRATEC Relay auf dem Ziegeldach: die Hakenliste des Bildschirms bietet den Haken "Relay 19" (Datenbank_IXRATEC_Haken.dat),
    ''' OK baut Relay mit ihm. Auf den Sparren, die das Dach jetzt legt, hält "Statik berechnen" an Relays Schienenstatik an
    ''' (MaximalerBefestigungsMittelabstandErsteDimension_m): die Schienenliste, die das System liest (cb_Schienentyp), füllt
    ''' nichts, und die Schienen seiner Liste heißen leere Literale (getSchienentyp(""), UserGestellsystemIXRATEC.3), also hat
    ''' Relay keinen Schienentyp (README).
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_Relay_Stueckliste_hat_Haken_und_Klemmen()
        AH1Test.ImRahmen(Of PVscout.BaseGestellsystem.IXRATEC)("IXRATEC", False, "M-1",
            Sub(d)
                Assert.Throws(Of NullReferenceException)(Sub() Stueckliste(d))
                Assert.Null(DirectCast(ModPVscout.getAktuellesDach().Gestellsystem, PVscout.Gestellsystem.IXRATEC.ReLayEinlagig).Schienentyp)
                Assert.Equal("Relay 19", DirectCast(ModPVscout.getAktuellesDach().Gestellsystem, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Befestigungsmittel.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankIXRATEC.getDatabaseHakenIXRATEC().Clear()
                ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' LANNELIA einlagig auf dem Ziegeldach: das System findet seine Modulträgerschiene (LANNELIA_Microrailsystem_M_Kurzx, jetzt in
    ''' Datenbank_LANNELIA_Schienentyp.dat); die Stückliste hat seine Endklemme 400215 aus der Klemmentabelle, 16 (vorher brach sie
    ''' an der Schiene Nothing ab, ModDatenbankLANNELIA.ber).
    ''' </summary>
    <Fact>
    Public Sub LANNELIA_Stueckliste_hat_ihre_Klemmen()
        AH1Test.ImRahmen(Of PVscout.BaseGestellsystem.LANNELIA)("LANNELIA", False, "M-1",
            Sub(d)
                Dim l_Zeilen = Stueckliste(d)
                Assert.Equal(4D, l_Zeilen("M-1"))
                Assert.Equal(16D, l_Zeilen("400215"))
            End Sub, AddressOf AH1Test.LeereLANNELIA)
    End Sub

    ''' <summary>
    ''' Lanvotra einlagig auf dem Ziegeldach: die Hakenliste des Bildschirms bietet den Haken "Standard" (Datenbank_Lanvotra_Haken.dat), OK
    ''' baut das System mit ihm; die Stückliste hat die Rahmenschraube der Endklemmen (getSchraubeRahmenKlemmen: RT009351-1), je Endklemme
    ''' eine: 16 (vorher hatte sie keine Zeile des Gestells).
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_Stueckliste_hat_die_Rahmenschrauben()
        AH1Test.ImRahmen(Of PVscout.BaseGestellsystem.Lanvotra)("Lanvotra", False, "M-1",
            Sub(d)
                Dim l_Zeilen = Stueckliste(d)
                Assert.Equal(16D, l_Zeilen("RT009351-1"))
                Assert.Equal("Standard", DirectCast(ModPVscout.getAktuellesDach().BaseGestellsystem, PVscout.BaseGestellsystem.Lanvotra).Dachhaken.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp().Clear()
                ModDatenbankLanvotra.getDatabaseHakenLanvotra().Clear()
                ModDatenbankLanvotra.getDatabaseSchraubenLanvotra().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' LANNELIA zweilagig auf dem Sparrendach von HerstellerGruppeBCTest (Sparren bei 20, 80, 140 cm; sein einlagiges System legt dort zwei
    ''' Schienen von 130 cm und vier Haken): unter den Modulschienen (kurze Microrail) liegen zwei Grundschienen (lange Microrail) auf den
    ''' Sparren bei 20 und 80 cm, so hoch wie das Modul; die vier Haken sitzen auf ihnen, die Modulschienen stehen um den Endklemmabstand
    ''' des zweilagigen Systems (3,3 cm) über.
    ''' </summary>
    <Fact>
    Public Sub LANNELIA_Zweilagig_legt_Grundschienen_auf_die_Sparren()
        Dim l_Vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "CD1Test_" & Guid.NewGuid().ToString("N")))
            ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().Clear()
            Dim l_Basis As New PVscout.BaseGestellsystem.LANNELIA()
            l_Basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, HerstellerGruppeBCTest.Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False, New Global.LANNELIA.Artikel.Haken(), Nothing)
            Dim l_System = DirectCast(l_Basis.IGestellsystem, PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem)
            l_System.ModulTraegerschienentyp = New Global.LANNELIA.Typ.Schienentyp(HerstellerGruppeBCTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "LANNELIA_Microrailsystem_M_Kurzx", "Icon")
            l_System.GrundTraegerschienentyp = New Global.LANNELIA.Typ.Schienentyp(HerstellerGruppeBCTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "LANNELIA_Microrailsystem_M_Lang", "Icon")
            Using l_Fenster As New Form()
                Dim l_Dach As Galnelio.Dachzeichnung.RoofElemente = Nothing
                Dim l_Bedarf = HerstellerGruppeBCTest.LegeGestell(l_Fenster, l_Basis, l_Dach)
                Dim l_Grund = l_Dach.ListeSchienen.FindAll(Function(r) r.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene)
                Assert.Equal({19.0F, 79.0F}, l_Grund.Select(Function(r) r.Left_cm).ToArray())
                Assert.All(l_Grund, Sub(r) Assert.Equal(New Drawing.SizeF(10, 60), r.RailSize))
                Dim l_Modulschienen = l_Dach.ListeSchienen.FindAll(Function(r) r.ArtDerSchiene <> Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene)
                Assert.Equal({47.0F, 83.0F}, l_Modulschienen.Select(Function(r) r.Top_cm).ToArray())
                Assert.All(l_Modulschienen, Sub(r) Assert.Equal(130.6F, r.RailSize.Width, 3))
                Assert.Equal(4, l_Bedarf.AnzahlBefestigungsmittel_St)
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Vorher)
            ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().Clear()
        End Try
    End Sub

End Class
