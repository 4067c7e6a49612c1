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

    ''' <summary>
    ''' Eine Stütze, deren Rastermaße Nachkommastellen haben, wird so gelesen, wie WriteXml sie schreibt (als Double; gelesen
    ''' wurden sie als ganze Zahl, und 1512.5 kam als 0 zurück).
    ''' </summary>
    <Fact>
    Public Sub Eine_Stuetze_behaelt_Rastermasse_mit_Nachkommastellen()
        Dim l_stuetze As New SelraRio.Artikel.Stuetze()
        l_stuetze.RastermassInnnerhalbEinerModulreihe_mm = 2100.5
        l_stuetze.RastermassVonReiheZuReihe_mm = 1512.5
        Dim l_serializer As New System.Xml.Serialization.XmlSerializer(GetType(SelraRio.Artikel.Stuetze))
        Dim l_text As New System.IO.StringWriter()
        l_serializer.Serialize(l_text, l_stuetze)
        Dim l_gelesen As SelraRio.Artikel.Stuetze = CType(l_serializer.Deserialize(New System.IO.StringReader(l_text.ToString())), SelraRio.Artikel.Stuetze)
        Assert.Equal(2100.5, l_gelesen.RastermassInnnerhalbEinerModulreihe_mm)
        Assert.Equal(1512.5, l_gelesen.RastermassVonReiheZuReihe_mm)
    End Sub

End Class
