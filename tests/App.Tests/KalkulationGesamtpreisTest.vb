Imports Xunit

''' <summary>
''' Die Seite Kalkulation, wie das Hauptfenster sie anbindet: ihr Preis mit den Artikeln von Hand (Direkteingabe) und ihre
''' Zusatzzeilen bei einem neuen Projekt, und ihr Preis gleich nach dem Öffnen.
''' </summary>
Public Class KalkulationGesamtpreisTest

    Private Shared Function stueckliste() As Galnelio.Stueckliste.BillOfMaterialsListe
        Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
        l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 20D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "M-210", .Preis = 210D}, 1))
        Dim l_Listen As New Galnelio.Stueckliste.BillOfMaterialsListe
        l_Listen.addStueckliste(l_Liste)
        Return l_Listen
    End Function

    ''' <summary>
    ''' 20 Module zu 210 EUR und, wie Direkteingabe sie in die Differenzliste legt, 2 Wechselrichter zu 900 EUR von Hand:
    ''' 4.200 + 1.800 = 6.000 EUR (vorher rechnete die Summe nur die berechnete Liste, 4.200 EUR).
    ''' </summary>
    <Fact>
    Public Sub Preis_rechnet_die_Artikel_von_Hand_mit()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.StueckListe = stueckliste()
            ModPVscout.g_projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 2D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "WR-8", .Preis = 900D}, -1))
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)
                l_Seite.setAktiv()
                Assert.Equal(6000D, Decimal.Parse(l_Seite.lbl_value13.Text))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Die Zusatzzeile Montage 750 EUR, die Seite verlassen (ans Projekt), ein neues Projekt, und das Speichern der Seiten
    ''' (saveMainFrame gibt jede Seite ans Projekt): das neue Projekt hält keine Montage (vorher ließ das leere ResetMe die
    ''' Zeile in den Feldern, und das Speichern gab sie dem neuen Projekt).
    ''' </summary>
    <Fact>
    Public Sub Zusatzzeilen_gehen_nicht_ins_naechste_Projekt()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.StueckListe = stueckliste()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)
                l_Seite.setAktiv()
                l_Seite.box_text3.Text = "Montage"
                l_Seite.box_value3.Text = "750"
                l_Seite.setDeaktiv()
                Assert.Equal("Montage", ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(1)(0))

                ModPVscout.g_projekt = New Projekt()
                l_Seite.SaveMe()
                Assert.DoesNotContain(ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen.Values, Function(p_Zeile) p_Zeile(0) = "Montage")
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ein Speicher von Hand (SP-10 x 3, beim Hinzufügen 0 EUR) und sein Preis in den Angebotsdaten danach (420 EUR, wie
    ''' schreibeDbPreiseInDB ihn hinterlässt): die Zeile trägt ihn, 4.200 + 3 x 420 = 5.460 EUR (vorher blieb sie 0 EUR).
    ''' </summary>
    <Fact>
    Public Sub Artikel_von_Hand_traegt_den_Preis_der_Angebotsdaten()
        Dim lizenz As Reflection.FieldInfo = GetType(ModMelvaToLizenz).GetField("m_Lizenz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim preise As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_DbPreise", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim lizenzVorher As Object = lizenz.GetValue(Nothing)
        Dim preiseVorher As Object = preise.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                lizenz.SetValue(Nothing, New Galnelio.Lizenz.Lizenz() With {.SoftwareLevel = 5})
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Daecherliste.Clear()
                ModPVscout.g_projekt.StueckListe = stueckliste()
                ModPVscout.g_projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
                ModPVscout.g_projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 3D, 1D, New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-10"}, -1))
                preise.SetValue(Nothing, New List(Of Galnelio.DbPreise) From {New Galnelio.DbPreise With {.Artikelnummer = "SP-10", .Preis = 420D}})
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                    l_Hauptfenster.addHandlers(l_Seite)
                    l_Seite.setAktiv()
                    Assert.Equal(5460D, Decimal.Parse(l_Seite.lbl_value13.Text))
                End Using
            Finally
                lizenz.SetValue(Nothing, lizenzVorher)
                preise.SetValue(Nothing, preiseVorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Ein Projekt mit Auslegung, gespeichert und geöffnet (OpenProject), während die Kalkulation gezeigt wird: sie zeigt
    ''' gleich seinen Preis (vorher hielt die Datei die berechnete Stückliste nicht, das Neuladen der Seiten brach vor den
    ''' Stücklistenseiten ab, und die Seite zeigte bis zum Zeigen der Direkteingabe nur die Zusatzzeilen, hier 0 EUR).
    ''' </summary>
    <Fact>
    Public Sub Preis_gleich_nach_dem_Oeffnen()
        Dim lizenz As Reflection.FieldInfo = GetType(ModMelvaToLizenz).GetField("m_Lizenz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim preise As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_DbPreise", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim lizenzVorher As Object = lizenz.GetValue(Nothing)
        Dim preiseVorher As Object = preise.GetValue(Nothing)
        Try
            lizenz.SetValue(Nothing, New Galnelio.Lizenz.Lizenz() With {.SoftwareLevel = 5})
            VerkabelungTest.planeBisVerkabelung(False,
                Sub(hauptfenster As FrmMain)
                    ' die Wechselrichter mit einem Preis der Angebotsdaten (StuecklistePreisWechselrichterTest)
                    preise.SetValue(Nothing, ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True).Items.Where(Function(z) TypeOf z.Artikel Is PVscout.Artikel.Wechselrichter).Select(Function(z) New Galnelio.DbPreise With {.Artikelnummer = z.Artikel.Artikelnummer, .Preis = 1600D}).ToList())
                    ModPVscout.reloadDatenbanken()
                    Dim l_Preis As Decimal = ModPVscout.g_projekt.calcStuecklisteGesamtpreis(-1, -1, True)
                    Assert.True(l_Preis > 0D)
                    Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Kalkulation_" & Guid.NewGuid().ToString("N") & ".pvs")
                    Try
                        Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                        ' geöffnet, während die Kalkulation gezeigt wird, und sie wieder gewählt
                        hauptfenster.ShowUserCtrl("Preiskalkulation", False)
                        ModPVscout.g_projekt = New Projekt()
                        StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False))
                        hauptfenster.ShowUserCtrl("Preiskalkulation", False)
                        Assert.Equal(Math.Round(l_Preis, 2), Decimal.Parse(CType(hauptfenster.AktivesModul, GUI.Warenkorb.UserPreiskalkulation_PVscout).lbl_value13.Text))
                    Finally
                        IO.File.Delete(l_Datei)
                    End Try
                End Sub)
        Finally
            lizenz.SetValue(Nothing, lizenzVorher)
            preise.SetValue(Nothing, preiseVorher)
            ModPVscout.reloadDatenbanken()
        End Try
    End Sub

    ''' <summary>
    ''' Eine Schiene des Calnovia-Gestells mit altem Preis: die Kalkulation nimmt beim Zeigen den Preis der Calnovia-Tabelle
    ''' ins Gestell des Dachs (vorher ging die neue Schiene nur in eine Variable, das Gestell behielt den alten Preis).
    ''' </summary>
    <Fact>
    Public Sub Schiene_des_Gestells_nimmt_den_Preis_der_Tabelle()
        CalnoviaSchraegdachTest.MitCalnoviaTabellen(
            Sub()
                Using l_Start As New Programmstart()
                    Dim l_Tabelle As Calnovia.Artikel.Schiene = ModDatenbankCalnovia.getDatabaseSchieneCalnovia("41337")
                    Dim l_Alt As Calnovia.Artikel.Schiene = DirectCast(l_Tabelle.Clone(), Calnovia.Artikel.Schiene)
                    l_Alt.Preis = l_Tabelle.Preis + 10
                    Dim l_Basis As New PVscout.BaseGestellsystem.Calnovia With {.Schiene1 = l_Alt}
                    ModPVscout.g_projekt = New Projekt()
                    ModPVscout.g_projekt.Daecherliste.Clear()
                    ModPVscout.g_projekt.Daecherliste.Add(New PVscout.Dachzeichnung.DatenDachzeichnung With {.BaseGestellsystem = l_Basis})
                    ModPVscout.g_projekt.StueckListe = stueckliste()
                    Using l_Hauptfenster As New FrmMain()
                        ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                        Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                        l_Hauptfenster.addHandlers(l_Seite)
                        l_Seite.setAktiv()
                        Assert.Equal(l_Tabelle.Preis, l_Basis.Schiene1.Preis)
                    End Using
                End Using
            End Sub)
    End Sub

End Class
