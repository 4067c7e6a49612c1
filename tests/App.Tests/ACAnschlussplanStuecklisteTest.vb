Imports Galnelio.Helper.XML
Imports Xunit

''' <summary>
''' Planen > AC-Anschlussplan nach einer übernommenen Auslegung (VerkabelungTest): die Stückliste behält die Wechselrichter der
''' Auslegung, und das Projekt mit dem Plan wird gespeichert und wieder geöffnet.
''' </summary>
Public Class ACAnschlussplanStuecklisteTest

    ''' <summary>
    ''' Nach dem Zeigen des Plans hält die neu berechnete Stückliste den Wechselrichter der gewählten Kombination (vorher
    ''' ersetzte die Liste des Plans die der Auslegung, und nur Module blieben).
    ''' </summary>
    <Fact>
    Public Sub Stueckliste_haelt_die_Wechselrichter_nach_dem_Plan()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Assert.NotNull(ModPVscout.g_projekt.ACAnschlussplan)
                Dim l_Wechselrichter As String = ModPVscout.g_projekt.Kombination(0).getVerschaltungen(False)(0).Wechselrichter.Artikelnummer
                Dim l_Liste As Galnelio.Stueckliste.BillOfMaterials = ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True)
                Assert.Contains(l_Liste.Items, Function(p_Zeile) p_Zeile.Artikel.Artikelnummer = l_Wechselrichter)
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Projekt mit dem Plan, wie SaveProject es schreibt und OpenProject es liest: der Plan kommt mit seinen
    ''' Wechselrichtern zurück (vorher warf WriteXml an ihrer leeren Sicherungsart, und die Datei blieb ungeschrieben).
    ''' </summary>
    <Fact>
    Public Sub Projekt_mit_Plan_wird_gespeichert_und_geoeffnet()
        VerkabelungTest.planeBisVerkabelung(False,
            Sub(hauptfenster As FrmMain)
                hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                Dim l_Anzahl As Integer = ModPVscout.g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count
                Dim l_Datei As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "acplan_" & Guid.NewGuid().ToString("N") & ".pvs")
                Try
                    Assert.True(Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    Dim l_Gelesen As New Projekt
                    Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, enumSerialisationType.verschluesselt, False)
                    Assert.Equal(l_Anzahl, l_Gelesen.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count)
                Finally
                    System.IO.File.Delete(l_Datei)
                End Try
            End Sub)
    End Sub

End Class
