Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 12, Welle 15 (i1): die Ereignisse des Dachs (Roof1, 006 UserRoofComplete) erreichen die Handler der Seite Dachzeichnung.
''' </summary>
Public Class I1Test

    ''' <summary>
    ''' Module quer auf das Dach (UserDachZeichnung.addModuleQuer, wie FrmMain es für das Menü der Dachzeichnung ruft): die
    ''' neue Modulzahl des Dachs kommt über UserRoofComplete und Roof1_ModulAnzahlChanged der Seite beim Hauptfenster an.
    ''' </summary>
    <Fact>
    Public Sub ModuleQuer_ModulzahlErreichtSeiteUndHauptfenster()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(8000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(8000, 5000)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 5000))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)

                Dim gemeldet As New List(Of Integer)
                AddHandler hauptfenster.ModuleAnzahlChanged, Sub(p_anz As Integer, p_roofID As Integer, p_neu As Boolean) gemeldet.Add(p_anz)

                seite.addModuleQuer()

                Dim anzahl As Integer = seite.Roof1.RoofElemente1.ListePVModule.Count
                Assert.True(anzahl > 0)
                Assert.Equal(anzahl, gemeldet.Last())
            End Using
        End Using
    End Sub

End Class
