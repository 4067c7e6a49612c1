Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Issue 14, Welle 18 (cb1): die Stücklisten von LANDANEX, Zenlalio und elmenia mit verschalteten Modulen.
''' </summary>
Public Class CB1Test

    ''' <summary>
    ''' Legt das im Schritt Gestellsystem gebaute System (Dach des Schritts: Satteldach, Sparren, 30°, Ziegel) wie BE1Test
    ''' auf eine Dachzeichnung von 6 x 4 m (mit p_Klein 1,8 x 1,1 m) mit 4 Modulen hochkant ("Statik berechnen", Seite
    ''' verlassen, Module verschaltet) und gibt die Stückliste des Projekts, wie die Seite Stückliste sie rechnet.
    ''' </summary>
    Friend Shared Function StuecklisteAufDach(ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem, Optional ByVal p_Klein As Boolean = False) As Galnelio.Stueckliste.BillOfMaterials
        Using l_Start As New W18Start(), l_Hauptfenster As New FrmMain()
            Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
            l_Dach.BaseGestellsystem = p_Basis
            l_Dach.Gestellsystem = p_Basis.IGestellsystem
            l_Dach.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(If(p_Klein, 1800, 6000), 0)),
                New RoofPoint(2, "", New PointF(If(p_Klein, 1800, 6000), If(p_Klein, 1100, 4000))), New RoofPoint(3, "", New PointF(0, If(p_Klein, 1100, 4000)))}
            ModPVscout.g_dlgMain = l_Hauptfenster
            ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
            l_Hauptfenster.initialisieren()
            l_Hauptfenster.ShowUserCtrl("FrmDach", False)
            Dim l_Seite = DirectCast(l_Hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
            l_Seite.Roof1.setDaten(l_Dach)
            l_Seite.importDatenAusDatenDachzeichnung(l_Dach)
            l_Seite.Roof1.UpdateModul(l_Dach.PVModul, False)
            BE1Test.ZurStueckliste(l_Hauptfenster, l_Seite, l_Dach, If(p_Klein, 0, 50), If(p_Klein, 110, 350))
            Return ModPVscout.g_projekt.getStuecklisteByID(-1, -1)
        End Using
    End Function

    ''' <summary>
    ''' Zenlalio einlagig, wie sein Bildschirm es baut (Trägerprofil UNI, Schienen von 6 m): "Statik berechnen" legt je Modul
    ''' zwei Schienen von 460 mm; die Stückliste hat den Haken "Einlagig Standard" und die Schiene UNI 6000 als ganze Stangen:
    ''' 8 * (460 + 56) mm = 4,1 m, eine Stange von 6 m (vorher fand die Stückliste die gelegten Montageschienen nicht in der
    ''' Bedarfsliste: die Zeichnung nahm die Bedarfsliste der Felder ohne ihre Schienen).
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Stueckliste_mit_Schiene_und_Haken()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)("Zenlalio",
            Sub(b)
                Dim l_Liste = StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True))
                Dim l_Schiene = l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Schiene)
                Assert.Equal("UNI 6000", l_Schiene.Artikel.Artikelnummer)
                Assert.Equal(6D, l_Schiene.Anzahl)
                Assert.Equal("Einlagig Standard", l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Haken).Artikel.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear()
                ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Clear()
                ModDatenbankZenlalio.getDatabaseHakenZenlalio().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' elmenia einlagig mit der unteren Schienenwahl Step 100 (BH1Test): die Stückliste hat den Haken U 50/20/2 und die
    ''' Schiene Step 100 6000, eine Stange von 6 m für die acht Schienen von 460 mm.
    ''' </summary>
    <Fact>
    Public Sub Elmenia_Stueckliste_mit_Schiene_und_Haken()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                b.cbSchieneUnten.SelectedIndex = 1
                Dim l_Liste = StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True))
                Dim l_Schiene = l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is elmenia.Artikel.Schiene)
                Assert.Equal("Step 100 6000", l_Schiene.Artikel.Artikelnummer)
                Assert.Equal(6D, l_Schiene.Anzahl)
                Assert.Equal("U 50/20/2", l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is elmenia.Artikel.Haken).Artikel.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear()
                ModDatenbankElmenia.getDatabaseSchieneelmenia().Clear()
                ModDatenbankElmenia.getDatabaseHakenelmenia().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' LANDANEX, das einlagige Einlegesystem, das sein Bildschirm auf Dachpfannen vorwählt: die Stückliste hat die Klemmen und
    ''' die Klemmenschraube, die sie unter ihren Artikelnummern sucht (mitgeliefert, Datenbank_LANDANEX_Klemme/_Schraube.dat):
    ''' 4 Felder aus je einem Modul, je 4 Endklemmen = 16, keine Mittelklemme, je Klemme eine Schraube = 16.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Stueckliste_mit_Klemmen()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.LANDANEX, LANDANEX.GUI.UserGestellsystem)("LANDANEX",
            Sub(b)
                Dim l_Liste = StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True))
                Dim l_Zeilen = l_Liste.Items.ToDictionary(Function(i) i.Artikel.Artikelnummer, Function(i) i.Anzahl)
                Assert.Equal(16D, l_Zeilen("CLICKFIX Endklemme mit Normalprofil"))
                Assert.Equal(0D, l_Zeilen("CLICKFIX Mittelklemme mit Normalprofil"))
                Assert.Equal(16D, l_Zeilen("CS-ECKKOP*M 8*20*8.8"))
            End Sub,
            Sub()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
            End Sub)
    End Sub

End Class
