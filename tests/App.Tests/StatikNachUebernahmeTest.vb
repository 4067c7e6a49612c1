Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' "Statik berechnen" nach der Übernahme einer Alternative: die Strangverschaltung zeigt danach die Stränge der übernommenen.
''' </summary>
Public Class StatikNachUebernahmeTest

    ' Ein Projekt mit 20 Modulen zu 400 W (AuslegungStartenTest), die zweite Alternative übernommen (ihre Stränge stehen im
    ' Dach, AlternativenTest), das Dach mit dem Schrägdach-System des Rahmens (MelvaTo_OneFitsAll); dann die Seite
    ' Dachmaße, "Statik berechnen" der Menüleiste (StatikBerechnenTest) und wieder die Strangverschaltung. Das Verlassen der
    ' Dachzeichnung setzt die Verschaltung des Dachs zurück (UserDachZeichnung.setDeaktiv, resetAuslegung(True)); die
    ' Strangverschaltung verschaltet das Dach dann neu mit der Kombination des Projekts: der übernommenen.
    <Fact>
    Public Sub Statik_nach_der_Uebernahme_behaelt_die_Straenge_der_Uebernahme()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim alternativen As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Dim gezeigt As Kombination.DataList = CType(GetType(GUI.Auslegung.UserAuslegung).GetField("m_KombinationsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), Kombination.DataList)
                hauptfenster.userVorschlagWRAuslegungAlternative1_WRFilterAufGuiSchreiben(alternativen, gezeigt(1))
                Dim straenge As List(Of String) = dach.ListePVModule.Select(Function(m) m.StrangNummerFortlaufend & "/" & m.StrangNummerWR & "/" & m.WRNummer).OrderBy(Function(s) s).ToList()
                Assert.All(dach.ListePVModule, Sub(m) Assert.InRange(m.StrangNummerFortlaufend, 1, 2))

                Dim args As Object() = {New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll(), dach}
                dach.Gestellsystem = GetType(PVscout.Gestellsystem.GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
                dach.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
                hauptfenster.ShowUserCtrl("FrmDach", False)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)

                Dim daten = CType(ModPVscout.getAktuelleDachzeichnung(), PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.Equal(straenge, daten.ListePVModule.Select(Function(m) m.StrangNummerFortlaufend & "/" & m.StrangNummerWR & "/" & m.WRNummer).OrderBy(Function(s) s).ToList())
            End Sub)
    End Sub

End Class
