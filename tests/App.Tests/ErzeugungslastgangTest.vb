Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Die Erzeugungskurve eines Entwurfs (ModPVscout.GetErzeugungslastgang): die Viertelstundenwerte des Wetters, die die
''' Wetterdatensynthese aus den Rohdaten des Standorts macht, durch die Ertragssimulation in Zeitschritten.
''' </summary>
Public Class ErzeugungslastgangTest

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    ''' <summary>
    ''' Legt die mitgelieferten Rohdaten der Projektstandorte (Default Standorte) in den Standortordner der Anwenderdaten
    ''' (wie der Start sie kopiert) und gibt dem Projekt einen von Hand eingegebenen Standort (p_Breite, p_Laenge), der
    ''' in ihnen keine eigene ID hat; die Datenbank und die Wetterdaten des Projekts werden neu gelesen.
    ''' </summary>
    Friend Shared Sub setzeStandort(ByVal p_Breite As Single, ByVal p_Laenge As Single)
        Dim ziel As String = ModPfadangaben.getPfadStandorte() & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(ziel)
        Dim quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.Directory.Exists(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Default Standorte"))
            quelle = quelle.Parent
        Loop
        IO.File.Copy(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Default Standorte/Datenbank_ALVAVEL_StandortProjekt.dat"), ziel & "Datenbank_ALVAVEL_StandortProjekt.dat", True)
        GetType(ModPVscout).GetField("Database_StandorteProjekt", c_Flags).SetValue(Nothing, Nothing)
        Dim standort As New Galnelio.Standort.Standort(ziel)
        standort.GeoBreite_grad = p_Breite
        standort.GeoLaenge_grad = p_Laenge
        ModPVscout.g_projekt.Standort = standort
        GetType(ModPVscout).GetField("s_Einstrahlung", c_Flags).SetValue(Nothing, New Dictionary(Of String, List(Of Double)))
        GetType(ModPVscout).GetField("s_Temperatur", c_Flags).SetValue(Nothing, New Dictionary(Of String, List(Of Double)))
    End Sub

    ''' <summary>
    ''' Der geplante Entwurf (AuslegungStartenTest.plane: 20 Module zu 400 W, 30° geneigt) an einem Standort bei Berlin: die Kurve hat
    ''' die 35040 Viertelstunden eines Jahres (W), und ihre Summe (/4 h, /1000) ist der Jahresertrag, den die
    ''' Zeitschrittrechnung für die Verschaltungen des Entwurfs mit demselben Wetter gibt (ohne Klimadatei des Standorts
    ''' kein Ertrag aus Häufigkeiten, der ihn umskaliert), ein Ertrag je kWp, wie er dort zu erwarten ist.
    ''' </summary>
    <Fact>
    Public Sub Ein_Jahr_Viertelstunden_mit_dem_Ertrag_des_Entwurfs()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                setzeStandort(52.5F, 13.4F)
                Dim entwurf As Kombination.Data = ModPVscout.g_projekt.KombinationListe.getKombinationen()(0)

                Dim kurve As List(Of Double) = ModPVscout.GetErzeugungslastgang(entwurf)

                Assert.Equal(35040, kurve.Count)
                Dim wetter = ModPVscout.getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher(ModPVscout.getDachInfoListe())
                Dim ertrag_kWh As Double = ErtragsberechnungZeitschirtte.getErtrag_Kombinaion_Zeitschritte(entwurf, wetter.Item1, wetter.Item2, ModPVscout.getAbriegelungsfaktor() < 1.0, 15.0).Ertrag_kWh
                Assert.Equal(ertrag_kWh, kurve.Sum() / 4 / 1000, 3)
                Assert.InRange(ertrag_kWh / (entwurf.getGesamtPVLeistung_W(False) / 1000), 500, 1200)
            End Sub)
    End Sub

End Class
