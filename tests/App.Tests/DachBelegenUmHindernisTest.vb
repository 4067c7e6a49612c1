Imports System.Drawing
Imports Xunit

''' <summary>
''' Das Füllen des Dachs ("Module hochkant" der Leiste) um ein Hindernis: kein Modul liegt auf dem Kamin.
''' </summary>
Public Class DachBelegenUmHindernisTest

    ''' <summary>
    ''' Dach 8 m x 5 m mit einem Kamin von 60 x 60 cm bei (650, 380) cm, gefüllt mit dem 400-W-Modul: die Module
    ''' liegen auf dem Dach, und keines überdeckt den Kamin (in Pixeln der Zeichnung).
    ''' </summary>
    <Fact>
    Public Sub Fuellen_laesst_den_Kamin_frei()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                seite.Roof1.AddModulQuerOderLaengs(True)

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim hindernis As Galnelio.Dachzeichnung.Controls.Dachobjekt = elemente.ListeStoerObjekte.Single()
                Dim kamin As New Rectangle(hindernis.Left, hindernis.Top, hindernis.Width, hindernis.Height)
                Assert.NotEmpty(elemente.ListePVModule)
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In elemente.ListePVModule
                    Dim lage As New Rectangle(modul.Left, modul.Top, modul.Width, modul.Height)
                    Assert.False(lage.IntersectsWith(kamin), "Modul bei " & lage.ToString() & " auf dem Kamin")
                Next
            End Sub, True)
    End Sub

End Class
