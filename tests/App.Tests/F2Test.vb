Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 12, Welle 15 (f2): die Schattenlegende im Menü der Dachzeichnung, Störobjekte und Modulfeld.
''' </summary>
Public Class F2Test

    ''' <summary>
    ''' Das Menü der Dachzeichnung, wie die Navigation es zeigt: das Aufklappen der Schattenlegende hakt die Winkel nach den
    ''' Einstellungen an, "Legende anzeigen" legt die Legende mit den Schattenfarben der Einstellungen ins Menü (ohne einen
    ''' abgeschalteten Winkel), ein zweiter Klick schließt sie.
    ''' </summary>
    <Fact>
    Public Sub Schattenlegende_AnzeigenUndSchliessen()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_SettingsApplication = New Galnelio.Settings() With {.SchattenWinkel45 = False}
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                hauptfenster.Show()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()

                menue.tsmiLegendeSchatten.ShowDropDown()
                Assert.True(menue.tsmiSchattenSehrHoch.Checked)
                Assert.False(menue.tsmiSchattenHoch.Checked)
                menue.tsmiLegendeSchatten.HideDropDown()

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Dim legende As FrmSchattenLegende = menue.Controls.OfType(Of FrmSchattenLegende)().Single()
                Assert.True(legende.Visible)
                Assert.Equal(ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNormal, legende.panFarbe3.BackColor)
                Assert.True(legende.panFarbe1.Visible)
                Assert.False(legende.panFarbe2.Visible)

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Assert.Empty(menue.Controls.OfType(Of FrmSchattenLegende)())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ein Modulfeld nach Anzahl über OK der Modulfeld-Maske (UserModulfeld.4 buOK_Click: ohne Wahl der Art nach Anzahl,
    ''' AddModulfeldNachAnzahl ab der gewählten Ecke links unten) mit dem mitgelieferten 400-W-Modul auf einem Dach von
    ''' 8 m x 5 m: die 7 Module liegen auf dem Dach; der linke Rand der Maske (20 cm) steht danach in der Zeichnung und ihrer Vorschau.
    ''' </summary>
    <Fact>
    Public Sub Modulfeld_NachAnzahl_UeberOK()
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

                Using maske As New UserModulfeld(hauptfenster)
                    maske.cbStartPosition.Items.Add(Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN)
                    maske.cbStartPosition.SelectedIndex = 0
                    maske.tbAnzahlModuleNachAnzahl.Text = "7"
                    maske.muFeldLinks.Value = 20
                    maske.buOK_Click(Nothing, EventArgs.Empty)
                End Using

                Assert.Equal(7, seite.Roof1.RoofElemente1.ListePVModule.Count)
                Assert.Equal(20, seite.UserDachModule.Vorschau.RandLinks)
                Assert.Equal(20.0F, seite.Roof1.RoofElemente1.RandLinks_cm)
            End Using
        End Using
    End Sub

End Class
