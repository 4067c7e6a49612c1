Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Editoren unter Bearbeiten → Datenbanken (ModPVscout.21/23): Wechselrichter, Kunden und
''' Ansprechpartner. Jeder wird angelegt, wie sein Handler in ModPVscout es tut, und mit dessen
''' Speichern-Handlern verbunden; was die Speichern-Schaltfläche des Editors sichert, steht in der
''' Benutzerdatenbank, die das Programm beim nächsten Start liest.
''' </summary>
Public Class DatenbankEditorTest

    ''' <summary>Hängt die private Methode p_Methode von ModPVscout an das Ereignis p_Ereignis des Editors, wie der Handler es tut.</summary>
    Private Shared Sub anmelden(ByVal p_Editor As Object, ByVal p_Ereignis As String, ByVal p_Methode As String)
        Dim l_Ereignis As EventInfo = p_Editor.GetType().GetEvent(p_Ereignis)
        l_Ereignis.AddEventHandler(p_Editor, [Delegate].CreateDelegate(l_Ereignis.EventHandlerType, GetType(ModPVscout).GetMethod(p_Methode, BindingFlags.NonPublic Or BindingFlags.Static)))
    End Sub

    ''' <summary>Führt p_Schritt aus und stellt danach die Benutzerdatenbank der Liste von T wieder her, wie sie war.</summary>
    Private Shared Sub mitBenutzerdatenbank(Of T)(ByVal p_Schritt As Action)
        Dim l_Datei As String = Galnelio.Helper.XML.Serialisation(Of List(Of T)).getDateinameMitPfad(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), GetType(List(Of T)))
        Dim l_Vorher As Byte() = If(File.Exists(l_Datei), File.ReadAllBytes(l_Datei), Nothing)
        ' jeder Schritt beginnt mit leerer Benutzerdatenbank, was immer dieser Rechner dort schon hat
        File.Delete(l_Datei)
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Start As New Startzustand()
        Try
            ' der Tooltip, den Main vor dem Hauptfenster anlegt (die Schaltflächen der Editoren setzen ihn)
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            p_Schritt()
        Finally
            l_Start.Dispose()
            ModPVscout.g_infoTip = l_Tip
            If l_Vorher Is Nothing Then
                File.Delete(l_Datei)
            Else
                File.WriteAllBytes(l_Datei, l_Vorher)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Ein neuer Wechselrichter mit seinen Pflichtfeldern, mit "Speichern" gesichert, geht über
    ''' schreibeWRInBenutzerDatenbank an schreibeBenutzerWRInDB und steht in der Benutzerdatenbank,
    ''' die getBenuterWRDatabase liest.
    ''' </summary>
    <Fact>
    Public Sub NeuerWechselrichter_NachNeustartInDerDatenbank()
        mitBenutzerdatenbank(Of PVscout.Artikel.Wechselrichter)(
            Sub()
                Dim l_Name As String = "WR " & Guid.NewGuid().ToString("N")
                ' wie g_dlgMain_SetzeDatenbankenWechselrichter
                Dim l_Frm As New FrmWechselrichter(Nothing, "", ModPVscout.getBenuterWRDatabase(), New List(Of PVscout.Artikel.Wechselrichter), New PVscout.Artikel.Wechselrichter, Function(p_Text) p_Text)
                anmelden(l_Frm, "schreibeWRInBenutzerDatenbank", "schreibeBenutzerWRInDB")
                l_Frm.txtBezeichnung.Text = l_Name
                l_Frm.txtHersteller.Text = "Hersteller W21"
                For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {l_Frm.txtPacNenn, l_Frm.txtEingangsspannungMin, l_Frm.txtEingangsspannungMax, l_Frm.txtEingangsspannungMPPmin, l_Frm.txtAusgangsspannung, l_Frm.txtNennspannungMax, l_Frm.txtFrequenz, l_Frm.txtMaxWirkungsgrad}
                    l_Feld.Text = "50"
                Next
                l_Frm.txtAnzahlMPPI.Text = "2"

                l_Frm.buSave.PerformClick()

                Assert.Contains(l_Name, ModPVscout.getBenuterWRDatabase().Select(Function(p_WR) p_WR.ArtikelText.Bezeichnung))
                ' ohne größte MPP-Leistung bleiben die Tracker erhalten
                Assert.Equal(2, ModPVscout.getBenuterWRDatabase().First(Function(p_WR) p_WR.ArtikelText.Bezeichnung = l_Name).MPPTrackerMPPI)
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein neuer Kunde, auf der Seite "Bearbeiten" eingegeben und mit "Speichern" gesichert, geht
    ''' über schreibeKundendatenInBenutzerDatenbank an schreibeBenutzerKundendatenInDB und steht in
    ''' der Benutzerdatenbank, die getBenuterKundendatenDatabase liest.
    ''' </summary>
    <Fact>
    Public Sub NeuerKunde_NachNeustartInDerDatenbank()
        mitBenutzerdatenbank(Of Galnelio.Kontakt.Kundendaten)(
            Sub()
                Dim l_Nummer As String = Guid.NewGuid().ToString("N")
                ' wie g_dlgMain_SetzeDatenbankenKundendaten
                Dim l_Frm As New FrmKundendaten(Nothing, "", ModPVscout.getBenuterKundendatenDatabase(), Function(p_Text) p_Text)
                anmelden(l_Frm, "schreibeKundendatenInBenutzerDatenbank", "schreibeBenutzerKundendatenInDB")
                l_Frm.userRegisterkarten.setAktive("TAB_EDIT")
                l_Frm.tbNachname.Text = "Berg"
                l_Frm.tbVorname.Text = "Eva"
                l_Frm.mbKundennummer.Text = l_Nummer

                l_Frm.buSave.PerformClick()

                Assert.Contains(l_Nummer, ModPVscout.getBenuterKundendatenDatabase().Select(Function(p_Kunde) p_Kunde.Kundennummer))
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein neuer Ansprechpartner, mit "Speichern" gesichert, geht über
    ''' SchreibeAnsprechpartnerListeInBenutzerDatenbank an schreibeBenutzerAnsprechpartnerListeInDB
    ''' und steht in der Benutzerdatenbank, die getBenuterAnsprechpartnerDatabase liest.
    ''' </summary>
    <Fact>
    Public Sub NeuerAnsprechpartner_NachNeustartInDerDatenbank()
        mitBenutzerdatenbank(Of Galnelio.Kontakt.Ansprechpartner)(
            Sub()
                Dim l_Name As String = "Berg" & Guid.NewGuid().ToString("N")
                ' wie g_dlgMain_SetzeDatenbankenAnsprechpartner
                Dim l_Frm As New FrmAnsprechpartner(Nothing, "", ModPVscout.getBenuterAnsprechpartnerDatabase(), Function(p_Text) p_Text, True)
                anmelden(l_Frm, "SchreibeAnsprechpartnerListeInBenutzerDatenbank", "schreibeBenutzerAnsprechpartnerListeInDB")
                l_Frm.userRegisterkarten.setAktive("TAB_EDIT")
                l_Frm.labNachName.Text = l_Name
                l_Frm.labVorName.Text = "Eva"

                l_Frm.buSave.PerformClick()

                Assert.Contains(ModPVscout.getBenuterAnsprechpartnerDatabase(), Function(p_Partner) p_Partner.getName().Contains(l_Name))
            End Sub)
    End Sub

    ''' <summary>
    ''' Bearbeiten → Datenbanken im Hauptfenster: die Menüpunkte für Speicher, Wechselrichter, Kunden
    ''' und Ansprechpartner zeigen ihren Editor (er wird geschlossen, wie ein Benutzer ihn schließt).
    ''' </summary>
    <Fact>
    Public Sub EditorenOeffnenAusDemMenue()
        Dim l_AltFenster As FrmMain = ModPVscout.g_dlgMain
        Dim l_AltProjekt As Projekt = ModPVscout.g_projekt
        Dim l_AltFirma As FirmenEinstellungen = ModPVscout.c_FirmenEinstellungen
        Dim l_AltTip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_AltSettings As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Navigation As FieldInfo = GetType(ModPVscout).GetField("navigationsItemListe", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltNavigation As Object = l_Navigation.GetValue(Nothing)
        Dim l_Gezeigt As New List(Of String)
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            ' the start reads the settings (EinstellungenEinlesen) before it builds the main window
            If l_AltSettings Is Nothing Then ModPVscout.g_SettingsApplication = New Galnelio.Settings
            l_Navigation.SetValue(Nothing, Nothing)
            Assert.True(ModPVscout.HauptfensterAnlegen())
            Using l_Schliessen As New System.Windows.Forms.Timer With {.Interval = 200}
                AddHandler l_Schliessen.Tick, Sub()
                                                  For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                      If l_Form.Modal Then
                                                          l_Gezeigt.Add(l_Form.GetType().Name)
                                                          l_Form.Close()
                                                      End If
                                                  Next
                                              End Sub
                l_Schliessen.Start()
                For Each l_Punkt As System.Windows.Forms.ToolStripMenuItem In {ModPVscout.g_dlgMain.mIBearbeitenDatenbankenPVSpeicher, ModPVscout.g_dlgMain.mIBearbeitenDatenbankenWechselrichter, ModPVscout.g_dlgMain.mIBearbeitenDatenbankenKundendaten, ModPVscout.g_dlgMain.mIBearbeitenDatenbankenAnsprechpartner}
                    l_Punkt.PerformClick()
                Next
            End Using
            Assert.Equal({"FrmPVSpeicher", "FrmWechselrichter", "FrmKundendaten", "FrmAnsprechpartner"}, l_Gezeigt)
        Finally
            If ModPVscout.g_dlgMain IsNot Nothing AndAlso ModPVscout.g_dlgMain IsNot l_AltFenster Then ModPVscout.g_dlgMain.Dispose()
            ModPVscout.g_dlgMain = l_AltFenster
            ModPVscout.g_projekt = l_AltProjekt
            ModPVscout.c_FirmenEinstellungen = l_AltFirma
            ModPVscout.g_infoTip = l_AltTip
            ModPVscout.g_SettingsApplication = l_AltSettings
            l_Navigation.SetValue(Nothing, l_AltNavigation)
        End Try
    End Sub

    ''' <summary>
    ''' Ein neues PV-Modul (400 W, 1722 x 1134 mm, Voc 37 V), auf der Seite "Bearbeiten" mit seinen Pflichtfeldern
    ''' eingegeben und mit "Speichern" gesichert, geht über schreibePVModuleListeInBenutzerDatenbank an
    ''' schreibeBenutzerModulListeInDB und steht nach reloadDatenbanken (wie beim nächsten Start) in getPVModulDatabase.
    ''' </summary>
    <Fact>
    Public Sub NeuesPVModul_NachNeustartInDerDatenbank()
        Dim l_Cache As FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltCache As Object = l_Cache.GetValue(Nothing)
        Try
            mitBenutzerdatenbank(Of Galnelio.Artikel.PVModul)(
                Sub()
                    Dim l_Nummer As String = Guid.NewGuid().ToString("N").Substring(0, 20)
                    ' wie g_dlgMain_SetzeDatenbankenPVModule
                    Dim l_Frm As New FrmPVModule(Nothing, "", ModPVscout.getBenuterPVModulDatabase(), New List(Of Galnelio.Artikel.PVModul), New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
                    anmelden(l_Frm, "schreibePVModuleInBenutzerDatenbank", "schreibeBenutzerModulInDB")
                    anmelden(l_Frm, "schreibePVModuleListeInBenutzerDatenbank", "schreibeBenutzerModulListeInDB")
                    l_Frm.userRegisterkarten.setAktive("TAB_EDIT")
                    l_Frm.tb_Artikelnummer.Text = l_Nummer
                    l_Frm.tb_Hersteller.Text = "Hersteller W21"
                    l_Frm.tb_Beschreibung_DE.Text = "Modul 400"
                    For Each l_Wert As KeyValuePair(Of Galnelio.Controls.TextBoxDescValueUnitLanguage, String) In New Dictionary(Of Galnelio.Controls.TextBoxDescValueUnitLanguage, String) From {
                            {l_Frm.tb_Pmpp, "400"}, {l_Frm.tb_Umpp, "31"}, {l_Frm.tb_Impp, "12.9"}, {l_Frm.tb_Uoc, "37"}, {l_Frm.tb_Isc, "13.6"},
                            {l_Frm.tb_TKUoc, "-0.1"}, {l_Frm.tb_TKUmpp, "-0.11"}, {l_Frm.tb_UmaxSystem, "1000"},
                            {l_Frm.tb_Laenge, "1722"}, {l_Frm.tb_Breite, "1134"}, {l_Frm.tb_Dicke, "30"}, {l_Frm.tb_Gewicht, "21"}}
                        l_Wert.Key.Text = l_Wert.Value
                    Next

                    ' die Speichern-Schaltfläche steht auf der Seite "Bearbeiten"
                    Assert.Same(l_Frm.pEdit, l_Frm.buSave.Parent)
                    l_Frm.buSave.PerformClick()

                    ModPVscout.reloadDatenbanken()
                    Dim l_Modul As Galnelio.Artikel.PVModul = ModPVscout.getPVModulDatabase().Single(Function(p_Modul) p_Modul.Artikelnummer = l_Nummer)
                    Assert.Equal(37D, l_Modul.Uoc_V)
                End Sub)
        Finally
            l_Cache.SetValue(Nothing, l_AltCache)
        End Try
    End Sub

    ''' <summary>
    ''' Dasselbe Modul (gleicher Hersteller, gleiche Bezeichnung) ein zweites Mal gespeichert: getBenutzerPVModul meldet
    ''' es als schon vorhanden (Nothing); die Benutzerdatenbank behält es einmal und bleibt beim nächsten Start lesbar.
    ''' </summary>
    <Fact>
    Public Sub DoppeltesPVModul_WirdNichtNochmalGespeichert()
        mitBenutzerdatenbank(Of Galnelio.Artikel.PVModul)(
            Sub()
                Dim l_Hersteller As String = "Hersteller " & Guid.NewGuid().ToString("N")
                Dim l_Frm As New FrmPVModule(Nothing, "", ModPVscout.getBenuterPVModulDatabase(), New List(Of Galnelio.Artikel.PVModul), New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
                anmelden(l_Frm, "schreibePVModuleInBenutzerDatenbank", "schreibeBenutzerModulInDB")
                anmelden(l_Frm, "schreibePVModuleListeInBenutzerDatenbank", "schreibeBenutzerModulListeInDB")
                l_Frm.tb_Hersteller.Text = l_Hersteller
                l_Frm.tb_Beschreibung_DE.Text = "Modul 400"
                For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {l_Frm.tb_Pmpp, l_Frm.tb_Umpp, l_Frm.tb_Impp, l_Frm.tb_Uoc, l_Frm.tb_Isc, l_Frm.tb_TKUoc, l_Frm.tb_TKUmpp, l_Frm.tb_UmaxSystem, l_Frm.tb_Laenge, l_Frm.tb_Breite, l_Frm.tb_Dicke, l_Frm.tb_Gewicht}
                    l_Feld.Text = "1"
                Next

                l_Frm.buSave.PerformClick()
                l_Frm.buSave.PerformClick()

                Assert.Single(ModPVscout.getBenuterPVModulDatabase(), Function(p_Modul) p_Modul.Hersteller = l_Hersteller)
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein leeres Pflichtfeld (Leerlaufspannung Uoc) weist "Speichern" im PV-Modul-Editor ab: checkPflichteingaben
    ''' färbt das Feld rot, nichts geht an die Benutzerdatenbank.
    ''' </summary>
    <Fact>
    Public Sub PVModulOhneUoc_WirdAbgewiesen()
        mitBenutzerdatenbank(Of Galnelio.Artikel.PVModul)(
            Sub()
                Dim l_Frm As New FrmPVModule(Nothing, "", New List(Of Galnelio.Artikel.PVModul), New List(Of Galnelio.Artikel.PVModul), New Galnelio.Artikel.PVModul, Function(p_Text) p_Text)
                Dim l_Geschrieben As Integer = 0
                AddHandler l_Frm.schreibePVModuleListeInBenutzerDatenbank, Sub(p_Sender, p_Liste) l_Geschrieben += 1
                AddHandler l_Frm.schreibePVModuleInBenutzerDatenbank, Sub(p_Sender, p_Modul) l_Geschrieben += 1
                For Each l_Feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In {l_Frm.tb_Pmpp, l_Frm.tb_Umpp, l_Frm.tb_Impp, l_Frm.tb_Isc, l_Frm.tb_TKUoc, l_Frm.tb_TKUmpp, l_Frm.tb_UmaxSystem, l_Frm.tb_Laenge, l_Frm.tb_Breite, l_Frm.tb_Dicke, l_Frm.tb_Gewicht}
                    l_Feld.Text = "1"
                Next

                l_Frm.buSave.PerformClick()

                Assert.Equal(0, l_Geschrieben)
                Assert.Equal(System.Drawing.Color.Red, l_Frm.tb_Uoc.BackColor)
                Assert.Equal(System.Drawing.Color.White, l_Frm.tb_Umpp.BackColor)
            End Sub)
    End Sub

End Class
