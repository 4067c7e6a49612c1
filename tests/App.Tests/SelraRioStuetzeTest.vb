Imports Xunit

''' <summary>
''' SelraRio wählt die Stütze seiner Aufständerung nach der Artikelnummer des Moduls (getZuordnungStuetze): unter den
''' mitgelieferten Modulen ist eines, dem die mitgelieferte Stützentabelle eine Stütze gibt.
''' </summary>
Public Class SelraRioStuetzeTest

    <Fact>
    Public Sub Ein_mitgeliefertes_Modul_hat_eine_Stuetze()
        RenvotroTest.MitTabellen("SelraRio", Sub() ModDatenbankSelraRio.getDatabaseStuetzenSelraRio().Clear(),
            Sub()
                Dim modul = SpitzenleistungTest.MitgelieferteModule().Single(Function(m) ModDatenbankSelraRio.getZuordnungStuetze().ContainsKey(m.Artikelnummer))
                Assert.Equal("386542", ModDatenbankSelraRio.getStuetzeZuPvModul(modul).Artikelnummer)
            End Sub)
    End Sub

End Class
