Imports System.Reflection
Imports Xunit

''' <summary>
''' Schnellauslegung, soweit sie läuft: die Seite, wie der Hauptrahmen sie anlegt (unter ihrem Typnamen, der
''' leere Name ist vergeben; ein Navigationsschritt führt in dieser Ausgabe nicht hin).
''' </summary>
Public Class SchnellauslegungTest
    ''' <summary>
    ''' Hersteller und Typ aus der mitgelieferten Wechselrichter-Datenbank gewählt, listet die Seite die Module; Vorschau
    ''' und Druck erst mit Wechselrichter und angehaktem Modul (DruckAllowed). Beim Verlassen gehen Wechselrichter und
    ''' Modulnummer ins Projekt (SaveMe), beim Wiederkommen sind beide wieder gewählt (schreibeWerte).
    ''' </summary>
    <Fact>
    Public Sub SchnellauslegungWaehltWechselrichterUndModulUndBehaeltSie()
        Dim ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "CH1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart(), l_Katalog As New Modulkatalog()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(datenbank)
                AlternativenTest.kopiere("Datenbank_Wechselrichter.dat", datenbank)
                ModPVscout.reloadWRDatenbank()
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("GUI.Report.UserSchnellauslegung", False)
                    Dim seite As GUI.Report.UserSchnellauslegung = CType(hauptfenster.AktivesModul, GUI.Report.UserSchnellauslegung)
                    seite.cbWRHersteller.SelectedItem = "Allgemein"
                    Dim wr As PVscout.Artikel.Wechselrichter = seite.cbWRTyp.Items.OfType(Of PVscout.Artikel.Wechselrichter)().First()
                    seite.cbWRTyp.SelectedItem = wr
                    Dim angehakt = Function() seite.lvPVModule.Items.Cast(Of Windows.Forms.ListViewItem)().Where(Function(z) z.Checked).Select(Function(z) CType(z.Tag, Galnelio.Artikel.PVModul).Artikelnummer).ToArray()
                    Dim zeile = seite.lvPVModule.Items.Cast(Of Windows.Forms.ListViewItem)().Single(Function(z) CType(z.Tag, Galnelio.Artikel.PVModul).Artikelnummer = "M-300")
                    Assert.False(seite.buPrintPreview.Enabled)
                    zeile.Checked = True
                    Assert.True(seite.buPrintPreview.Enabled AndAlso seite.buPrint.Enabled)

                    hauptfenster.ShowUserCtrl("Preiskalkulation", False)
                    Assert.Same(wr, ModPVscout.g_projekt.SchnellauslegungWR)
                    Assert.Equal({"M-300"}, ModPVscout.g_projekt.SchnellauslegungPVMArtNr.ToArray())
                    hauptfenster.ShowUserCtrl("GUI.Report.UserSchnellauslegung", False)
                    Assert.Same(wr, seite.cbWRTyp.SelectedItem)
                    Assert.Equal({"M-300"}, angehakt())
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorher)
                ModPVscout.reloadWRDatenbank()
                If System.IO.Directory.Exists(ordner) Then System.IO.Directory.Delete(ordner, True)
            End Try
        End Using
    End Sub

End Class
