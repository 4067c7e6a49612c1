Imports System.Drawing
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Writing a string combination into the modules of a roof (Dachzeichnung.strangVerschaltungSchreibeKombination):
''' modules lying flat, 1 m wide and 0.5 m high, corners in m from the lower left.
''' </summary>
Public Class StrangverschaltungKombinationTest

    Private Shared Function Modul(p_ID As Integer, p_X As Single, p_Y As Single) As PVModul
        Dim l_Modul As New PVModul With {.ID = p_ID, .ListeEckpunkteVonLinksUnten_m = New List(Of PointF) From {
            New PointF(p_X, p_Y), New PointF(p_X + 1, p_Y), New PointF(p_X + 1, p_Y + 0.5F), New PointF(p_X, p_Y + 0.5F)}}
        l_Modul.resetStrangverschaltung()
        Return l_Modul
    End Function

    Private Shared Sub Verschalten(p_Module As List(Of PVModul), p_Richtung As Galnelio.Typ.Richtung, p_AnzahlModule As Integer)
        Dim l_Strang As New Dachzeichnung.stangVerschaltungKombinationsDetailObjekt With {
            .stangFarbe = Color.Red, .StrangFortlaufend = 0, .strangWr = 0, .wrNummer = 0, .anzahlModule = p_AnzahlModule}
        Dachzeichnung.strangVerschaltungSchreibeKombination(New List(Of Dachzeichnung.stangVerschaltungKombinationsDetailObjekt) From {l_Strang},
                                                            p_Richtung, p_Module, 1000, 500)
    End Sub

    ' A string asking for more modules than the roof holds wires the modules there are.
    <Theory>
    <InlineData(Galnelio.Typ.Richtung.LINKS)>
    <InlineData(Galnelio.Typ.Richtung.RECHTS)>
    Public Sub Strang_LaengerAlsModuleFrei_VerschaltetDieVorhandenen(p_Richtung As Galnelio.Typ.Richtung)
        Dim l_Module As New List(Of PVModul) From {Modul(1, 0, 0), Modul(2, 1, 0)}

        Verschalten(l_Module, p_Richtung, 3)

        Assert.All(l_Module, Sub(m) Assert.True(m.IstStrangverschaltet()))
    End Sub

    ' From the lower right, a module 2 m away on the left is not taken as touching: the string goes on
    ' to the module right above and reaches the distant one last.
    <Fact>
    Public Sub VonRechtsUnten_FernesModulLinks_NichtAlsNachbar()
        Dim l_Links As PVModul = Modul(1, 0, 0)
        Dim l_Rechts As PVModul = Modul(2, 3, 0)
        Dim l_Oberhalb As PVModul = Modul(3, 3, 0.5F)

        Verschalten(New List(Of PVModul) From {l_Links, l_Rechts, l_Oberhalb}, Galnelio.Typ.Richtung.RECHTS, 3)

        Assert.Equal({0, 1, 2}, {l_Rechts.StrangVerschaltungFortlaufendeModulnummer,
                                 l_Oberhalb.StrangVerschaltungFortlaufendeModulnummer,
                                 l_Links.StrangVerschaltungFortlaufendeModulnummer})
    End Sub

    ' A string laid out from the lower left, or from the lower right, starts in the lowest row
    ' whatever the order of the modules: of a module at 0 m / 2 m listed before one at 2 m / 0 m,
    ' LINKS wires the lower one first, and of 2 m / 2 m before 0 m / 0 m RECHTS does too.
    <Theory>
    <InlineData(Galnelio.Typ.Richtung.LINKS, 0F)>
    <InlineData(Galnelio.Typ.Richtung.RECHTS, 2F)>
    Public Sub Strang_BeginntInDerUnterstenReihe(p_Richtung As Galnelio.Typ.Richtung, p_ObenX_m As Single)
        Dim oben As PVModul = Modul(1, p_ObenX_m, 2)
        Dim unten As PVModul = Modul(2, 2 - p_ObenX_m, 0)

        Verschalten(New List(Of PVModul) From {oben, unten}, p_Richtung, 1)

        Assert.True(unten.IstStrangverschaltet())
        Assert.False(oben.IstStrangverschaltet())
    End Sub

End Class
