Imports Xunit

''' <summary>
''' Zusammenfassen der Stücklistenpositionen (joinItem), wie der Warenkorb die Stücklisten der Dächer
''' und Gestellsysteme zu einer Liste zusammenführt.
''' </summary>
Public Class StuecklisteZusammenfassenTest

    Private Shared Function artikel(ByVal p_Nummer As String, ByVal p_Einheit As Galnelio.Typ.Unit) As Galnelio.Artikel.Artikel
        Return New Galnelio.Artikel.Artikel With {.Artikelnummer = p_Nummer, .Einheit = p_Einheit}
    End Function

    ''' <summary>
    ''' Stückartikel mit gleicher Nummer werden auch bei anderer Verpackungseinheit zu einer Position
    ''' addiert: 3 + 4 = 7; ein anderer Artikel bleibt eine eigene Position.
    ''' </summary>
    <Fact>
    Public Sub GleicheStueckartikelWerdenAddiert()
        Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Gestellsystem", -1, -1)
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 3D, 1D, artikel("H-1", Galnelio.Typ.Unit.STUECK), 1))
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 4D, 2D, artikel("H-1", Galnelio.Typ.Unit.STUECK), 2))
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 5D, 1D, artikel("S-1", Galnelio.Typ.Unit.STUECK), 1))

        Assert.Equal(2, l_Liste.Items.Count)
        Assert.Equal(7D, l_Liste.Items(0).Anzahl)
        Assert.Equal(1D, l_Liste.Items(0).VerpackungsEinheit)
        Assert.Equal(5D, l_Liste.Items(1).Anzahl)
    End Sub

    ''' <summary>
    ''' Meterware wird nur bei gleicher Verpackungseinheit addiert (Schienen verschiedener Länge
    ''' bleiben getrennt); eine Position ohne Nummer und Beschreibung entfällt.
    ''' </summary>
    <Fact>
    Public Sub MeterwareNurBeiGleicherVerpackungseinheit()
        Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Gestellsystem", -1, -1)
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 2D, 4.2D, artikel("R-1", Galnelio.Typ.Unit.METER_ZWEI_NKST), 1))
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1D, 3.1D, artikel("R-1", Galnelio.Typ.Unit.METER_ZWEI_NKST), 1))
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 1D, 4.2D, artikel("R-1", Galnelio.Typ.Unit.METER_ZWEI_NKST), 1))
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 9D, 1D, artikel("", Galnelio.Typ.Unit.STUECK), 1))

        Assert.Equal(2, l_Liste.Items.Count)
        Assert.Equal(3D, l_Liste.Items(0).Anzahl)
        Assert.Equal(1D, l_Liste.Items(1).Anzahl)
    End Sub

    ''' <summary>
    ''' Die Nennleistung der Liste kommt aus ihren PV-Modulen: 20 Module zu 300 W = 6000 W.
    ''' </summary>
    <Fact>
    Public Sub NennleistungAusDenModulen()
        Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Module", -1, -1)
        Dim l_Modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Pmpp_W = 300D}
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 20D, 1D, l_Modul, 1))
        l_Liste.joinItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 40D, 1D, artikel("H-1", Galnelio.Typ.Unit.STUECK), 1))

        Assert.Equal(6000D, l_Liste.getNennleistung_W())
    End Sub

End Class
