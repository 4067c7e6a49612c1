Imports System.Collections
Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Planen in der Reihenfolge des Anwenders, für ein Projekt mit einem Dach, auf dem 20 Module zu
''' 400 W liegen: Auslegung starten (wie X17Test), eine Alternative übernehmen (das Hauptfenster gibt
''' sie an ModPVscout.SchreibeKombinationInProjektFrmMain, das die Stränge auf das Dach schreibt) und
''' die Seite Verkabelung zeigen (ModPVscout.52 gibt ihr die Kombination, PVscout/ModPVscout.10 und
''' ModPVscout.53 legen die Standardverkabelung aus dem mitgelieferten Solarkabel).
''' </summary>
Public Class Y17Test

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    Friend Shared Sub kopiere(ByVal p_Datei As String, ByVal p_Ziel As String)
        Dim quelle As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until System.IO.File.Exists(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/" & p_Datei))
            quelle = quelle.Parent
        Loop
        System.IO.File.Copy(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/" & p_Datei), p_Ziel & p_Datei)
    End Sub

    <Fact>
    Public Sub Alternative_uebernehmen_Straenge_auf_dem_Dach_und_Standardverkabelung()
        Dim ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Y17Test_" & Guid.NewGuid().ToString("N"))
        Dim vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim feld As FieldInfo = GetType(ModPVscout).GetField("m_neueKombis", c_Flags)
        Dim arbeiter As PropertyInfo = GetType(ModPVscout).GetProperty("m_auslegungsBackgroundWorker", c_Flags)
        Dim arbeiterVorher As Object = arbeiter.GetValue(Nothing)
        Dim dachFeld As FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", c_Flags)
        Dim dachVorher As Object = dachFeld.GetValue(Nothing)
        Dim kabelDb As FieldInfo = GetType(ModPVscout).GetField("Database_KabelStrecken", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static)
        Using l_Start As New W18Start()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(datenbank)
                kopiere("Datenbank_Wechselrichter.dat", datenbank)
                kopiere("Datenbank_KabelStrecke.dat", datenbank)
                ModPVscout.reloadWRDatenbank()
                kabelDb.SetValue(Nothing, Nothing)

                Dim modul As New Galnelio.Artikel.PVModul()
                modul.Artikelnummer = "PV-400"
                modul.Pmpp_W = 400D
                modul.Uoc_V = 37D
                modul.Umpp_V = 31D
                modul.Isc_A = 13.7D
                modul.Impp_A = 12.9D
                modul.TK_Uoc_VproK = -0.0999D
                modul.TK_Isc_AproK = 0.00685D
                modul.UmaxSystem_V = 1000D
                modul.Laenge_mm = 1722D
                modul.Breite_mm = 1134D

                ModPVscout.g_projekt = New Projekt()
                Dim dach As New Global.PVscout.Dachzeichnung.DatenDachzeichnung()
                dach.ID = 0
                dach.PVModul = modul
                dach.Ausrichtung_grad = 180
                dach.DachNeigung_grad = 30
                ' zwei Reihen zu zehn hochkant liegenden Modulen (1,134 m breit, 1,722 m hoch), von links unten
                For i As Integer = 0 To 19
                    Dim x As Single = CSng((i Mod 10) * 1.134)
                    Dim y As Single = CSng((i \ 10) * 1.722)
                    Dim m As New Galnelio.Dachzeichnung.Data.PVModul()
                    m.ID = i + 1
                    m.ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {New Drawing.PointF(x, y), New Drawing.PointF(x + 1.134F, y), New Drawing.PointF(x + 1.134F, y + 1.722F), New Drawing.PointF(x, y + 1.722F)}
                    dach.ListePVModule.Add(m)
                Next
                Dim daecher As New DaecherListe()
                daecher.Add(dach)
                ModPVscout.g_projekt.Daecherliste = daecher
                ModPVscout.setzeSelektiertesDachID(dach.ID)

                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                    Dim seite As GUI.Auslegung.UserFilterWechselrichter = X17Test.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("setWechselrichterListe", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(seite, New Object() {ModPVscout.getWechselrichterDatabase().ToArray()})
                    Dim knopf As Object = GetType(GUI.Auslegung.UserFilterWechselrichter).GetProperty("buAuslegungStarten", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(seite)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("buAuslegungStarten_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite, New Object() {knopf, EventArgs.Empty})
                    Dim worker As System.ComponentModel.BackgroundWorker = CType(arbeiter.GetValue(Nothing), System.ComponentModel.BackgroundWorker)
                    Dim ende As Date = Date.Now.AddSeconds(60)
                    Do While worker.IsBusy AndAlso Date.Now < ende
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(50)
                    Loop
                    For i As Integer = 1 To 20
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(20)
                    Next
                    ' Planen > Ergebnis: die Seite bekommt die Kombinationen (ModPVscout.47
                    ' frmMain_schreibeKombinationAufGui) und gibt die erste an das Projekt.
                    hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                    Assert.Same(ModPVscout.g_projekt.KombinationListe.getKombinationen()(0), ModPVscout.g_projekt.Kombination(0))

                    ' Planen > Alternativen: "Übernehmen" gibt nach seiner Rückfrage die gezeigte
                    ' Alternative an das Hauptfenster; gezeigt wird die zweite.
                    hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                    Dim alternativen As GUI.Auslegung.UserAuslegungAlternative = X17Test.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                    Dim gezeigt As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), Kombination.DataList)
                    Assert.NotSame(ModPVscout.g_projekt.Kombination(0), gezeigt(1))
                    Dim kombi As Kombination.Data = gezeigt(1)
                    hauptfenster.userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(alternativen, kombi)
                    Assert.Same(kombi, ModPVscout.g_projekt.Kombination(0))

                    ' Die Stränge auf dem Dach: jedes Modul gehört zu einem Strang; Strang 1 und 2 haben so viele
                    ' Module, wie die Klemmen der übernommenen Kombination je Strang tragen (hier 13 und 7).
                    Dim klemmen As New List(Of Galnelio.Auslegung.Anschlussklemme.Data)
                    For Each v As Verschaltung In kombi.getVerschaltungen(False)
                        For Each k As Galnelio.Auslegung.Anschlussklemme.Data In v.ArrAnschlussklemmen.ArrAnschlussklemmen
                            If k IsNot Nothing AndAlso k.AnzStrings > 0 Then klemmen.Add(k)
                        Next
                    Next
                    Assert.Equal(2, klemmen.Count)
                    Assert.All(dach.ListePVModule, Sub(m) Assert.InRange(m.StrangNummerFortlaufend, 1, 2))
                    For strang As Integer = 1 To 2
                        Dim s As Integer = strang
                        Assert.Equal(klemmen(strang - 1).AnzModuleProString, dach.ListePVModule.FindAll(Function(m) m.StrangNummerFortlaufend = s).Count)
                    Next

                    ' Die Seite Verkabelung legt je Strang der gewählten Verschaltung eine Strecke vom Wechselrichter zu den Modulen:
                    ' Solarkabel 6 mm² (der erste passende Querschnitt zum Modul, ModPVscout.53) zu 10 m.
                    hauptfenster.ShowUserCtrl("userVerkabelung1", False)
                    Dim ver As Verschaltung = ModPVscout.g_projekt.Kombination(0).getVerschaltungen(False)(0)
                    Dim listen As List(Of Galnelio.Auslegung.Verkabelung.StreckeList) = ver.Verkabelung.getStreckenlisten()
                    Assert.Equal(1, listen.Count)
                    Assert.Equal(Galnelio.Typ.PerepherieIndex.WR.getWert(), listen(0).StartIndex)
                    Assert.Equal(Galnelio.Typ.PerepherieIndex.PV.getWert(), listen(0).EndIndex)
                    Assert.Equal(ver.ArrAnschlussklemmen.getAnzahlStraenge, listen(0).Count)
                    For Each strecke As Galnelio.Interface.Elektrik.IStrecke In listen(0).Strecken
                        Assert.Equal(6D, strecke.Kabel.Nennquerschnitt_mm2)
                        Assert.Equal(10.0, strecke.EinfacheLaenge_m)
                    Next
                End Using
            Finally
                feld.SetValue(Nothing, Nothing)
                arbeiter.SetValue(Nothing, arbeiterVorher)
                kabelDb.SetValue(Nothing, Nothing)
                dachFeld.SetValue(Nothing, dachVorher)
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorher)
                ModPVscout.reloadWRDatenbank()
                If System.IO.Directory.Exists(ordner) Then System.IO.Directory.Delete(ordner, True)
            End Try
        End Using
    End Sub

End Class
