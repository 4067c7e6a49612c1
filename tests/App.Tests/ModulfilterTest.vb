' Replaces the two private static module catalogs of ModPVscout with a list of two active modules
' (400 and 300 Wp) and an empty list. It then opens the dialog configured for the "Benutzermodule"
' step, exactly as its navigation item names it. With a maximum of 350 and the power filter
' checked, the module combo box must list only A-300; unchecked, both modules return. Both
' catalogs are written back in Finally.
Imports System.Linq
Imports Xunit

Public Class ModulfilterTest

    ''' <summary>
    ''' Die Modulauswahl, wie der Schritt "Benutzermodule" sie anlegt: im Filter höchstens 350 Wp eintragen und den
    ''' Leistungsbereich anhaken genügt, zur Wahl steht nur noch das Modul darunter; ohne Haken wieder alle (vorher
    ''' wirkte der Filter nur über seine gesperrte Schaltfläche Vorsortieren, und alle Module blieben).
    ''' </summary>
    <Fact>
    Public Sub Leistungsbereich_anhaken_filtert_die_Modulliste()
        ' Both catalog fields are private and shared, so reflection needs NonPublic and Static.
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        ' Try starts before the first SetValue so both fields are restored even if setup fails.
        Try
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-400", .Pmpp_W = 400, .Aktiv = True, .ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN},
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-300", .Pmpp_W = 300, .Aktiv = True, .ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN}})
            ' An empty second catalog leaves exactly the two modules above as the choice.
            zweite.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    ' Single throws unless exactly one menu item has this text key.
                    Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Benutzermodule")
                    ' The dialog type is looked up by the item's ctrlName in FrmMain's assembly
                    ' and built with hauptfenster and False as constructor arguments.
                    Using dialog As FrmAuswahlModul = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, False), FrmAuswahlModul)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        Dim filter As GUI.PVGenerator.UserFilterPVModule = dialog.UserFilterPVModule1
                        filter.TextBoxFilter2Max.Value = 350
                        filter.CheckBoxFilter2.Checked = True
                        ' 300 Wp lies under the 350 maximum and stays; 400 Wp is above it and
                        ' drops out.
                        Assert.Equal({"A-300"}, dialog.comboModul.Items.Cast(Of Galnelio.Artikel.PVModul)().Select(Function(m) m.Typ).ToArray())
                        filter.CheckBoxFilter2.Checked = False
                        ' Unchecking the filter alone must bring back both modules.
                        Assert.Equal(2, dialog.comboModul.Items.Count)
                    End Using
                End Using
            End Using
        Finally
            ' Restores the original catalogs, which other tests read.
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

End Class
