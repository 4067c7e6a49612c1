Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Sparren des Pultdachs der Seite "Spitzenleistung" (Sparren alle 80 cm, Statik wie DachhakenAufSparrenTest): die Zeichnung
''' zeigt sie im Massstab der Zeichnung, ein Sparren laesst sich ziehen, die Dachdaten behalten ID, Lage und Art, und das Zuruecksetzen
''' nach einer Aenderung in "Spitzenleistung" zeigt die Dachdaten.
''' </summary>
Public Class SparrenTest

    Private Shared Sub MitSparren(ByVal p_Pruefe As Action(Of Galnelio.Dachzeichnung.RoofElemente, PVscout.Dachzeichnung.DatenDachzeichnung))
        DachhakenAufSparrenTest.Legen(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)("Haken", p_Pruefe)
    End Sub

    ''' <summary>Jeder Sparren ist zu sehen und hat sein Bild in seiner Farbe; zwei Sparren liegen 80 cm im Massstab der Zeichnung auseinander.</summary>
    <Fact>
    Public Sub Sparren_sind_im_Massstab_zu_sehen()
        MitSparren(Sub(elemente, dach)
                       Assert.True(elemente.parentRoof.DachkonstruktionAnzeigen)
                       Assert.All(elemente.ListeDachkonstruktion, Sub(s) Assert.True(s.Visible AndAlso s.Image IsNot Nothing))
                       Dim bild As Bitmap = CType(elemente.ListeDachkonstruktion(0).Image, Bitmap)
                       Assert.True(Enumerable.Range(0, bild.Width).Any(Function(x) bild.GetPixel(x, bild.Height \ 2).A > 0))
                       Dim abstand As Integer = elemente.ListeDachkonstruktion(1).Location.X - elemente.ListeDachkonstruktion(0).Location.X
                       Assert.InRange(abstand, 80 * elemente.GetFactor - 1, 80 * elemente.GetFactor + 1)
                   End Sub)
    End Sub

    ''' <summary>Ein Sparren 20 cm zur Seite gezogen liegt dort, die anderen bleiben; auf seinen Nachbarn gezogen bleibt er.</summary>
    <Fact>
    Public Sub Sparren_laesst_sich_ziehen()
        MitSparren(Sub(elemente, dach)
                       Dim sparren As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = elemente.ListeDachkonstruktion(3)
                       Dim x As Single = sparren.Position_cm.X
                       Dim ziehen = Sub(p_cm As Single)
                                        Dim start As New Point(sparren.Location.X + 1, sparren.Location.Y + 5)
                                        sparren.RaiseMouseDown(New MouseEventArgs(MouseButtons.Left, 1, start.X, start.Y, 0))
                                        sparren.RaiseMouseUp(New MouseEventArgs(MouseButtons.Left, 1, start.X + CInt(p_cm * elemente.GetFactor), start.Y, 0))
                                    End Sub
                       ziehen(20)
                       Assert.Equal(15, elemente.ListeDachkonstruktion.Count)
                       Assert.InRange(sparren.Position_cm.X, x + 19, x + 21)
                       Assert.Equal(x - 80, elemente.ListeDachkonstruktion(2).Position_cm.X)
                       ziehen(60)
                       Assert.InRange(sparren.Position_cm.X, x + 19, x + 21)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Die Dachdaten (toDatenDachzeichnung) halten jeden Sparren mit seiner ID, seiner Lage und seiner Art, auch nach
    ''' Speichern und Oeffnen (wie CalnoviaSchraegdachTest), und die Zeichnung legt sie in ihrer Art wieder an.
    ''' </summary>
    <Fact>
    Public Sub Dachdaten_halten_die_Sparren()
        MitSparren(Sub(elemente, dach)
                       elemente.toDatenDachzeichnung(dach, False, False)
                       Dim lagen As Single() = elemente.ListeDachkonstruktion.Select(Function(s) s.Position_cm.X / 100).ToArray()
                       Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Sparren_" & Guid.NewGuid().ToString("N") & ".pvs")
                       ModPVscout.g_projekt.Standort = Nothing
                       Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                       ModPVscout.g_dlgMain.mIDateiProjektNeu.PerformClick()
                       Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(datei, False)))
                       IO.File.Delete(datei)
                       Dim sparren = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).ListeDachkonstruktion
                       Assert.Equal(15, sparren.Count)
                       Assert.Equal(Enumerable.Range(0, 15), sparren.Select(Function(s) s.ID))
                       Assert.Equal(lagen, sparren.Select(Function(s) CSng(Math.Round(s.ListeEckpunkteVonLinksUnten_m.Min(Function(p) p.X), 3))))
                       Assert.All(elemente.ListeDachkonstruktion, Sub(s) Assert.Equal(Galnelio.Typ.Dachkonstruktion.SPARRENDACH, s.ArtDerDachkonstruktion))
                   End Sub)
    End Sub

    ''' <summary>Nach dem Zuruecksetzen (ModPVscout.2: die Dachdaten ohne Module) zeigt die Zeichnung die Dachdaten.</summary>
    <Fact>
    Public Sub Zuruecksetzen_zeigt_die_Dachdaten()
        MitSparren(Sub(elemente, dach)
                       Assert.Equal(40, elemente.ListePVModule.Count)
                       dach.ListePVModule.Clear()
                       dach.ListeModulfelder.Clear()
                       GetType(ModPVscout).GetMethod("AktualisiereAnsicht", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, Type.EmptyTypes, Nothing).Invoke(Nothing, Nothing)
                       Assert.Equal(0, elemente.ListePVModule.Count)
                   End Sub)
    End Sub

End Class
