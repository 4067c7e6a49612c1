Imports System.Drawing
Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Planen > Strangverschaltung gleich nach der Übernahme einer Alternative.
''' </summary>
Public Class StrangverschaltungNachUebernahmeTest

    ' Ein Projekt mit 20 Modulen zu 400 W (AuslegungStartenTest), die zweite Alternative übernommen (AlternativenTest), dann
    ' zum ersten Mal die Seite Strangverschaltung: ihre Zeichnung wechselt in die Strangansicht, nachdem sie das Dach
    ' eingelesen und gemalt hat; das Bild der Zeichnung (Zeichenebene, UpdateRoofElemente) zeigt jedes Modul in der Farbe
    ' seines Strangs, nicht im Modulbild der Modulansicht.
    <Fact>
    Public Sub Erste_Strangansicht_nach_der_Uebernahme_malt_die_Straenge()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim alternativen As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Dim gezeigt As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), Kombination.DataList)
                hauptfenster.userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(alternativen, gezeigt(1))

                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                Dim zeichnung As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Assert.Equal(Galnelio.Dachzeichnung.enumDachModus.Strangverschaltung, zeichnung.DachModus)
                Dim bild As New Bitmap(zeichnung.Zeichenebene.Image)
                Assert.Equal(20, zeichnung.ListePVModule.Count)
                ' die Module im Bild (das Bild hat die Größe des gezeichneten Hintergrunds)
                Dim geprueft As Integer = 0
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In zeichnung.ListePVModule
                    Dim mitte As New Point(modul.Location.X + modul.Width \ 2, modul.Location.Y + modul.Height * 3 \ 4)
                    If mitte.X >= bild.Width OrElse mitte.Y >= bild.Height Then Continue For
                    Assert.Equal(modul.StrangColor, bild.GetPixel(mitte.X, mitte.Y).ToArgb())
                    geprueft += 1
                Next
                Assert.True(geprueft > 0)
            End Sub)
    End Sub

End Class
