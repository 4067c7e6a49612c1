Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: das Verschattungshindernis (Störobjekt) auf der Dachzeichnung.
''' </summary>
Public Class Z2Test

    ''' <summary>
    ''' Der Schritt "Verschattungshindernis" öffnet den Dialog FrmStoerobjekt so, wie UserSubNavItem.SetActive ihn anlegt
    ''' (vorher nannte der Schritt "UserStoerobjekt", ein Panel, das SetActive nicht anlegen konnte, und das Panel hatte
    ''' keine Steuerelemente): Kamin gewählt, Position 6,5 m / 3,8 m, Übernehmen legt einen eckigen Kamin mit den
    ''' Vorgaben der Art (0,6 m x 0,6 m, 1 m hoch) auf das Dach von 18 m x 11 m, und der Dialog schließt.
    ''' </summary>
    <Fact>
    Public Sub Verschattungshindernis_KaminKommtAufsDach()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)

                Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Verschattungshindernis")
                Using dialog As FrmStoerobjekt = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, 0D, 0D, 0D, 0D, Nothing), FrmStoerobjekt)
                    Dim panel As UserStoerobjekt = dialog.userStoerObjekt
                    Assert.False(panel.buUebernehmen.Enabled)
                    panel.picKamin.Checked = True
                    panel.labStartpointX.Value = 6.5D
                    panel.labStartpointY.Value = 3.8D
                    Assert.True(panel.buUebernehmen.Enabled)
                    GetType(UserStoerobjekt).GetMethod("buUebernehmen_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel, New Object() {Nothing, EventArgs.Empty})

                    Dim kamin As Galnelio.Dachzeichnung.Data.KaminEckig = seite.Roof1.getDatenDachzeichnung(seite.Roof1.DachDaten, False, True).ListeDachobjekte.OfType(Of Galnelio.Dachzeichnung.Data.KaminEckig)().Single()
                    Assert.Equal(New Decimal() {0.6D, 0.6D, 1D}, New Decimal() {kamin.a_Breite_m, kamin.b_Tiefe_m, kamin.h_Hoehe_m})
                    Assert.Equal(DialogResult.OK, dialog.DialogResult)
                End Using
            End Using
        End Using
    End Sub

End Class
