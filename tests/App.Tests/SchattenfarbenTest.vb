Imports System.Linq
Imports Xunit

Public Class SchattenfarbenTest

    Private Const c_Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Der Jahresschatten des Kamins über das Menü: die Zeichnung hält ihre Schatten nach der Sonnenhöhe geordnet
    ''' (Shadow.CompareTo), so dass ihre Farbskala (DrawSchatten, vom ersten zum letzten Schatten) von der niedrigsten
    ''' bis zur höchsten Sonne des Jahres reicht und die Schatten mehr als ein Band der Legende zeigen (vorher lagen
    ''' erster und letzter, beide tief am Morgen und Abend, fast gleich, und fast alle Schatten nahmen das erste Band).
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_ueberspannt_die_Farbskala()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", c_Privat).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim schatten As List(Of Galnelio.Dachzeichnung.Data.Shadow) = elemente.getSchatten()
                Assert.Equal(schatten.Min(Function(s) s.SolarHeight), schatten.First().SolarHeight)
                Assert.Equal(schatten.Max(Function(s) s.SolarHeight), schatten.Last().SolarHeight)
                Dim farben = schatten.Select(Function(s) elemente.GetSchattenFarbe(CSng(s.SolarElevation), CSng(schatten.First().SolarElevation), CSng(schatten.Last().SolarElevation)).ToArgb()).Distinct()
                Assert.Equal(5, farben.Count())
            End Sub)
    End Sub

End Class
