Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports System.IO

''' <summary>
''' Bearbeiten > Datenbanken > PV-Module (FrmPVModule, wie ModPVscout.21 ihn anlegt): eigene Module, Kopien, Suche.
''' </summary>
Public Class PVModulEditorTest
    ' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt): die Kopie eines mitgelieferten Moduls
    ' über die Kopierliste und ihren Knopf (FrmPVModule.2 buEditNichtEigeneModul_Click).
    ''' <summary>
    ''' Die Zeile eines mitgelieferten Moduls in der Kopierliste gewählt schaltet ihren Knopf ein; sein Klick zeigt
    ''' eine Kopie mit "Kopie"-Zusatz und Zähler in der Maske, als neues Modul; das mitgelieferte bleibt, wie es war.
    ''' </summary>
    <Fact>
    Public Sub KopieEinesMitgeliefertenModuls_StehtInDerMaske()
        Dim l_Kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Dim l_Tip As ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_infoTip = New ToolTip()
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
            Dim l_Modul As New Galnelio.Artikel.PVModul() With {.Hersteller = "Hersteller B4", .BenutzerName = "Lieferant", .Pmpp = 410D}
            l_Modul.Bezeichnung.Text_DE = "Modul B4"
            Dim l_Frm As New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul), New List(Of Galnelio.Artikel.PVModul) From {l_Modul}, New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)

            ' Monos ListView meldet gewählte Zeilen erst mit Fenster-Handle (im Dialog hat die Liste eins, sobald er sie zeigt)
            l_Frm.lvListeCopy.Handle.ToString()
            l_Frm.lvListeCopy.Items(0).Selected = True
            Assert.True(l_Frm.buEditNichtEigeneModul.Enabled)
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm.buEditNichtEigeneModul, {EventArgs.Empty})

            Assert.Equal("Modul B4" & ModLanguage.getLanguageStringStatic(83780) & "1", l_Frm.tb_Beschreibung_DE.Text)
            Assert.Equal(410D, l_Frm.tb_Pmpp.getValueAsDecimal(0))
            Assert.Equal("Modul B4", l_Modul.Bezeichnung.Text_DE)
            Assert.Null(GetType(FrmPVModule).GetField("m_aktuelzuEditierendesPvModul", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Frm))
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            Threading.Thread.CurrentThread.CurrentUICulture = l_Kultur
        End Try
    End Sub

    ' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt) auf dem Bildschirm: die Felder, Listen und Knöpfe,
    ' die der Code liest, sind die, die InitializeComponent auf die Seiten stellt.

    ''' <summary>
    ''' Ein eigenes Modul in der Übersicht gewählt und "Bearbeiten" geklickt steht mit Hersteller in der Maske der Seite
    ''' "Bearbeiten"; dort ist "Speichern" eingeschaltet, und das geänderte Modul steht einmal, mit Hersteller, in der
    ''' Benutzerdatenbank.
    ''' </summary>
    <Fact>
    Public Sub EigenesModulGeaendert_StehtGeaendertInDerDatenbank()
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of Galnelio.Artikel.PVModul)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Dim l_Frm As FrmPVModule = Nothing
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Dim l_Nummer As String = Guid.NewGuid().ToString("N").Substring(0, 20)
            Dim l_Modul As New Galnelio.Artikel.PVModul() With {.Artikelnummer = l_Nummer, .Hersteller = "Hersteller C1", .Pmpp = 400D, .Umpp_V = 31D, .Impp_A = 12.9D,
                .Uoc_V = 37D, .Isc_A = 13.6D, .TK_Uoc_VproK = -0.1D, .TK_Umpp_VproK = -0.11D, .UmaxSystem_V = 1000D, .Laenge = 1722D, .Breite = 1134D, .Dicke_mm = 30D, .Gewicht = 21D}
            l_Modul.Bezeichnung.Text_DE = "Modul C1"
            l_Frm = New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul) From {l_Modul}, New List(Of Galnelio.Artikel.PVModul), New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
            Dim l_Ereignis As EventInfo = GetType(FrmPVModule).GetEvent("schreibePVModuleListeInBenutzerDatenbank")
            l_Ereignis.AddEventHandler(l_Frm, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod("schreibeBenutzerModulListeInDB", BindingFlags.NonPublic Or BindingFlags.Static)))
            l_Frm.Show()

            l_Frm.lvListeOverview.Items(0).Selected = True
            l_Frm.buEdit.PerformClick()
            l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pEdit))
            Assert.Equal("Hersteller C1", l_Frm.tb_Hersteller.Text)
            Assert.True(l_Frm.buSave.Enabled)
            l_Frm.tb_Pmpp.Text = "405"
            l_Frm.buSave.PerformClick()

            Dim l_Gespeichert As Galnelio.Artikel.PVModul = ModPVscout.getBenuterPVModulDatabase().Single(Function(p_Modul) p_Modul.Artikelnummer = l_Nummer)
            Assert.Equal(405D, l_Gespeichert.Pmpp)
            Assert.Equal("Hersteller C1", l_Gespeichert.Hersteller)
        Finally
            If l_Frm IsNot Nothing Then l_Frm.Dispose()
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then
                File.Delete(l_Datei)
            Else
                File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

    ' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt): die Suche der Kopierseite (FrmPVModule.6).

    ''' <summary>
    ''' Enter im Suchfeld der Kopierseite sucht in den mitgelieferten Modulen: die Kopierliste zeigt nur das Modul,
    ''' dessen Hersteller den Suchtext enthält.
    ''' </summary>
    <Fact>
    Public Sub SucheKopierseite_ZeigtNurTreffer()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Dim l_Frm As FrmPVModule = Nothing
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Dim l_Mitgeliefert As New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul() With {.Artikelnummer = "F8-1", .Hersteller = "Alphasol"},
                New Galnelio.Artikel.PVModul() With {.Artikelnummer = "F8-2", .Hersteller = "Betawatt"}}
            l_Frm = New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul), l_Mitgeliefert, New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
            l_Frm.Show()
            Assert.Equal(2, l_Frm.lvListeCopy.Items.Count)

            l_Frm.upSuche.tb_Suchobjekt.Text = "watt"
            GetType(System.Windows.Forms.Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm.upSuche.tb_Suchobjekt, {New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Enter)})

            Assert.Equal(1, l_Frm.lvListeCopy.Items.Count)
            Assert.Equal("Betawatt", l_Frm.lvListeCopy.Items(0).SubItems(2).Text)
        Finally
            If l_Frm IsNot Nothing Then l_Frm.Dispose()
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

    ' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt) ohne gewählte Zeile: Löschen und Kopieren der
    ' Übersicht (FrmPVModule.3), Bearbeiten (FrmPVModule.4) und der Knopf der Kopierseite (FrmPVModule.2).

    ''' <summary>
    ''' Ohne gewählte Zeile tun Löschen, Kopieren, Bearbeiten und der Kopierknopf der Kopierseite nichts; die eigenen
    ''' Module bleiben, wie sie waren (vorher warf der Zugriff auf die erste gewählte Zeile).
    ''' </summary>
    <Fact>
    Public Sub OhneGewaehlteZeile_TunDieKnoepfeNichts()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Dim l_Frm As FrmPVModule = Nothing
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Dim l_Eigenes As New Galnelio.Artikel.PVModul() With {.Artikelnummer = "G6-1", .Hersteller = "Hersteller G6"}
            l_Eigenes.Bezeichnung.Text_DE = "Modul G6"
            Dim l_Mitgeliefert As New Galnelio.Artikel.PVModul() With {.Artikelnummer = "G6-2", .Hersteller = "Hersteller G7", .BenutzerName = "Lieferant"}
            Dim l_Eigene As New List(Of Galnelio.Artikel.PVModul) From {l_Eigenes}
            l_Frm = New FrmPVModule(Nothing, "", l_Eigene, New List(Of Galnelio.Artikel.PVModul) From {l_Mitgeliefert}, New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
            l_Frm.Show()
            l_Frm.dgvPVModule.ClearSelection()
            ' die Kopierliste mit Fenster-Handle, wie der Dialog sie auf der Kopierseite zeigt
            l_Frm.lvListeCopy.Handle.ToString()
            Assert.Equal(0, l_Frm.lvListeOverview.SelectedItems.Count)
            Assert.Equal(0, l_Frm.lvListeCopy.SelectedItems.Count)

            Dim l_OnClick As MethodInfo = GetType(System.Windows.Forms.Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' die Kopierseite schaltet ihren Knopf ein, auch ohne gewählte Zeile (p_Copy)
            l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pCopy))
            Assert.True(l_Frm.buEditNichtEigeneModul.Enabled)
            l_OnClick.Invoke(l_Frm.buEditNichtEigeneModul, {EventArgs.Empty})
            ' die Übersicht schaltet Löschen und Kopieren ein, auch ohne gewählte Zeile (p_Overview)
            l_Frm.userRegisterkarten.setAktive(NameOf(l_Frm.pOverview))
            Assert.True(l_Frm.buLoeschen.Enabled)
            Assert.True(l_Frm.buCopy.Enabled)
            For Each l_Knopf As System.Windows.Forms.Control In New System.Windows.Forms.Control() {l_Frm.buLoeschen, l_Frm.buCopy, l_Frm.buEdit}
                l_OnClick.Invoke(l_Knopf, {EventArgs.Empty})
            Next

            Assert.Same(l_Eigenes, l_Eigene.Single())
            Assert.Equal("Modul G6", l_Eigenes.Bezeichnung.Text_DE)
        Finally
            If l_Frm IsNot Nothing Then l_Frm.Dispose()
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

    ' Der PV-Modul-Editor (FrmPVModule, wie ModPVscout.21 ihn anlegt): das Modul aus der Maske (FrmPVModule.7, wie
    ' "Speichern" es liest).

    ''' <summary>
    ''' Ohne Wirkungsgrad und mit leerer Breite liest "Speichern" das Modul aus der Maske; der Wirkungsgrad bleibt ungesetzt
    ''' (vorher warf die Berechnung aus Impp, Umpp und Fläche die Division durch null).
    ''' </summary>
    <Fact>
    Public Sub OhneWirkungsgradUndBreite_LiestDasModulAusDerMaske()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Dim l_Frm As FrmPVModule = Nothing
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            l_Frm = New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul), New List(Of Galnelio.Artikel.PVModul), New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
            l_Frm.tb_Impp.Text = "9"
            l_Frm.tb_Umpp.Text = "33"
            l_Frm.tb_Laenge.Text = "1700"
            l_Frm.tb_Breite.Text = ""
            l_Frm.tb_EtaSTC.Text = ""

            Dim l_Modul As Galnelio.Artikel.PVModul = CType(GetType(FrmPVModule).GetMethod("getBenutzerPVModul", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm, Nothing), Galnelio.Artikel.PVModul)

            Assert.Equal(1700D, l_Modul.Laenge)
            Assert.Equal(0D, l_Modul.Wirkungsgrad)
        Finally
            If l_Frm IsNot Nothing Then l_Frm.Dispose()
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
        End Try
    End Sub

End Class
