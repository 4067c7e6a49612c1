Imports Xunit

''' <summary>
''' Die Stückliste bekommt die Artikel des Gestellsystems: LANDANEX Klemmen einlagig, wie der Schritt Dachhaken es auf dem
''' Ziegeldach vorwählt.
''' </summary>
Public Class StuecklisteGestellTest

    ''' <summary>
    ''' LANDANEX Klemmen einlagig auf 4 Modulen hochkant (HerstellerStueckliste: gelegt, "Statik berechnen", verschaltet):
    ''' die Stückliste hat die End- und Mittelklemmen der Bedarfsliste, unter den Artikelnummern gesucht, die die Ressourcen
    ''' Artikel_Endklemme/Artikel_Mittelklemme nennen (vorher ihre eigenen Namen: keine Klemme, keine Zeile des Systems).
    ''' 4 Module Kante an Kante: 4 Felder, je 4 Endklemmen = 16, keine Mittelklemme.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_einlagig_listet_seine_Klemmen()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.LANDANEX, LANDANEX.GUI.UserGestellsystem)("LANDANEX",
            Sub(b)
                b.cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG
                Dim l_Basis = CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True)
                Assert.IsType(Of LANDANEX.Gestellsystem.KlemmsystemEinlagig)(l_Basis.IGestellsystem)
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(l_Basis)
                Dim l_Zeilen = l_Liste.Items.ToDictionary(Function(i) i.Artikel.Artikelnummer, Function(i) i.Anzahl)
                Assert.Equal(16D, l_Zeilen("CLICKFIX Endklemme mit Normalprofil"))
            End Sub,
            Sub()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' LANDANEX Klemmen zweilagig auf denselben 4 Modulen: die Stückliste hat die End- und Mittelklemme, die sie unter den
    ''' Nummern 99352 und 99344 sucht (mitgeliefert; vorher fehlten sie, und das zweilagige System hatte keine Zeile): 8 Endklemmen.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_zweilagig_listet_seine_Klemmen()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.LANDANEX, LANDANEX.GUI.UserGestellsystem)("LANDANEX",
            Sub(b)
                b.cmbGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG
                Dim l_Basis = CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True)
                Assert.IsType(Of LANDANEX.Gestellsystem.KlemmsystemZweilagig)(l_Basis.IGestellsystem)
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(l_Basis)
                Dim l_Zeilen = l_Liste.Items.ToDictionary(Function(i) i.Artikel.Artikelnummer, Function(i) i.Anzahl)
                Assert.Equal(8D, l_Zeilen("99352"))
            End Sub,
            Sub()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
            End Sub)
    End Sub

End Class
