Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 12: ein Störobjekt (Kamin) auf dem Dach der Seite "Dachmaße" erscheint auf der Zeichnung.
''' </summary>
Public Class E1Test

    ''' <summary>
    ''' Der Kamin-Dialog legt sein Objekt über UserDachZeichnung.AddPVDisturbObject aufs Dach (UserStoerobjekt.buUebernehmen_Click);
    ''' das Dach liest sich dabei neu ein (UserRoofComplete.importDatenAusDatenDachzeichnung). Der Kamin stand danach in
    ''' ListeStoerObjekte, die Zeichenebene (ein Bild) zeigte ihn aber nicht.
    ''' </summary>
    <Fact>
    Public Sub Kamin_erscheint_auf_der_Zeichnung()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New W18Start()
          Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Size = New Size(1260, 990)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = seite.Roof1.getDatenDachzeichnung(seite.Roof1.DachDaten, False, True)
                ' 1 m x 1 m, 1,5 m hoch, 3 m von links und unten (wie buUebernehmen_Click: Position in cm, Maße in m)
                Dim kamin As Galnelio.Dachzeichnung.Data.Dachobjekt = daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin",
                    300D, 300D, 1D, 1D, 0D, 1.5D, 30D, Nothing, False, 5D, 12D, 8D)

                seite.AddPVDisturbObject(kamin)

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Assert.Equal(1, elemente.ListeStoerObjekte.Count)
                ' die Zeichenebene zeigt das Bild des Kamins an seiner Stelle
                Dim objekt As Galnelio.Dachzeichnung.Controls.Dachobjekt = elemente.ListeStoerObjekte(0)
                Dim versatz As Point = seite.Roof1.RoofFrame.AutoScrollPosition
                Dim mitte As New Point(objekt.getImage().Width \ 2, objekt.getImage().Height \ 2)
                Dim bild As Bitmap = DirectCast(elemente.Zeichenebene.Image, Bitmap)
                Assert.Equal(DirectCast(objekt.getImage(), Bitmap).GetPixel(mitte.X, mitte.Y).ToArgb(),
                             bild.GetPixel(objekt.Location.X + versatz.X + mitte.X, objekt.Location.Y + versatz.Y + mitte.Y).ToArgb())
            End Using
          Finally
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub

End Class
