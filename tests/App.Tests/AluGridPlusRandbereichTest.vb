Imports Xunit

''' <summary>
''' Calnovia AluGrid Plus auf dem Flachdach: die Module im Randbereich des Dachs.
''' </summary>
Public Class AluGridPlusRandbereichTest

    ''' <summary>
    ''' Flachdach 12 m x 8 m, im Schritt "Dachhaken" Calnovia AluGrid Plus, das 400-W-Modul, Füllen, "Statik berechnen": die
    ''' Module im Randbereich des Dachs sind markiert (HasError), wie beim AluGrid.
    ''' </summary>
    <Fact>
    Public Sub AluGrid_Plus_markiert_die_Module_im_Randbereich()
        RenvotroTest.MitTabellen("Calnovia", Sub() ModDatenbankCalnovia.resetDatenbanken(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(True,
                Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim l_Module = seite.Roof1.RoofElemente1.ListePVModule
                    Assert.NotEmpty(l_Module)
                    Assert.Contains(l_Module, Function(m) m.HasError)
                    Assert.Contains(l_Module, Function(m) Not m.HasError)
                End Sub))
    End Sub

    ''' <summary>
    ''' AluGrid Plus, Seite Stückliste mit verschalteten Modulen: je Mittelklemme eine Befestigungsklammer des Modultragprofils
    ''' (AG-BKMT, Datenbank_Calnovia_Unterkonstruktion.dat; vorher stand unter ihrer Nummer ihr eigener Name, keine Zeile).
    ''' </summary>
    <Fact>
    Public Sub AluGrid_Plus_Stueckliste_mit_Befestigungsklammer()
        RenvotroTest.MitTabellen("Calnovia", Sub() ModDatenbankCalnovia.resetDatenbanken(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(True,
                Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Dim mittelklemmen As String = dach.BedarfsListe.AnzahlMittelklemmen_St.ToString()
                    Assert.NotEqual("0", mittelklemmen)
                    Assert.Equal(mittelklemmen, zeilen("AG-BKMT").SubItems(4).Text)
                End Sub))
    End Sub

    ''' <summary>
    ''' AluGrid und AluGrid Plus, Seite Stückliste: die Datenkopie des Dachs trägt die Art der gezeichneten Schienen, so
    ''' schneidet die Liste die Grundschienen aus dem mitgelieferten Durchlaufträger (KU389 070N) und nennt die
    ''' Modulklemme der Modulhöhe (397132, 30 mm) vier (AluGrid Plus: sechs) je Modul; AluGrid Plus dazu je Mittelklemme
    ''' sein Modultragprofil AG-MT10 (vorher: keine Schienen- und Profilzeile).
    ''' </summary>
    <Theory>
    <InlineData(False, 4)>
    <InlineData(True, 6)>
    Public Sub AluGrid_Stueckliste_mit_Grundschienen_und_Klemmen(ByVal p_Plus As Boolean, ByVal p_KlemmenJeModul As Integer)
        RenvotroTest.MitTabellen("Calnovia", Sub() ModDatenbankCalnovia.resetDatenbanken(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(True,
                Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = If(p_Plus, PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS, PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID),
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.NotEmpty(dach.getSelektierteGrundTraegerSchienen())
                    Assert.True(zeilen.ContainsKey("KU389 070N"))
                    Assert.Equal((p_KlemmenJeModul * dach.ListePVModule.Count).ToString(), zeilen("397132").SubItems(4).Text)
                    If p_Plus Then Assert.Equal(dach.BedarfsListe.AnzahlMittelklemmen_St.ToString(), zeilen("AG-MT10").SubItems(4).Text)
                End Sub))
    End Sub

End Class
