Imports Xunit

''' <summary>
''' Wave 14 (b8), issue 12: die Moduldetails der Modulauswahl (FrmAuswahlModul).
''' </summary>
Public Class B8Test

    ''' <summary>
    ''' Der Schritt "Benutzermodule" öffnet den Dialog, wie UserSubNavItem.SetActive ihn anlegt; die Wahl eines anderen
    ''' Modells schreibt dessen Details (vorher hing comboModultyp_SelectedIndexChanged an nichts und las das
    ''' Hauptfenster aus Me.Parent, bei einem Fenster immer Nothing).
    ''' </summary>
    <Fact>
    Public Sub Modulauswahl_zeigt_die_Details_des_gewaehlten_Moduls()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Try
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-400", .Pmpp_W = 400, .Aktiv = True},
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-370", .Pmpp_W = 370, .Aktiv = True}})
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
                        dialog.comboModul.SelectedIndex = 1
                        Assert.Equal("A-370", dialog.textHerstellermodellBezeichnung.Text)
                    End Using
                End Using
            End Using
        Finally
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

End Class
