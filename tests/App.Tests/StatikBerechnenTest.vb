Imports System.Drawing
Imports Galnelio.Dachzeichnung
Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.Gestellsystem

''' <summary>
''' "Statik berechnen" der Menüleiste: die Schienen des gewählten Systems in der Gestellsystemebene.
''' </summary>
Public Class StatikBerechnenTest
    ' Nach "Statik berechnen" der Menüleiste (wie StatikBerechnenTest) steht die Zeichnung in der
    ' Gestellsystemebene (UserDachZeichnung.StatikAnpassen; RoofElemente.DachModus fragt die Erlaubnis des Dachs,
    ' AllowNavigatToGSysAnsicht, die die Seite setzt), und ihre Zeichenroutine malt die gelegten Schienen des Systems
    ' (Montageschienen des Rahmensystems MelvaTo_OneFitsAll).
    <Fact>
    Public Sub StatikBerechnen_ZeigtDieSchienenInDerGestellsystemebene()
        StatikBerechnenTest.StatikAufSatteldach(
            Sub(hauptfenster, seite)
                Dim dach = seite.Roof1.RoofElemente
                Assert.Equal(enumDachModus.GestellsystemEbene, dach.DachModus)

                ' die Schienen (punktierter schwarzer Rand) in einem Bild, wie UpdateRoofElemente sie malt
                Using bild As New Bitmap(900, 700), g = Graphics.FromImage(bild)
                    g.Clear(Color.White)
                    dach.DrawSchienen(g)
                    Dim schwarz = 0
                    For x = 0 To bild.Width - 1
                        If bild.GetPixel(x, dach.ListeSchienen(0).Top).ToArgb() = Color.Black.ToArgb() Then schwarz += 1
                    Next
                    Assert.True(schwarz > 50)
                End Using
            End Sub)
    End Sub

    ' Die Schienen im laufenden Programm: die Schaltfläche "Statik berechnen" der Menüleiste
    ' (FrmMain.menuDachzeichnungStatik, UserDachZeichnung.StatikAnpassen, RoofElemente.SetGestellsystem) erreicht über
    ' eventGestellsystemBerechnen die Seite, die die Felder ihres Systems legt (GestellsystemeMitIModulfeldBerechnen)
    ' und die Bedarfsliste übernimmt.

    ''' <summary>
    ''' Die Dachzeichnungs-Seite des Hauptfensters mit dem Schrägdach-System des Rahmens (MelvaTo_OneFitsAll) auf einem
    ''' Ziegel-Satteldach (Sparren, 1,8 m x 1,1 m), 4 Module M-1 hochkant Kante an Kante; dann "Statik berechnen" der
    ''' Menüleiste (ihr Hinweis vorher, dessen Text verborgen ist, wird bestätigt) und p_Pruefe.
    ''' </summary>
    Friend Shared Sub StatikAufSatteldach(ByVal p_Pruefe As Action(Of FrmMain, GUI.PVGenerator.UserDachZeichnung))
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFenster = ModPVscout.g_dlgMain
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
                daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
                daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                daten.DachNeigung_grad = 30
                daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
                Dim args As Object() = {New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll(), daten}
                daten.Gestellsystem = GetType(GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
                daten.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
                daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                    New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                    New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                seite.Roof1.UpdateModul(daten.PVModul, False)
                Assert.Equal(4, CInt(seite.Roof1.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)))
                Assert.Empty(seite.Roof1.RoofElemente.ListeSchienen)

                StatikBerechnen(hauptfenster)
                p_Pruefe(hauptfenster, seite)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.g_dlgMain = vorherFenster
        End Try
    End Sub

    ''' <summary>"Statik berechnen" der Menüleiste der Dachzeichnung; ihr Hinweis vor der Rechnung (verborgener Text) wird bestätigt.</summary>
    Friend Shared Sub StatikBerechnen(ByVal p_Hauptfenster As FrmMain)
        Using l_Timer As New Timer With {.Interval = 200}
            AddHandler l_Timer.Tick, Sub()
                                         Dim l_Hinweis = Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox)().FirstOrDefault()
                                         If l_Hinweis IsNot Nothing Then l_Hinweis.Close()
                                     End Sub
            l_Timer.Start()
            p_Hauptfenster.MainFrame.menuUserDachzeichnung.menuItemStatikBerechnen.PerformClick()
        End Using
    End Sub

    ''' <summary>4 Module Kante an Kante sind 4 Felder, je 2 Schienen (wie GestellsystemHerstellerTest rechnet).</summary>
    <Fact>
    Public Sub StatikBerechnen_LegtDieSchienenDesGewaehltenSystems()
        StatikAufSatteldach(Sub(hauptfenster, seite) Assert.Equal(8, seite.Roof1.RoofElemente.ListeSchienen.Count))
    End Sub

End Class
