Imports System.Linq
Imports Xunit

Public Class SchattenfarbenTest

    Private Const c_Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Der Jahresschatten des Kamins über das Menü: die Zeichnung hält ihre Schatten nach der Sonnenhöhe geordnet
    ''' (Shadow.CompareTo), so dass ihre Farbskala (DrawSchatten, vom ersten zum letzten Schatten) von der niedrigsten
    ''' bis zur höchsten Sonne des Jahres reicht und die Schatten mehr als ein Band der Legende zeigen (vorher lagen
    ''' erster und letzter, beide tief am Morgen und Abend, fast gleich, und fast alle Schatten nahmen das erste Band).
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_ueberspannt_die_Farbskala()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", c_Privat).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim schatten As List(Of Galnelio.Dachzeichnung.Data.Shadow) = elemente.getSchatten()
                Assert.Equal(schatten.Min(Function(s) s.SolarHeight), schatten.First().SolarHeight)
                Assert.Equal(schatten.Max(Function(s) s.SolarHeight), schatten.Last().SolarHeight)
                Dim farben = schatten.Select(Function(s) elemente.GetSchattenFarbe(CSng(s.SolarElevation), CSng(schatten.First().SolarElevation), CSng(schatten.Last().SolarElevation)).ToArgb()).Distinct()
                Assert.Equal(5, farben.Count())
            End Sub)
    End Sub

    ''' <summary>
    ''' Der Jahresschatten des Kamins, mit dem Dach gespeichert und nach einem neuen Start geöffnet (neues Hauptfenster, die
    ''' Dachzeichnung zeigt das gewählte Dach des gelesenen Projekts): die gelesenen Schatten nehmen die fünf Farben der
    ''' Einstellungen, die die Schattenlegende zeigt (vorher die Vorgabefarben der Zeichnung: weiß, schwarz, orange, blau, grau).
    ''' </summary>
    <Fact>
    Public Sub Gespeicherte_Schatten_nach_dem_Oeffnen_in_den_Farben_der_Legende()
        Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Schatten_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim farbenVorher As PVscout.Dachzeichnung.Farbeinstellungen = ModPVscout.g_FarbeinstellungenDachzeichnung
        Try
            VerschattungTest.MitKaminDach(
                Sub(hauptfenster, seite)
                    GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", c_Privat).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})
                    Dim dach = DirectCast(seite.Roof1.getDatenDachzeichnung(seite.Roof1.DatenZeichnung, False, True), PVscout.Dachzeichnung.DatenDachzeichnung)
                    ModPVscout.g_projekt.Daecherliste.Add(dach)
                    ModPVscout.setzeSelektiertesDachID(dach.ID)
                    ModPVscout.g_projekt.Standort.Lieferant = Galnelio.Standort.Typ.Lieferant.LIEFERANT_SELVOLOR
                    Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                End Sub, True)
            Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
                ' die Farben der Zeichnung aus den Einstellungen, wie der Start sie setzt (ModPVscout.EinstellungenEinlesen)
                Dim e As Galnelio.Settings = ModPVscout.g_SettingsApplication
                ModPVscout.g_FarbeinstellungenDachzeichnung = New PVscout.Dachzeichnung.Farbeinstellungen()
                ModPVscout.g_FarbeinstellungenDachzeichnung.setzeWerteAusSettings(e.VerschattungSchattenfarbeSonnenstandSehrHoch, e.VerschattungSchattenfarbeSonnenstandHoch, e.VerschattungSchattenfarbeSonnenstandNormal, e.VerschattungSchattenfarbeSonnenstandNiedrig, e.VerschattungSchattenfarbeSonnenstandSehrNiedrig, Nothing, False, Nothing, False)
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                ' Fragen, die OpenProject stellen kann, werden geschlossen (StandortProjektdateiTest).
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(datei, False)))
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente1
                Dim schatten As List(Of Galnelio.Dachzeichnung.Data.Shadow) = elemente.getSchatten()
                Dim legende = {e.VerschattungSchattenfarbeSonnenstandSehrHoch, e.VerschattungSchattenfarbeSonnenstandHoch, e.VerschattungSchattenfarbeSonnenstandNormal, e.VerschattungSchattenfarbeSonnenstandNiedrig, e.VerschattungSchattenfarbeSonnenstandSehrNiedrig}.Select(Function(f) f.ToArgb()).OrderBy(Function(f) f)
                Dim farben = schatten.Select(Function(s) elemente.GetSchattenFarbe(CSng(s.SolarElevation), CSng(schatten.First().SolarElevation), CSng(schatten.Last().SolarElevation)).ToArgb()).Distinct().OrderBy(Function(f) f)
                Assert.Equal(legende, farben)
            End Using
        Finally
            ModPVscout.g_FarbeinstellungenDachzeichnung = farbenVorher
            IO.File.Delete(datei)
        End Try
    End Sub

End Class
