Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Zwei hochkant liegende Module, kopiert und an der Maus eingefügt (kopieren, einfuegen): das Paar liegt dort als Paar
''' und hochkant (pasteSelection gibt die Lage des ersten Moduls, PVModul.ModulTyp, als Hochkant weiter).
''' </summary>
Public Class ModulpaarEinfuegenTest

    <Fact>
    Public Sub Paar_hochkant_einfuegen()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                dach.AddModulAb(dach.Origin_cm.X, dach.Origin_cm.Y, 2, 1, True, -1, False)
                dach.ListePVModule(0).Selected = True
                dach.ListePVModule(1).Selected = True
                dach.kopieren()

                Dim ziel As New Point(dach.ListePVModule(1).Right + 100, dach.ListePVModule(1).Bottom)
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, ziel.X, ziel.Y, 0))
                dach.einfuegen()
                Assert.Equal(4, dach.ListePVModule.Count)
                Assert.All(dach.ListePVModule, Sub(m) Assert.True(m.sizeInMM.Height > m.sizeInMM.Width))
            End Sub, True)
    End Sub

End Class
