Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Typ
Imports Xunit

''' <summary>
''' Die Verkabelung einer Verschaltung gibt ihre Streckenlisten nach dem Startpunkt heraus; der
''' Startpunkt einer Liste ist die Stelle in der Kette (PV = 0 ... WR = 5).
''' </summary>
Public Class VerkabelungDataTest

    ''' <summary>
    ''' Eine Liste von MV1 (Stelle 1) nach PV (Stelle 0) und eine vom WR (5) nach DCF (4): MV1 und
    ''' WR finden ihre Liste, auch über einen neuen Schlüssel gleichen Namens; YST hat keine.
    ''' </summary>
    <Fact>
    Public Sub StreckenlistenNachStartpunkt()
        Dim vonMV1 As New StreckeList(PerepherieIndex.MV1.getWert(), PerepherieIndex.PV.getWert())
        Dim vomWR As New StreckeList(PerepherieIndex.WR.getWert(), PerepherieIndex.DCF.getWert())
        Dim listen As New StreckeListeArray()
        listen.addStreckeliste(vonMV1)
        listen.addStreckeliste(vomWR)
        Dim verkabelung As New Data With {.KabelStreckeListeArr = listen}

        Assert.Same(vonMV1, verkabelung.Kabelstrecken(PerepherieIndex.MV1))
        Assert.Same(vomWR, verkabelung.Kabelstrecken(New PerepherieIndex("WR")))
        Assert.Null(verkabelung.Kabelstrecken(PerepherieIndex.YST))
        Assert.Equal(0, New Data().Kabelstrecken.Count)
    End Sub

    ''' <summary>
    ''' Eine Strecke gibt ihre Stationen als die geteilten PerepherieIndex-Instanzen und den
    ''' Widerstand von Hin- und Rückleiter: R = 2 * 50 m / (4 mm² * 56) = 100 / 224 = 0,4464 Ohm.
    ''' Ohne Kabel gibt es keinen Widerstand (0).
    ''' </summary>
    <Fact>
    Public Sub StationenUndWiderstandEinerStrecke()
        Dim liste As New StreckeList(PerepherieIndex.WR.getWert(), PerepherieIndex.DCF.getWert())
        Assert.Same(PerepherieIndex.WR, liste.Von)
        Assert.Same(PerepherieIndex.DCF, liste.Nach)

        Dim kabel As New PVscout.Artikel.KabelStrecke()
        kabel.Nennquerschnitt_mm2 = 4D
        Dim strecke As New Galnelio.Auslegung.Verkabelung.Strecke(kabel, 50D, Stecker.STECKER, Galnelio.Typ.Strecke.METERWARE, Anschluss.KLEMME, 1)
        Assert.Equal(100D / 224D, strecke.getWiderstand_Ohm())
        Assert.Equal(0D, New Galnelio.Auslegung.Verkabelung.Strecke().getWiderstand_Ohm())
    End Sub

End Class
