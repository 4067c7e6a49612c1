Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.Gestellsystem
Imports Xunit

''' <summary>
''' Issues 12/13, Welle 16 (aj1): nach "Statik berechnen" der Menüleiste (wie X1Test) steht die Zeichnung in der
''' Gestellsystemebene (UserDachZeichnung.StatikAnpassen; RoofElemente.DachModus fragt die Erlaubnis des Dachs,
''' AllowNavigatToGSysAnsicht, die die Seite setzt), und ihre Zeichenroutine malt die gelegten Schienen des Systems
''' (Montageschienen des Rahmensystems MelvaTo_OneFitsAll).
''' </summary>
Public Class AJ1Test

    <Fact>
    Public Sub StatikBerechnen_ZeigtDieSchienenInDerGestellsystemebene()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFenster = ModPVscout.g_dlgMain
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Start As New W18Start(), hauptfenster As New FrmMain()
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
                seite.Roof1.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)

                Dim l_Timer As New Timer With {.Interval = 200}
                AddHandler l_Timer.Tick, Sub()
                                             Dim l_Hinweis = Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox)().FirstOrDefault()
                                             If l_Hinweis IsNot Nothing Then l_Hinweis.Close()
                                         End Sub
                l_Timer.Start()
                hauptfenster.MainFrame.menuUserDachzeichnung.menuItemStatikBerechnen.PerformClick()
                l_Timer.Dispose()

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
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.g_dlgMain = vorherFenster
        End Try
    End Sub

End Class
