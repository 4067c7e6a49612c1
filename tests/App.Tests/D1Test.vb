Imports Xunit

''' <summary>
''' Planen > Strangverschaltung für ein schon verschaltetes Dach (zwei Stränge zu 10 Modulen): die Zeichnung der Seite malt
''' jedes Modul in der Farbe seines Strangs (PVModul.drawStrangverschaltung), nicht im Modulbild der Modulansicht.
''' </summary>
Public Class D1Test

    <Fact>
    Public Sub Strangansicht_malt_die_Module_in_der_Farbe_ihres_Strangs()
        Dim dachFeld As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim dachVorher As Object = dachFeld.GetValue(Nothing)
        Dim farben As Drawing.Color() = {Drawing.Color.FromArgb(255, 200, 0, 0), Drawing.Color.FromArgb(255, 0, 150, 0)}
        Using l_Start As New W18Start()
            Try
                Dim modul As New Galnelio.Artikel.PVModul()
                modul.Pmpp_W = 400D
                modul.Laenge_mm = 1722D
                modul.Breite_mm = 1134D
                ModPVscout.g_projekt = New Projekt()
                Dim dach As New Global.PVscout.Dachzeichnung.DatenDachzeichnung()
                dach.PVModul = modul
                dach.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New Drawing.PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New Drawing.PointF(12000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New Drawing.PointF(12000, 4000)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New Drawing.PointF(0, 4000))}
                For i As Integer = 0 To 19
                    Dim x As Single = CSng((i Mod 10) * 1.134)
                    Dim y As Single = CSng((i \ 10) * 1.722)
                    Dim m As New Galnelio.Dachzeichnung.Data.PVModul()
                    m.ID = i + 1
                    m.IstHochkant = True
                    m.ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {New Drawing.PointF(x, y), New Drawing.PointF(x + 1.134F, y), New Drawing.PointF(x + 1.134F, y + 1.722F), New Drawing.PointF(x, y + 1.722F)}
                    ' Modul i liegt im Strang i \ 10 des ersten Wechselrichters
                    m.IstVerschaltet = True
                    m.StrangNummerFortlaufend = i \ 10 + 1
                    m.StrangNummerWR = i \ 10
                    m.WRNummer = 0
                    m.StrangColor = farben(i \ 10).ToArgb()
                    dach.ListePVModule.Add(m)
                Next
                Dim daecher As New DaecherListe()
                daecher.Add(dach)
                ModPVscout.g_projekt.Daecherliste = daecher
                ModPVscout.setzeSelektiertesDachID(dach.ID)

                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                    Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                    Dim zeichnung As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                    Assert.Equal(20, zeichnung.ListePVModule.Count)
                    zeichnung.UpdateRoofElemente()
                    For Each m As Galnelio.Dachzeichnung.Controls.PVModul In zeichnung.ListePVModule
                        Dim bild As New Drawing.Bitmap(m.ModulBild)
                        ' die Mitte des Modulbilds hat die Farbe seines Strangs
                        Assert.Equal(farben(m.StrangNummerFortlaufend - 1).ToArgb(), bild.GetPixel(bild.Width \ 2, bild.Height \ 2).ToArgb())
                    Next
                End Using
            Finally
                dachFeld.SetValue(Nothing, dachVorher)
            End Try
        End Using
    End Sub

End Class
