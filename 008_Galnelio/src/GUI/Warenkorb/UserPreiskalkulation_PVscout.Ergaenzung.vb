Namespace GUI.Warenkorb
Partial Public Class UserPreiskalkulation_PVscout

    ''' <summary>
    ''' The sources GetArtikelNeu asks before the Calnovia databases: the program's own catalogues, in the
    ''' order of the article lookup by group (g_dlgMain_holeArtiklemitArtikelnummer, modPVscout.51): PV modules,
    ''' inverters, inverter packages, connections, DC switches, DC optimizers, cables. Nothing when the
    ''' catalogue holds no such number.
    ''' </summary>
    Private Function SucheArtikelInQuelle1(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModPVscout.holePVmodul(p_Artikelnummer)
    End Function

    Private Function SucheArtikelInQuelle2(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModPVscout.holeWechselrichter(p_Artikelnummer)
    End Function

    Private Function SucheArtikelInQuelle3(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModPVscout.holeWRpaket(p_Artikelnummer)
    End Function

    Private Function SucheArtikelInQuelle4(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModPVscout.holeVerbindung(p_Artikelnummer)
    End Function

    Private Function SucheArtikelInQuelle5(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModPVscout.holeFreischalter(p_Artikelnummer)
    End Function

    Private Function SucheArtikelInQuelle6(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModPVscout.holeDCOptimizer(p_Artikelnummer)
    End Function

    Private Function SucheArtikelInQuelle7(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        Return ModPVscout.holeKabel(p_Artikelnummer)
    End Function

End Class
End Namespace
