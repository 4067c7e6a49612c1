Imports Xunit

Public Class WechselrichterAnpassungTest

    ''' <summary>
    ''' Planen > WR Anpassung für ein Projekt, das seinen Filter schon hat (nach einer Auslegung, wie ein gespeichertes
    ''' Projekt beim Öffnen): die Seite eines neuen Hauptfensters zeigt beim ersten setAktiv die mitgelieferten
    ''' Wechselrichter (sie nahm die Liste nur ohne Filter, und das Zählen der gewählten brach ohne Liste ab).
    ''' </summary>
    <Fact>
    Public Sub Seite_mit_gespeichertem_Filter_zeigt_die_Wechselrichter()
        AuslegungStartenTest.plane(True,
            Sub(erstesFenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.NotNull(ModPVscout.g_projekt.FilterWechselrichter)
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                    Dim seite As GUI.Auslegung.UserFilterWechselrichter = AuslegungStartenTest.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    seite.setAktiv()
                    Assert.Equal(3, seite.lvListe.Items.Count)
                End Using
                ModPVscout.g_dlgMain = erstesFenster
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein Leistungsbereich mit Text statt Zahl (UserFilterWechselrichter.9/.10): das Verlassen des Feldes prüft den
    ''' Bereich nicht und lässt die Farben, statt aus dem Ereignis mit einer Ausnahme abzubrechen.
    ''' </summary>
    <Fact>
    Public Sub Leistungsbereich_mit_Text_bricht_nicht_ab()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using seite As New GUI.Auslegung.UserFilterWechselrichter()
                For Each fall As String() In {New String() {"tbDCNennLeistungBis", "tbDCNennLeistungVon", "tbDCNennLeistungBis_LostFocus"},
                                              New String() {"tbDCNennLeistungVon", "tbDCNennLeistungBis", "tbDCNennLeistungVon_LostFocus"},
                                              New String() {"tbACNennLeistungBis", "tbACNennLeistungVon", "tbACNennLeistungBis_LostFocus"},
                                              New String() {"tbACNennLeistungVon", "tbACNennLeistungBis", "tbACNennLeistungVon_LostFocus"}}
                    Dim feld As Galnelio.Controls.TextBoxDescValueUnitLanguage = CType(seite.Controls.Find(fall(0), True).Single(), Galnelio.Controls.TextBoxDescValueUnitLanguage)
                    Dim anderes As Galnelio.Controls.TextBoxDescValueUnitLanguage = CType(seite.Controls.Find(fall(1), True).Single(), Galnelio.Controls.TextBoxDescValueUnitLanguage)
                    feld.Text = "abc"
                    anderes.Text = "5"
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod(fall(2), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(seite, New Object() {feld, EventArgs.Empty})
                    Assert.NotEqual(System.Drawing.Color.Red, feld.BackColor)
                    Assert.NotEqual(System.Drawing.Color.Red, feld.ForeColor)
                Next
            End Using
        End Using
    End Sub

End Class
