Imports Xunit

Public Class WechselrichterFreigabeTest

    ''' <summary>
    ''' Die Freigabelisten der Wechselrichter (ModPVscout.41) vergleichen die ganze Artikelnummer genau:
    ''' eine gelistete Nummer trifft, dieselbe Nummer in anderer Schreibweise oder ohne Wechselrichter nicht.
    ''' </summary>
    <Fact>
    Public Sub Freigabe_nach_genauer_Artikelnummer()
        Dim wr As New PVscout.Artikel.Wechselrichter()
        wr.Artikelnummer = "DiehlAkoR3.255.125.154.350.750.000.380.070.200.128.55"
        Assert.True(ModPVscout.IstDiehlAkoR3M2DXBWechselrichter(wr))

        wr.Artikelnummer = "diehlakor3.255.125.154.350.750.000.380.070.200.128.55"
        Assert.False(ModPVscout.IstDiehlAkoR3M2DXBWechselrichter(wr))
        Assert.False(ModPVscout.IstDiehlAkoR3M2DXBWechselrichter(Nothing))
    End Sub

    ''' <summary>
    ''' Die Mehrtracker-Gruppe (PVscout ModPVscout.6) prüft die Bezeichnung des Wechselrichters, nicht seine Nummer.
    ''' </summary>
    <Fact>
    Public Sub Gruppe_nach_Bezeichnung()
        Dim wr As New PVscout.Artikel.Wechselrichter()
        wr.Bezeichnung = Global.My.Resources.Resources.c_Sputnik_MT_1300
        Assert.True(ModPVscout.IstSputnikMTWechselrichter(wr))

        wr.Artikelnummer = wr.Bezeichnung
        wr.Bezeichnung = "anders"
        Assert.False(ModPVscout.IstSputnikMTWechselrichter(wr))
    End Sub

End Class
