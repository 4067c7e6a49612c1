Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Der Ertrag eines Entwurfs aus der mitgelieferten Klimadatei (Default Standorte, EUDE0000000000.mdb1, die
''' datenbanken_erzeugen aus den Monatswerten der Projektstandorte schreibt).
''' </summary>
Public Class KlimadateiErtragTest

    ''' <summary>
    ''' Die mitgelieferte Klimadatei EUDE0000000000.mdb1 im Ordner 008_Galnelio/data/Default Standorte des Projekts.
    ''' </summary>
    Private Shared Function mitgelieferteKlimadatei() As String
        Dim quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.Directory.Exists(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Default Standorte"))
            quelle = quelle.Parent
        Loop
        Return IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Default Standorte/EUDE0000000000.mdb1")
    End Function

    ''' <summary>
    ''' Der geplante Entwurf (20 Module zu 400 W, Süd, 30°) an einem von Hand eingegebenen Standort (51° N, 7° O): die
    ''' Standortdateien liegen, wie der Start sie kopiert, im Standortordner; die Häufigkeiten und Modultemperaturen der
    ''' Datei geben einen spezifischen Ertrag und eine Performance Ratio (vorher 0 für jedes Projekt).
    ''' </summary>
    <Fact>
    Public Sub Entwurf_an_einem_eingegebenen_Standort_hat_Ertrag_und_PR()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                ErzeugungslastgangTest.setzeStandort(51.0F, 7.0F)
                IO.File.Copy(mitgelieferteKlimadatei(), IO.Path.Combine(ModPfadangaben.getPfadStandorte(), "EUDE0000000000.mdb1"), True)
                GetType(Galnelio.StandortListe).GetField("s_PfadStandorteInklSlash", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)

                Dim kombi As Kombination.Data = ModPVscout.g_projekt.KombinationListe.getKombinationen()(0)
                Dim ertrag As Double = ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(kombi, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor())
                Dim pr As Double = ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(kombi, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor())
                Assert.InRange(ertrag, 700, 1100)
                Assert.InRange(pr, 70, 95)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Leistung für die Ertragsminderung (getLeistung_Wmin) aus der mitgelieferten Klimadatei, deren erste Klasse
    ''' 263025 Minuten zählt: über alle 1231 Klassen, Süd mehr als Nord. Vorher lief die Summe bis zur Häufigkeit der
    ''' ersten Klasse und brach hinter dem Ende der Klassen ab.
    ''' </summary>
    <Fact>
    Public Sub Leistung_der_Ertragsminderung_aus_der_Klimadatei()
        Dim feld As FieldInfo = GetType(Galnelio.StandortListe).GetField("s_PfadStandorteInklSlash", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim vorher As Object = feld.GetValue(Nothing)
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "Em" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        Try
            IO.Directory.CreateDirectory(ordner)
            IO.File.Copy(mitgelieferteKlimadatei(), ordner & "EUDE0000000000.mdb1")
            feld.SetValue(Nothing, ordner)
            Dim sued As Integer = ModPVscout.getLeistung_Wmin("EUDE0000000000", "EUDE0000000000", 30, 180)
            Dim nord As Integer = ModPVscout.getLeistung_Wmin("EUDE0000000000", "EUDE0000000000", 30, 0)
            Assert.True(nord > 263025 AndAlso sued > nord, sued & " / " & nord)
        Finally
            feld.SetValue(Nothing, vorher)
            IO.Directory.Delete(ordner, True)
        End Try
    End Sub

End Class
