Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 12, Welle 15 (p1): die Menüleiste der Dachzeichnung (UserMenuDachzeichnung.init_menuLeiste) findet ihre Bilder
''' und gibt ihren Schaltflächen die Klicks.
''' </summary>
Public Class P1Test

    ''' <summary>
    ''' Die Schaltfläche "Module quer" der Menüleiste, wie das Hauptfenster sie über der Seite Dachzeichnung anlegt: ihr
    ''' Klick erreicht über FrmMain die Seite, und das Dach bekommt Module.
    ''' </summary>
    <Fact>
    Public Sub SchaltflaecheModuleQuer_LegtModuleAufsDach()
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

                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.menuItemModulAddQuer.Enabled = True
                menue.menuItemModulAddQuer.PerformClick()

                Assert.True(seite.Roof1.RoofElemente1.ListePVModule.Count > 0)
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' "Modul links anbauen" im Untermenü der Leiste: ein Klick meldet das Anbauen genau einmal (init_menuLeiste hängt
    ''' den Klick an; ein zweiter Handler würde jedes Modul zweimal anbauen).
    ''' </summary>
    <Fact>
    Public Sub ModulAnbauenLinks_MeldetEinKlickEinmal()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using menue As New GUI.PVGenerator.UserMenuDachzeichnung()
                Dim meldungen As Integer = 0
                AddHandler menue.eventMenuDachzeichnungModulAnbauenLinks, Sub(p_sender As Object, p_e As EventArgs, p_anzahl As Integer) meldungen += 1
                menue.menuItemModulAnbauenLinks.PerformClick()
                Assert.Equal(1, meldungen)
            End Using
        End Using
    End Sub

End Class
