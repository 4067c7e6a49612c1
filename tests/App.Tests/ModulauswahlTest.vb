Imports System.Drawing
Imports Xunit
Imports System.Windows.Forms

''' <summary>
''' Die Modulauswahl (FrmAuswahlModul): Benutzermodule, Filter, Details, OK legt das Modul aufs Dach.
''' </summary>
Public Class ModulauswahlTest
    ' Der Schritt "Benutzermodule" (FrmAuswahlModul) übernimmt mit OK das gewählte Modul.
    ''' <summary>
    ''' Auf der Seite "Dachmaße" den Dialog öffnen, wie UserSubNavItem.SetActive ihn anlegt, ein Modul wählen, OK:
    ''' das Modul steht auf dem Dach der Zeichnung (vorher hing OKButton_Click an nichts, las das Hauptfenster aus
    ''' Me.Parent, bei einem Fenster immer Nothing, und LesePVModulDatenVonGui hatte keinen Empfänger).
    ''' </summary>
    <Fact>
    Public Sub Benutzermodule_OK_legt_das_Modul_aufs_Dach()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Try
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Pmpp_W = 400, .Aktiv = True}})
            zweite.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                    daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                        New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                        New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                        New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                        New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                    seite.Roof1.setDaten(daten)
                    seite.importDatenAusDatenDachzeichnung(daten)

                    Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Benutzermodule")
                    Using dialog As FrmAuswahlModul = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, False), FrmAuswahlModul)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        dialog.comboModul.SelectedIndex = 0
                        Dim gewaehlt As Galnelio.Artikel.PVModul = dialog.getPVModul()

                        DirectCast(dialog.Controls.Find("buFrmBaseOk", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()

                        Assert.Equal("Hersteller A", DirectCast(seite.Roof1.DatenZeichnung.PVModul, Galnelio.Artikel.PVModul).Hersteller)
                        Assert.Equal(gewaehlt, hauptfenster.PVModul)
                    End Using
                End Using
            End Using
        Finally
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

    ' Die Moduldetails der Modulauswahl (FrmAuswahlModul).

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
            Using l_Start As New Programmstart()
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

    ' Der Filter der Modulauswahl (FrmAuswahlModul mit UserFilterPVModule1).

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
            Using l_Start As New Programmstart()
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

    ' Im laufenden Programm: das Verschattungshindernis (Störobjekt) auf der Dachzeichnung; die
    ' Bildschirme der Hersteller im Auswahlrahmen der Gestellsysteme.

    ''' <summary>
    ''' Der Schritt "Benutzermodule" öffnet den Dialog FrmAuswahlModul, wie UserSubNavItem.SetActive ihn anlegt und
    ''' addHandlerToWindowsForm ihn vorbereitet (vorher nannte der Schritt "UserAuswahlModul", ein Panel, das SetActive
    ''' nicht als Dialog zeigen konnte, und der Dialog blieb leer): er zeigt die Hersteller der Moduldatenbank und die
    ''' Module des gewählten Herstellers.
    ''' </summary>
    <Fact>
    Public Sub Benutzermodule_ZeigtDieModuleDerDatenbank()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorherKatalog As Object = katalog.GetValue(Nothing)
        Dim vorherZweite As Object = zweite.GetValue(Nothing)
        Try
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Pmpp_W = 400, .Aktiv = True},
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller B", .Pmpp_W = 370, .Aktiv = True}})
            zweite.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
            Using l_Start As New Programmstart()
                Using hauptfenster As New FrmMain()
                    Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Benutzermodule")
                    Using dialog As FrmAuswahlModul = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, False), FrmAuswahlModul)
                        ModPVscout.addHandlerToWindowsForm(dialog)

                        Assert.Equal(New Object() {"Hersteller A", "Hersteller B"}, dialog.comboModulhersteller.Items.Cast(Of Object)().ToArray())
                        Dim gezeigt As Galnelio.Artikel.PVModul = dialog.comboModul.Items.Cast(Of Galnelio.Artikel.PVModul)().Single()
                        Assert.Equal(dialog.comboModulhersteller.SelectedItem, gezeigt.Hersteller)
                    End Using
                End Using
            End Using
        Finally
            katalog.SetValue(Nothing, vorherKatalog)
            zweite.SetValue(Nothing, vorherZweite)
        End Try
    End Sub

End Class
