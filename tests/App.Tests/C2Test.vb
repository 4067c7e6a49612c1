Imports Xunit

''' <summary>
''' Wave 14 (c2), issue 12: der Filter der Modulauswahl (FrmAuswahlModul mit UserFilterPVModule1).
''' </summary>
Public Class C2Test

    ''' <summary>
    ''' Den Dialog öffnen, wie der Schritt "Benutzermodule" ihn anlegt, im Filter den Leistungsbereich 350 bis 400 Wp
    ''' anhaken und "Vorsortieren" drücken: zur Wahl stehen nur noch die Module in diesem Bereich (vorher hingen die
    ''' Ereignisse des Filters an keinem Handler des Dialogs und sein Code las unsichtbare Doppel seiner Eingaben); das
    ''' gewählte zeigt seine Nennleistung in der Zeile des Designers.
    ''' </summary>
    <Fact>
    Public Sub Modulfilter_im_Dialog_laesst_nur_den_Leistungsbereich_zur_Wahl()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Try
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-400", .Pmpp_W = 400, .Aktiv = True, .ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN},
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-370", .Pmpp_W = 370, .Aktiv = True, .ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN},
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-300", .Pmpp_W = 300, .Aktiv = True, .ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN}})
            zweite.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
            Using l_Start As New W18Start()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Benutzermodule")
                    Using dialog As FrmAuswahlModul = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, False), FrmAuswahlModul)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        Assert.Equal(3, dialog.comboModul.Items.Count)
                        Dim filter As GUI.PVGenerator.UserFilterPVModule = dialog.UserFilterPVModule1

                        filter.CheckBoxFilter2.Checked = True
                        filter.TextBoxFilter2Min.Value = 350
                        filter.TextBoxFilter2Max.Value = 400
                        filter.ButtonNavFilter.PerformClick()

                        Assert.Equal(New String() {"A-370", "A-400"}, dialog.comboModul.Items.Cast(Of Galnelio.Artikel.PVModul)().Select(Function(m) m.Typ).OrderBy(Function(t) t).ToArray())

                        ' Die Details des gewählten Moduls stehen in der sichtbaren Zeile des Designers (vorher in einem unsichtbaren Feld).
                        dialog.comboModul.SelectedItem = dialog.comboModul.Items.Cast(Of Galnelio.Artikel.PVModul)().Single(Function(m) m.Typ = "A-370")
                        Assert.Equal(0.37D.ToString("N2") & " kWp", dialog.Label_LabelDescriptionValueUnitLanguage1.Text)
                    End Using
                End Using
            End Using
        Finally
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

End Class
