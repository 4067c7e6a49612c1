Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Die Präsentation des Speichers (Solarspeicher Präsentation): ihr Diagramm zeigt die Erzeugung, die die Seite selbst aus
''' dem Wetter des Standorts und den Dächern des Entwurfs abschätzt, mit dem Speicher gegen den Lastgang gerechnet.
''' </summary>
Public Class SpeicherPraesentationTest

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    ''' <summary>
    ''' Der geplante Entwurf (AuslegungStartenTest.plane) an einem von Hand eingegebenen Standort bei Berlin mit dem mitgelieferten
    ''' 5-kWh-Speicher, der Verbrauch das Haushaltsprofil auf 3000 kWh, das Modul mit 20,5 % Wirkungsgrad: die Seite rechnet
    ''' beim Zeigen einen Jahresgang in Viertelstunden, dessen Erzeugung im Juni mehr gibt als im Januar
    ''' und übers Jahr die Einstrahlung des Daches mal Modulfläche, Wirkungsgrad und Systemfaktor ist (bis auf die Temperatur).
    ''' </summary>
    <Fact>
    Public Sub Das_Diagramm_hat_die_Erzeugung_des_Entwurfs()
        Dim akku As FieldInfo = GetType(ModPVscout).GetField("Database_Akku", c_Flags)
        Dim lastgaenge As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", c_Flags)
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                AlternativenTest.kopiere("Datenbank_PvSpeicher.dat", ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
                AlternativenTest.kopiere("Datenbank_Lastprofil_Datasets.dat", ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
                akku.SetValue(Nothing, Nothing)
                lastgaenge.SetValue(Nothing, Nothing)
                Try
                    ErzeugungslastgangTest.setzeStandort(52.5F, 13.4F)
                    Dim profil As New System.Text.StringBuilder()
                    Using schreiber As New IO.StringWriter(profil)
                        Call New System.Xml.Serialization.XmlSerializer(GetType(Galnelio.Berechnung.Elektrik.Lastprofil.Profil)).Serialize(schreiber, Galnelio.Berechnung.Elektrik.Lastprofil.Profil.Haushalt_ermittelt)
                    End Using
                    ModPVscout.g_projekt.Lastgangtyp = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString()
                    ModPVscout.g_projekt.LastprofilDaten = profil.ToString()
                    ModPVscout.g_projekt.Lastprofil_Datenjahr = "2010"
                    ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D
                    Dim entwurf As Kombination.Data = ModPVscout.g_projekt.KombinationListe.getKombinationen()(0)
                    For Each d In ModPVscout.getDachInfoListe()
                        d.Modul.Wirkungsgrad = 20.5D
                    Next
                    entwurf.PVSpeicher = ModPVscout.getAkkuDatabase().Cast(Of Galnelio.Artikel.PvSpeicher)().First(Function(s) s.Artikelnummer = "SP-5")

                    hauptfenster.ShowUserCtrl("PVSpeicherPraes", False)
                    Dim seite As GUI.PVSpeicher.UserPVSpeicherPraesentation = AuslegungStartenTest.finde(Of GUI.PVSpeicher.UserPVSpeicherPraesentation)(hauptfenster)
                    Dim rechnung As Kombination.BerechneAkku = CType(GetType(GUI.PVSpeicher.UserPVSpeicherPraesentation).GetField("m_Akkuberechnung", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(seite), Kombination.BerechneAkku)

                    Assert.NotNull(rechnung)
                    Dim kurve As Double() = rechnung.GetErgebnisListeAkkuSimulation()(0).Erzeugungslastkurve_W
                    Assert.Equal(35040, kurve.Length)
                    Assert.True(kurve.Skip(16000).Take(2976).Sum() > kurve.Take(2976).Sum())
                    ' Einstrahlung des Daches (30|180) x Modulfläche x Wirkungsgrad (als Anteil) x Systemfaktor, bis auf die Temperatur
                    Dim einstrahlung As Double = ModPVscout.getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher(ModPVscout.getDachInfoListe()).Item1("30|180").Sum()
                    Assert.InRange(kurve.Sum() / (einstrahlung * 1.722 * 1.134 * 0.205 * 0.96), 0.8, 1.2)
                Finally
                    akku.SetValue(Nothing, Nothing)
                    lastgaenge.SetValue(Nothing, Nothing)
                End Try
            End Sub)
    End Sub

End Class
