Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Knöpfe der Druckseite (Navigation Report → Ausdruck), deren Anfragen das Hauptfenster weiterreicht und
''' die ModPVscout.58 beantwortet: Dachnotizen öffnet den Notizdialog mit den Dächern des Projekts, Eigene Seiten den
''' Dialog der Bilder, die der Projektausdruck als eigene Seiten druckt.
''' </summary>
Public Class D3Test

    Private Shared Function finde(Of T As Control)(ByVal p_Fenster As Control, ByVal p_Name As String) As T
        Return DirectCast(p_Fenster.Controls.Find(p_Name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Der Knopf Dachnotizen der Druckseite öffnet FrmDachNotizen mit dem Dach des Projekts gewählt; die dort
    ''' mit Übernehmen übernommene Notiz steht am Dach. Ohne den Anschluss von eventStarteDachNotizen öffnete der Knopf
    ''' nichts, ohne initDaten blieb die Dachauswahl leer und Übernehmen legte die Notiz nirgends ab.
    ''' </summary>
    <Fact>
    Public Sub Dachnotiz_ueber_die_Druckseite_steht_am_Dach()
        Dim l_Start As New W18Start()
        Dim l_Projekt As New Projekt()
        Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(l_Projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
        l_Dach.Name = "Süddach"
        Dim l_Gewaehlt As Object = Nothing
        Try
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                Using l_Antwort As New Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog In Application.OpenForms.OfType(Of FrmDachNotizen)().ToList()
                                                       l_Antwort.Stop()
                                                       l_Gewaehlt = finde(Of Galnelio.Controls.ComboBoxLanguage)(l_Dialog, "comboDachauswahl").SelectedItem
                                                       finde(Of Galnelio.Controls.TextBox)(l_Dialog, "tbDachnotiz").Text = "Zugang über die Leiter an der Nordseite"
                                                       finde(Of Galnelio.Controls.ButtonLanguage)(l_Dialog, "buNotizUebernehmen").PerformClick()
                                                       l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    finde(Of Galnelio.Controls.ButtonLanguage)(l_Seite, "buDachNotiz").PerformClick()
                End Using
            End Using
            Assert.Equal("Süddach", l_Gewaehlt)
            Assert.Equal("Zugang über die Leiter an der Nordseite", l_Dach.DruckDatenDachNotizen)
        Finally
            l_Start.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Der Knopf Eigene Seiten öffnet FrmAusdruckErweiterung; ein Bild am ersten Platz (wie es der Klick auf den Platz
    ''' aus der Datei lädt) mit seinem Text steht nach OK (dem AcceptButton des Dialogs) in den Druckdaten der eigenen Seiten des Projekts, die
    ''' createPrintRangeEigeneSeiten druckt. Ohne Anschluss öffnete der Knopf nichts; ohne die Handler des Dialogs
    ''' übernahm OK nichts.
    ''' </summary>
    <Fact>
    Public Sub Bild_ueber_die_Druckseite_steht_in_den_eigenen_Seiten()
        Dim l_Start As New W18Start()
        Dim l_Projekt As New Projekt()
        Try
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation(), l_Bild As New Drawing.Bitmap(40, 30)
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                Using l_Antwort As New Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog In Application.OpenForms.OfType(Of FrmAusdruckErweiterung)().ToList()
                                                       l_Antwort.Stop()
                                                       finde(Of Galnelio.Controls.PictureBox)(l_Dialog, "PicGruppe1_1").Image = l_Bild
                                                       finde(Of Galnelio.Controls.TextBox)(l_Dialog, "TboGruppe1_1").Text = "Zählerschrank"
                                                       finde(Of Galnelio.Controls.ButtonLanguage)(l_Dialog, "buFrmBaseOk").PerformClick()
                                                       If l_Dialog.Visible Then l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    finde(Of Galnelio.Controls.ButtonLanguage)(l_Seite, "buEigeneAusdruckseite").PerformClick()
                End Using
                Assert.Same(l_Bild, l_Projekt.DruckdatenEigeneSeiten.Bilderliste(0))
                Assert.Equal("Zählerschrank", l_Projekt.DruckdatenEigeneSeiten.Bildertextliste(0))
            End Using
        Finally
            l_Start.Dispose()
        End Try
    End Sub

End Class
