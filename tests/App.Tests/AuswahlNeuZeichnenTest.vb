Imports Xunit

Public Class AuswahlNeuZeichnenTest

    ''' <summary>
    ''' Die Seite Auswahl baut ihre Liste bei jedem Zeigen neu auf: die Zeilen des vorigen Zeichnens
    ''' gehen zuerst. Blieben sie stehen, hielt die Seite sie doppelt, und nach dem Öffnen eines
    ''' Projekts, dessen gewählte Kombination nicht an der alten Stelle steht, beschriftete sie die
    ''' alten Zeilen mit einer Kombination, die es nicht gibt (NullReference in zeichneDieGeschriebenenWerte).
    ''' </summary>
    <Fact>
    Public Sub Auswahl_zeigt_die_Zeilen_nach_erneutem_Zeigen_einmal()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("AuslegungAlternativenErgebnis", False)
                Dim l_Auswahl As GUI.Auslegung.UserAuslegung = CType(hauptfenster.AktivesModul, GUI.Auslegung.UserAuslegung)
                Dim l_Anzahl As Integer = l_Auswahl.LayoutPanel_AuslegungNeu.Controls.Count
                Assert.NotEqual(0, l_Anzahl)
                l_Auswahl.ReloadMe()
                Assert.Equal(l_Anzahl, l_Auswahl.LayoutPanel_AuslegungNeu.Controls.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' Eine Zeile der Auswahl mit Speicher, aber noch ohne Verschaltung (UserAuslegungItem.10): der Wechselrichter
    ''' (Stufe 0) wird ohne Speichersymbol gezeichnet, statt mit einer NullReference abzubrechen.
    ''' </summary>
    <Fact>
    Public Sub Zeile_mit_Speicher_ohne_Verschaltung_zeichnet_den_Wechselrichter()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using zeile As New GUI.Auslegung.UserAuslegungItem()
                Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                GetType(GUI.Auslegung.UserAuslegungItem).GetField("m_Speicher", flags).SetValue(zeile, New Galnelio.Artikel.PvSpeicher())
                GetType(GUI.Auslegung.UserAuslegungItem).GetMethod("zeichneStufe0", flags).Invoke(zeile, New Object() {System.Drawing.Color.Black})
                Dim bild As Galnelio.Controls.PictureBox = CType(GetType(GUI.Auslegung.UserAuslegungItem).GetProperty("pbZeichnung", flags).GetValue(zeile), Galnelio.Controls.PictureBox)
                Assert.NotNull(bild.Image)
            End Using
        End Using
    End Sub

End Class
