Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Der Weg zur Stückliste eines Herstellers: System auf dem Dach gelegt, berechnet, verschaltet.
''' </summary>
Public Class HerstellerStueckliste
    ' Die Stücklisten von LANDANEX, Zenlalio und elmenia mit verschalteten Modulen.
    ''' <summary>
    ''' Legt das im Schritt Gestellsystem gebaute System (Dach des Schritts: Satteldach, Sparren, 30°, Ziegel) wie WarenkorbTest
    ''' auf eine Dachzeichnung von 6 x 4 m (mit p_Klein 1,8 x 1,1 m) mit 4 Modulen hochkant ("Statik berechnen", Seite
    ''' verlassen, Module verschaltet) und gibt die Stückliste des Projekts, wie die Seite Stückliste sie rechnet.
    ''' </summary>
    Friend Shared Function StuecklisteAufDach(ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem, Optional ByVal p_Klein As Boolean = False, Optional ByVal p_Hochkant As Boolean = True) As Galnelio.Stueckliste.BillOfMaterials
        Using l_Start As New Programmstart(), l_Hauptfenster As New FrmMain()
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
            WarenkorbTest.ZurStueckliste(l_Hauptfenster, l_Seite, l_Dach, If(p_Klein, 0, 50), If(p_Klein, 110, 350), p_Hochkant)
            Return ModPVscout.g_projekt.getStuecklisteByID(-1, -1)
        End Using
    End Function

    ''' <summary>
    ''' Das Dach als einziges des Projekts, seine Module verschaltet, die Seite Stückliste gezeigt: ihre Zeilen nach Artikelnummer.
    ''' </summary>
    Friend Shared Function ZeilenDerSeite(ByVal p_Hauptfenster As FrmMain, ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung) As Dictionary(Of String, ListViewItem)
        ModPVscout.g_projekt.Daecherliste.Clear()
        ModPVscout.g_projekt.Daecherliste.Add(p_Dach)
        p_Hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
        For Each l_Modul In p_Dach.ListePVModule
            l_Modul.IstVerschaltet = True
        Next
        p_Hauptfenster.ShowUserCtrl("Stueckliste", False)
        Return CType(p_Hauptfenster.AktivesModul, GUI.Warenkorb.UserStueckliste).lvListe.Items.Cast(Of ListViewItem)().
            GroupBy(Function(z) z.SubItems(1).Text).ToDictionary(Function(g) g.Key, Function(g) g.First())
    End Function

End Class
