Imports System.Collections.Generic
Imports Galnelio.Datentypen
Imports Xunit

Public Class WechselrichterWirkungsgradTest

    ''' <summary>
    ''' Der Wirkungsgrad, mit dem die Verschaltung den Ertrag rechnet (Verschaltung.10:
    ''' calcWirkungsgrad_Prozent(Auslastung, Vmpp, ...)), kommt aus der Kurve, deren Eingangsspannung
    ''' der MPP-Spannung am nächsten liegt, zwischen zwei Lastpunkten linear; ohne Kurve ist es der
    ''' europäische Wirkungsgrad in %.
    ''' </summary>
    <Fact>
    Public Sub Wirkungsgrad_aus_der_naechsten_Kurve_sonst_Euro_Wirkungsgrad()
        Dim wr As New PVscout.Artikel.Wechselrichter()
        wr.EtaEuro_Absolute = 0.965D
        ' Ohne Kurve: 0,965 * 100 = 96,5 %
        Assert.Equal(96.5D, wr.calcWirkungsgrad_Prozent(40D, 480D, 10))

        wr.ArrWechselrichterWirkungsgradkurven = New WechselrichterWirkungsgradkurve() {
            New WechselrichterWirkungsgradkurve(300D, 90.0F, 93.0F, 95.0F, 96.0F, 97.0F, 96.0F),
            New WechselrichterWirkungsgradkurve(500D, 92.0F, 94.5F, 96.5F, 97.0F, 97.5F, 97.0F)}
        ' 480 V liegt näher an 500 V; 40 % Last liegt zwischen 30 % (97,0) und 50 % (97,5):
        ' 97,0 + (97,5 - 97,0) * (40 - 30) / (50 - 30) = 97,25 %
        Assert.Equal(97.25D, wr.calcWirkungsgrad_Prozent(40D, 480D, 10))
        ' 320 V liegt näher an 300 V; 20 % Last ist ein Punkt der Kurve: 95,0 %
        Assert.Equal(95D, wr.calcWirkungsgrad_Prozent(20D, 320D, 10))
    End Sub

    ''' <summary>
    ''' Die Kurven, die die Wechselrichtermaske bei kleinster und größter Eingangsspannung einträgt
    ''' (ListeWirkungsgradkurve1/2.Add), sind Kurven je Eingangsspannung, mit denen die Auslegung rechnet.
    ''' </summary>
    <Fact>
    Public Sub Kurven_der_Maske_zaehlen_fuer_den_Wirkungsgrad()
        Dim wr As New PVscout.Artikel.Wechselrichter()
        wr.ListeWirkungsgradkurve1.Add(New WechselrichterWirkungsgradkurve(200D, 90.0F, 93.0F, 95.0F, 96.0F, 97.0F, 96.0F))
        wr.ListeWirkungsgradkurve2.Add(New WechselrichterWirkungsgradkurve(600D, 91.0F, 94.0F, 96.0F, 97.0F, 98.0F, 97.0F))
        Assert.Equal(2, wr.ListWirkungsgradkurve.Count)
        ' 550 V liegt näher an 600 V; 50 % Last ist ein Punkt dieser Kurve: 98,0 %
        Assert.Equal(98D, wr.calcWirkungsgrad_Prozent(50D, 550D, 10))
    End Sub

    ''' <summary>
    ''' Für die Verkabelung (Verschaltung.2: zwei Verschaltungen sind gleich verkabelt) zählen die Zahl
    ''' der MPP-Tracker, die Klemmen je Tracker und der DC-Freischalter, nicht die Artikelnummer.
    ''' </summary>
    <Fact>
    Public Sub Gleich_verkabelt_bei_gleichen_Trackern_Klemmen_und_Freischalter()
        Dim a As New PVscout.Artikel.Wechselrichter(2, False)
        a.Artikelnummer = "WR-A"
        Dim b As New PVscout.Artikel.Wechselrichter(2, False)
        b.Artikelnummer = "WR-B"
        Assert.True(PVscout.Artikel.Wechselrichter.EqualsVerkabelung(a, b))

        Dim mitFreischalter As New PVscout.Artikel.Wechselrichter(2, True)
        Assert.False(PVscout.Artikel.Wechselrichter.EqualsVerkabelung(a, mitFreischalter))

        Dim dreiKlemmen As New PVscout.Artikel.Wechselrichter(3, False)
        Assert.False(PVscout.Artikel.Wechselrichter.EqualsVerkabelung(a, dreiKlemmen))

        Assert.False(PVscout.Artikel.Wechselrichter.EqualsVerkabelung(a, Nothing))
        Assert.True(PVscout.Artikel.Wechselrichter.EqualsVerkabelung(Nothing, Nothing))
    End Sub

End Class
