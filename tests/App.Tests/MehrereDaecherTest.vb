Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Zwei Dächer in einem Projekt: das Flachdach der Seite (ObrotorTest.AufDemDach, IXRATEC) und ein zweites, in der
''' Dachauswahl mit Namen und "Dach anlegen" angelegt (es ist danach das gewählte Dach).
''' </summary>
Public Class MehrereDaecherTest

    ''' <summary>In der Dachauswahl ein Dach anlegen, wie auf dem Bildschirm (die Nachfrage: Ja); danach "Spitzenleistung" und die Seite der Dachzeichnung.</summary>
    Friend Shared Function ZweitesDach(ByVal p_Hauptfenster As FrmMain, ByVal p_Name As String) As PVscout.Dachzeichnung.DatenDachzeichnung
        p_Hauptfenster.ShowUserCtrl("userDachAuswahl1", False)
        Dim l_Auswahl = DirectCast(p_Hauptfenster.AktivesModul, UserDachAuswahl)
        l_Auswahl.tbDachname.TextKeyValue = p_Name
        Using l_Nachfrage As New Timer With {.Interval = 200}
            AddHandler l_Nachfrage.Tick, Sub()
                                             For Each l_Knopf In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot p_Hauptfenster).SelectMany(Function(f) f.Controls.OfType(Of Button)()).Where(Function(b) b.Text = "Yes").ToList()
                                                 l_Knopf.PerformClick()
                                             Next
                                         End Sub
            l_Nachfrage.Start()
            l_Auswahl.btnDachAnlegen.PerformClick()
        End Using
        ' "Spitzenleistung": ein Pultdach (die Vorgaben)
        p_Hauptfenster.ShowUserCtrl("PVGenerator", False)
        Dim l_Generator = DirectCast(p_Hauptfenster.AktivesModul, UserGeneratorDaten)
        l_Generator.setAktiv()
        l_Generator.rbpPultdach.Checked = True
        l_Generator.setDeaktiv()
        p_Hauptfenster.ShowUserCtrl("FrmDach", False)
        Return DirectCast(ModPVscout.g_projekt.Daecherliste.getDachzeichnung(p_Name), PVscout.Dachzeichnung.DatenDachzeichnung)
    End Function

    ''' <summary>
    ''' Im Schritt "Dachhaken" des zweiten Dachs Calnovia gewählt und OK: das zweite Dach hat Calnovia, das erste behält
    ''' IXRATEC (vorher setzte der Wechsel das System auch auf das erste Dach des Projekts).
    ''' </summary>
    <Fact>
    Public Sub Jedes_Dach_behaelt_sein_Gestellsystem()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True, Sub(dialog)
                                                                       End Sub,
            Sub(hauptfenster, seite, dach)
                Dim zweites = ZweitesDach(hauptfenster, "West")
                Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                ModPVscout.addHandlerToWindowsForm(dialog)
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Calnovia)().Single()
                GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, New Object() {Nothing, EventArgs.Empty})
                ModPVscout.removeHandlerToWindowsForm(dialog)
                dialog.Dispose()

                Assert.IsType(Of PVscout.BaseGestellsystem.Calnovia)(zweites.BaseGestellsystem)
                Assert.IsType(Of PVscout.BaseGestellsystem.IXRATEC)(dach.BaseGestellsystem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Das zweite Dach bekommt unter "Benutzermodule" dasselbe Modul wie das erste: es hat das Modul (vorher blieb es ohne,
    ''' das Modul des Hauptfensters war noch das des ersten Dachs).
    ''' </summary>
    <Fact>
    Public Sub Zweites_Dach_mit_demselben_Modul()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True, Sub(dialog)
                                                                       End Sub,
            Sub(hauptfenster, seite, dach)
                Dim modul As Galnelio.Artikel.PVModul = SpitzenleistungTest.MitgelieferteModule().Find(Function(m) m.Pmpp_W = 400)
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, modul)
                Dim zweites = ZweitesDach(hauptfenster, "West")
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, modul)

                Assert.NotNull(zweites.PVModul)
                Assert.Equal(modul.Bezeichnung, DirectCast(zweites.PVModul, Galnelio.Artikel.PVModul).Bezeichnung)
                Assert.Equal(modul.Bezeichnung, DirectCast(dach.PVModul, Galnelio.Artikel.PVModul).Bezeichnung)
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Dachmenü des Hauptfensters auf der Seite der Dachzeichnung des zweiten Dachs: es nennt beide Dächer, und ein
    ''' Klick auf das erste macht es zum gewählten Dach, das die Seite zeigt (vorher war das Menü leer und verborgen).
    ''' </summary>
    <Fact>
    Public Sub Dachmenue_nennt_beide_Daecher_und_wechselt_das_Dach()
        ' die Vollversion, wie nach der Lizenzprüfung (mehrere Dächer sind freigeschaltet)
        Dim version As FieldInfo = GetType(ModMelvaToLizenz).GetField("VERSION", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim versionVorher As Object = version.GetValue(Nothing)
        version.SetValue(Nothing, ModMelvaToLizenz.enumVersionstypen.Vollversion)
        Try
            ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True, Sub(dialog)
                                                                           End Sub,
            Sub(hauptfenster, seite, dach)
                Dim zweites = ZweitesDach(hauptfenster, "West")
                Assert.Same(zweites, seite.DatenDachzeichnung)
                Dim menue = hauptfenster.mnuLayoutDaecher
                Assert.True(menue.Visible AndAlso menue.Enabled)
                Assert.Equal({dach.Name, "West"}, menue.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())

                menue.DropDownItems(0).PerformClick()
                Assert.Same(dach, ModPVscout.getAktuellesDach())
                Assert.Same(dach, seite.DatenDachzeichnung)
            End Sub)
        Finally
            version.SetValue(Nothing, versionVorher)
        End Try
    End Sub

    ''' <summary>
    ''' Die Dächer der Liste durchlaufen und dabei Count und Contains fragen (wie Aufrufer es tun): die Liste sortiert sich
    ''' dabei nicht neu, der Durchlauf läuft zu Ende, in der Reihenfolge der IDs.
    ''' </summary>
    <Fact>
    Public Sub Daecherliste_durchlaufen_und_dabei_zaehlen()
        Dim daecher As New DaecherListe()
        For Each id As Integer In {2, 1}
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.ID = id
            dach.Name = "Dach " & id
            daecher.Add(dach)
        Next

        Dim ids As New List(Of Integer)
        For Each dach In daecher
            If daecher.Count = 2 AndAlso daecher.Contains(dach) Then ids.Add(dach.ID)
        Next
        Assert.Equal({1, 2}, ids)
    End Sub

End Class
