Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Datentypen
Imports Galnelio.Interface.Elektrik
Imports Xunit

''' <summary>
''' Die Suche der Auslegung nach Wechselrichterkombinationen (ModPVscout.getKombinationen, wie
''' calcKombination sie aus dem Auslegungs-Hintergrundprozess aufruft) für ein Projekt mit einem
''' Dach, darauf 20 Module (256 W, Uoc 40 V, Umpp 32 V, -0,12 V/K; Impp 8 A, +0,004 A/K), bei den
''' Auslegungstemperaturen -10 °C und 70 °C und einem Leistungsverhältnis von 80 bis 120 %.
''' </summary>
Public Class WechselrichterAuslegungTest

    ''' <summary>
    ''' Wechselrichter mit zwei MPP-Trackern zu je einer Klemme mit 12 A, 4600 VA.
    ''' </summary>
    Private Shared Function erzeugeWechselrichter(ByVal p_UdcMax_V As Decimal, ByVal p_UmppMin_V As Decimal) As Global.PVscout.Artikel.Wechselrichter
        Dim wr As New Global.PVscout.Artikel.Wechselrichter()
        wr.Hersteller = "Hersteller"
        wr.Artikelnummer = "WR-1"
        wr.UdcMax_V = p_UdcMax_V
        wr.UmppMin_V = p_UmppMin_V
        wr.UmppMax_V = 500D
        wr.PacNenn_VA = 4600D
        wr.PacMax_VA = 4600D
        wr.ListMPPTracker.Add(New MPPTracker(1, 12D, 3000D, 15D, p_UmppMin_V, 500D, 0D, 0D, Nothing))
        wr.ListMPPTracker.Add(New MPPTracker(1, 12D, 3000D, 15D, p_UmppMin_V, 500D, 0D, 0D, Nothing))
        Return wr
    End Function

    Private Shared Function sucheKombinationen(ByVal p_Wechselrichter As Global.PVscout.Artikel.Wechselrichter) As Kombination.DataList
        Dim modul As New PVModul()
        modul.Pmpp_W = 256D
        modul.Uoc_V = 40D
        modul.Umpp_V = 32D
        modul.Isc_A = 8.5D
        modul.Impp_A = 8D
        modul.TK_Uoc_VproK = -0.12D
        modul.TK_Isc_AproK = 0.004D
        modul.UmaxSystem_V = 1000D
        Return sucheKombinationen(New List(Of IWechselrichter) From {p_Wechselrichter}, modul)
    End Function

    Private Shared Function sucheKombinationen(ByVal p_Wechselrichter As List(Of IWechselrichter), ByVal modul As PVModul) As Kombination.DataList
        Dim parameter As New UebergabeParameter_getKombinationen()
        parameter.m_ListeDachInfo = New List(Of DachInfo) From {New DachInfo With {.DachID = 0, .AnzahlModule = 20, .Neigung = 30, .Ausrichtung = 180, .IPVModul = modul}}
        parameter.m_Wechselrichter = p_Wechselrichter
        parameter.m_MinLeistungsverhaeltnis_prozent = 80
        parameter.m_MaxLeistungsverhaeltnis_prozent = 120
        parameter.m_minTemperatur_gradFuerLeerlauf = -10
        parameter.m_maxTemperatur_grad = 70
        parameter.m_Einstrahlung_W_pro_qm = 1000

        Dim vorher As Projekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            Dim dach As New Global.PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.ID = 0
            dach.PVModul = modul
            dach.Ausrichtung_grad = 180
            dach.DachNeigung_grad = 30
            Dim daecher As New DaecherListe()
            daecher.Add(dach)
            ModPVscout.g_projekt.Daecherliste = daecher

            Dim suche As System.Reflection.MethodInfo = GetType(ModPVscout).GetMethod("getKombinationen", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
            Return CType(suche.Invoke(Nothing, New Object() {parameter}), Kombination.DataList)
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Function

    ''' <summary>
    ''' UdcMax 600 V, MPP ab 200 V. Von Hand: Uoc(-10) = 44,2 V, also höchstens 13 Module je Strang
    ''' (574,6 V &lt;= 600 V); Umpp(70) = 26,6 V, also mindestens 8 (212,8 V &gt;= 200 V); Impp(70) =
    ''' 8,18 A: ein Strang je 12-A-Tracker. 20 * 256 W = 5120 W, 5120 / 4600 = 111 %. Die Suche geht vom
    ''' längsten Strang abwärts: 13 + 7 unterschreitet die 8, also ist 12 + 8 die gefundene Kombination:
    ''' ein Wechselrichter, 12 Module an Tracker 1, 8 an Tracker 2.
    ''' </summary>
    <Fact>
    Public Sub Kombinationssuche_findet_die_technisch_sinnvolle_Kombination()
        Dim kombinationen As Kombination.DataList = sucheKombinationen(erzeugeWechselrichter(600D, 200D))

        Dim kombi As Kombination.Data = Assert.Single(kombinationen.getKombinationen())
        Dim verschaltung As Verschaltung = Assert.Single(kombi.getVerschaltungen(False))
        Assert.Equal("WR-1", verschaltung.Wechselrichter.Artikelnummer)
        Assert.Equal(12, verschaltung.getAnzahlModuleAnMPPT(0))
        Assert.Equal(8, verschaltung.getAnzahlModuleAnMPPT(1))
        Assert.Equal(5120D, verschaltung.getGesamtPVLeistung_W())
    End Sub

    ''' <summary>
    ''' Grenzen, die jede Aufteilung der 20 Module auf die zwei Stränge bricht, geben keine Kombination.
    ''' Kälteste Temperatur: UdcMax 400 V erlaubt höchstens 9 Module (9 * 44,2 = 397,8 V; 10 geben
    ''' 442 V), 9 + 9 = 18 &lt; 20. Heißeste Temperatur: MPP ab 280 V verlangt mindestens 11 Module
    ''' (10 * 26,6 = 266 V &lt; 280 V), 11 + 11 = 22 &gt; 20. Zwei Wechselrichter zu je 10 Modulen (2560 W,
    ''' 56 % von 4600 VA) unterschreiten die 80 %.
    ''' </summary>
    <Fact>
    Public Sub Kombinationssuche_verwirft_Strangspannung_ueber_und_unter_den_Grenzen()
        Assert.Empty(sucheKombinationen(erzeugeWechselrichter(400D, 200D)).getKombinationen())
        Assert.Empty(sucheKombinationen(erzeugeWechselrichter(600D, 280D)).getKombinationen())
    End Sub

    ''' <summary>
    ''' Ein Wechselrichter mit einem MPP-Tracker und zwei Klemmen (24 A, DC-Nennleistung 4800 W) geht
    ''' durch die Suche für einen Tracker (VerschaltungAufEinenMPP). Von Hand: höchstens 13 Module je
    ''' Strang (wie oben); Impp(70) = 8,18 A, zwei Stränge 16,36 A &lt;= 24 A; Leistungsband 80 bis
    ''' 120 % von 4800 W = 3840 bis 5760 W. 20 Module gehen nur als 2 Stränge zu 10 (5120 W); ein
    ''' einzelner Strang (höchstens 13 * 256 = 3328 W) liegt unter dem Band.
    ''' </summary>
    <Fact>
    Public Sub Kombinationssuche_mit_einem_Tracker_legt_zwei_gleiche_Straenge_an()
        Dim wr As New Global.PVscout.Artikel.Wechselrichter()
        wr.Hersteller = "Hersteller"
        wr.Artikelnummer = "WR-2"
        wr.UdcMax_V = 600D
        wr.UmppMin_V = 200D
        wr.UmppMax_V = 500D
        wr.PacNenn_VA = 4600D
        wr.PacMax_VA = 4600D
        wr.PdcNenn_W = 4800D
        wr.ListMPPTracker.Add(New MPPTracker(2, 24D, 6000D, 30D, 200D, 500D, 0D, 0D, Nothing))

        Dim kombi As Kombination.Data = Assert.Single(sucheKombinationen(wr).getKombinationen())
        Dim verschaltung As Verschaltung = Assert.Single(kombi.getVerschaltungen(False))
        Assert.Equal(2, verschaltung.getStringsAmMPPT(0))
        Assert.Equal(10, verschaltung.getModuleProStringAmMPPT(0))
    End Sub

    ''' <summary>
    ''' Die mitgelieferte Datenbank (008_Galnelio/data/Datenbank/Datenbank_Wechselrichter.dat), wie
    ''' getWechselrichterDatabase sie aus dem Datenbankordner der Anwenderdaten liest, gibt für 20
    ''' Module zu 400 W (Uoc 37 V, Umpp 31 V, -0,0999 V/K; Impp 12,9 A, +0,00685 A/K) eine Kombination.
    ''' Von Hand: Uoc(-10) = 37 + 35 * 0,0999 = 40,50 V, höchstens 24 Module je Strang (971,9 V &lt;=
    ''' 1000 V); Umpp(70) = 31 - 45 * 0,0999 = 26,50 V, mindestens 7 (185,5 V &gt;= 160 V, 6 geben 159,0 V);
    ''' Impp(70) = 12,9 + 45 * 0,00685 = 13,21 A &lt;= 16 A: ein Strang je Tracker. Leistungsband 80 bis
    ''' 120 %: allein passt nur der 8-kW-Wechselrichter (8000 W, 100 %; 5 kW gäben 160 %), mit 13 + 7
    ''' (der längste Strang, der dem zweiten Tracker seine 7 lässt); zu zweit 5 kW 12 (96 %) + 3 kW 8
    ''' (107 %), 3 kW 7 (93 %) + 5 kW 13 (104 %), 5 kW 10 + 5 kW 10 (je 80 %), 5 kW 11 (88 %) + 3 kW 9
    ''' (120 %): fünf Kombinationen, jede mit allen 8000 W.
    ''' </summary>
    <Fact>
    Public Sub Kombinationssuche_mit_der_mitgelieferten_Datenbank()
        Dim ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "WechselrichterAuslegungTest_" & Guid.NewGuid().ToString("N"))
        Dim vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
            Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            System.IO.Directory.CreateDirectory(datenbank)
            Dim quelle As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until System.IO.File.Exists(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Wechselrichter.dat"))
                quelle = quelle.Parent
            Loop
            System.IO.File.Copy(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Wechselrichter.dat"), datenbank & "Datenbank_Wechselrichter.dat")
            ModPVscout.reloadWRDatenbank()
            Dim liste As List(Of Global.PVscout.Artikel.Wechselrichter) = ModPVscout.getWechselrichterDatabase()
            Assert.Equal(3, liste.Count)

            Dim modul As New PVModul()
            modul.Pmpp_W = 400D
            modul.Uoc_V = 37D
            modul.Umpp_V = 31D
            modul.Isc_A = 13.7D
            modul.Impp_A = 12.9D
            modul.TK_Uoc_VproK = -0.0999D
            modul.TK_Isc_AproK = 0.00685D
            modul.UmaxSystem_V = 1000D

            Dim kombinationen As List(Of Kombination.Data) = sucheKombinationen(liste.ConvertAll(Of IWechselrichter)(Function(wr) wr), modul).getKombinationen()
            Assert.Equal(5, kombinationen.Count)
            For Each kombi As Kombination.Data In kombinationen
                Assert.Equal(8000D, kombi.getVerschaltungen(False).Sum(Function(v) v.getGesamtPVLeistung_W()))
            Next
            Dim allein As Verschaltung = Assert.Single(Assert.Single(kombinationen, Function(k) k.getVerschaltungen(False).Count = 1).getVerschaltungen(False))
            Assert.Equal("WR-8000-2", allein.Wechselrichter.Artikelnummer)
            Assert.Equal(13, allein.getAnzahlModuleAnMPPT(0))
            Assert.Equal(7, allein.getAnzahlModuleAnMPPT(1))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorher)
            ModPVscout.reloadWRDatenbank()
            If System.IO.Directory.Exists(ordner) Then System.IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' Zwei Dächer: 20 Module zu 256 W (wie oben) und 12 zu 380 W (Uoc 50 V, Umpp 42 V, -0,13 V/K; Impp 9 A,
    ''' +0,004 A/K), der Wechselrichter mit zwei Trackern (600 V, MPP ab 200 V). Von Hand: Dach 1 wie oben 12 + 8;
    ''' Dach 2: Uoc(-10) = 54,55 V, höchstens 10 Module je Strang; Umpp(70) = 36,15 V, mindestens 6; also
    ''' 6 + 6 (4560 W, 99 %). Die Auslegung gibt eine Kombination mit allen 32 Modulen; die Strangverschaltung,
    ''' die die Übernahme daraus auf die Dächer schreibt, legt Dach 1 die Stränge zu 12 und 8 und Dach 2 die
    ''' zu 6 und 6 unter ihren Schlüsseln ab (DaecherListe.getStrangIndex).
    ''' </summary>
    <Fact>
    Public Sub Kombinationssuche_fuer_zwei_Daecher_nimmt_alle_Module()
        Dim wr As Global.PVscout.Artikel.Wechselrichter = erzeugeWechselrichter(600D, 200D)
        Dim modul1 As New PVModul() With {.Pmpp_W = 256D, .Uoc_V = 40D, .Umpp_V = 32D, .Isc_A = 8.5D, .Impp_A = 8D, .TK_Uoc_VproK = -0.12D, .TK_Isc_AproK = 0.004D, .UmaxSystem_V = 1000D}
        Dim modul2 As New PVModul() With {.Pmpp_W = 380D, .Uoc_V = 50D, .Umpp_V = 42D, .Isc_A = 9.5D, .Impp_A = 9D, .TK_Uoc_VproK = -0.13D, .TK_Isc_AproK = 0.004D, .UmaxSystem_V = 1000D}

        Dim parameter As New UebergabeParameter_getKombinationen()
        parameter.m_ListeDachInfo = New List(Of DachInfo) From {New DachInfo With {.DachID = 0, .AnzahlModule = 20, .Neigung = 30, .Ausrichtung = 180, .IPVModul = modul1},
                                                              New DachInfo With {.DachID = 1, .AnzahlModule = 12, .Neigung = 30, .Ausrichtung = 270, .IPVModul = modul2}}
        parameter.m_Wechselrichter = New List(Of IWechselrichter) From {wr}
        parameter.m_MinLeistungsverhaeltnis_prozent = 80
        parameter.m_MaxLeistungsverhaeltnis_prozent = 120
        parameter.m_minTemperatur_gradFuerLeerlauf = -10
        parameter.m_maxTemperatur_grad = 70
        parameter.m_Einstrahlung_W_pro_qm = 1000

        Dim vorher As Projekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            Dim daecher As New DaecherListe()
            daecher.Add(New Global.PVscout.Dachzeichnung.DatenDachzeichnung() With {.ID = 0, .Name = "Dach", .PVModul = modul1})
            daecher.Add(New Global.PVscout.Dachzeichnung.DatenDachzeichnung() With {.ID = 1, .Name = "West", .PVModul = modul2})
            ModPVscout.g_projekt.Daecherliste = daecher

            Dim suche As System.Reflection.MethodInfo = GetType(ModPVscout).GetMethod("getKombinationen", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
            Dim liste As Kombination.DataList = CType(suche.Invoke(Nothing, New Object() {parameter}), Kombination.DataList)
            Dim kombi As Kombination.Data = Assert.Single(liste.getKombinationen())
            Assert.Equal(32, kombi.getAnzahlPVModule(True))

            Dim straenge As SortedList(Of Integer, List(Of Galnelio.Dachzeichnung.Data.Dachzeichnung.stangVerschaltungKombinationsDetailObjekt)) =
                Galnelio.Dachzeichnung.Data.Dachzeichnung.erzeugeStrangVerschaltungKombinationsDetails(CType(kombi, Galnelio.Interface.Strangverschaltung.Kombination.IData))
            Assert.Equal({daecher.getStrangIndex(-1, 0), daecher.getStrangIndex(-1, 1)}, straenge.Keys.ToArray())
            Assert.Equal({12, 8}, straenge(0).Select(Function(d) d.anzahlModule).ToArray())
            Assert.Equal({6, 6}, straenge(1).Select(Function(d) d.anzahlModule).ToArray())
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Sub

    ''' <summary>
    ''' Dasselbe Modul (256 W) auf beiden Dächern, je 20 Module. Planen > Strangverschaltung verschaltet ein Dach, das
    ''' unverschaltet eingelesen ist (so nach dem Öffnen), mit der internen Verschaltung, die ermittleKombinationsIndex nach
    ''' der Modulleistung nennt: für das gewählte zweite Dach dessen Schlüssel (vorher der des ersten Dachs, und das zweite
    ''' Dach zeigte die Stränge des ersten).
    ''' </summary>
    <Fact>
    Public Sub Strangverschaltung_des_zweiten_Dachs_mit_demselben_Modul()
        Dim modul As New PVModul() With {.Pmpp_W = 256D, .Uoc_V = 40D, .Umpp_V = 32D, .Isc_A = 8.5D, .Impp_A = 8D, .TK_Uoc_VproK = -0.12D, .TK_Isc_AproK = 0.004D, .UmaxSystem_V = 1000D}
        Dim parameter As New UebergabeParameter_getKombinationen()
        parameter.m_ListeDachInfo = New List(Of DachInfo) From {New DachInfo With {.DachID = 0, .AnzahlModule = 20, .Neigung = 30, .Ausrichtung = 180, .IPVModul = modul},
                                                              New DachInfo With {.DachID = 1, .AnzahlModule = 20, .Neigung = 30, .Ausrichtung = 270, .IPVModul = modul}}
        parameter.m_Wechselrichter = New List(Of IWechselrichter) From {erzeugeWechselrichter(600D, 200D)}
        parameter.m_MinLeistungsverhaeltnis_prozent = 80
        parameter.m_MaxLeistungsverhaeltnis_prozent = 120
        parameter.m_minTemperatur_gradFuerLeerlauf = -10
        parameter.m_maxTemperatur_grad = 70
        parameter.m_Einstrahlung_W_pro_qm = 1000
        Dim gewaehlt As System.Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim vorherDach As Object = gewaehlt.GetValue(Nothing)
        Try
            ModPVscout.g_projekt = New Projekt()
            Dim daecher As New DaecherListe()
            daecher.Add(New Global.PVscout.Dachzeichnung.DatenDachzeichnung() With {.ID = 0, .Name = "Dach", .PVModul = modul})
            daecher.Add(New Global.PVscout.Dachzeichnung.DatenDachzeichnung() With {.ID = 1, .Name = "West", .PVModul = modul})
            ModPVscout.g_projekt.Daecherliste = daecher
            Dim suche As System.Reflection.MethodInfo = GetType(ModPVscout).GetMethod("getKombinationen", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
            Dim liste As Kombination.DataList = CType(suche.Invoke(Nothing, New Object() {parameter}), Kombination.DataList)
            ' wie der Leser des Projekts (DataList.ReadXML) gibt jeder Klemme das Modul ihrer Verschaltung
            For Each v As Verschaltung In liste.getKombinationen()(0).getVerschaltungen(False)
                For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In v.getAnschlussklemmen().ArrAnschlussklemmen
                    klemme.PVModul = modul
                Next
            Next

            ModPVscout.setzeSelektiertesDachID(1)
            Assert.Equal(daecher.getStrangIndex(-1, 1), liste.ermittleKombinationsIndex(256, Nothing))
            ModPVscout.setzeSelektiertesDachID(0)
            Assert.Equal(daecher.getStrangIndex(-1, 0), liste.ermittleKombinationsIndex(256, Nothing))
        Finally
            ModPVscout.g_projekt = vorher
            gewaehlt.SetValue(Nothing, vorherDach)
        End Try
    End Sub

End Class
