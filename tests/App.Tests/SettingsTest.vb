Imports System.IO
Imports System.Xml
Imports Xunit

Public Class SettingsTest

    ''' <summary>
    ''' Die Einstellungen (Settings.xml) gehen beim Speichern vollständig hinaus und kommen beim
    ''' nächsten Start wieder: der Sonnenstandsalgorithmus (als sein Typ), Texte (die Proxy-Adresse)
    ''' und die Werte nach ihnen.
    ''' </summary>
    <Fact>
    Public Sub Einstellungen_kommen_nach_dem_Speichern_wieder()
        Dim einstellungen As New Galnelio.Settings()
        einstellungen.VerschattungSonnenstandsalgorithmus = New Galnelio.Verschattung.Sonnenstandsalgorithmus.SUNAE()
        einstellungen.ProxyServerAdresse = "proxy.local"
        einstellungen.ProxyServerBenutzer = "planer"

        Dim text As New StringWriter()
        Using schreiber As XmlWriter = XmlWriter.Create(text)
            schreiber.WriteStartElement("Settings")
            einstellungen.WriteXml(schreiber)
            schreiber.WriteEndElement()
        End Using

        Dim gelesen As New Galnelio.Settings()
        Using leser As XmlReader = XmlReader.Create(New StringReader(text.ToString()))
            leser.MoveToContent()
            gelesen.ReadXml(leser)
        End Using

        Assert.Equal("proxy.local", gelesen.ProxyServerAdresse)
        Assert.Equal("planer", gelesen.ProxyServerBenutzer)
        Assert.IsType(Of Galnelio.Verschattung.Sonnenstandsalgorithmus.SUNAE)(gelesen.VerschattungSonnenstandsalgorithmus)
    End Sub

    ''' <summary>
    ''' Einstellungen > Programm ohne Standortliste: der Dialog, angelegt und gefüllt wie
    ''' ModPVscout.zeigeProgrammEinstellungenAn es tut (init schreibt auch die leere Standortauswahl),
    ''' gibt beim OK (readApplicationSettings) den gezeigten Datenbankpfad an die Einstellungen.
    ''' </summary>
    <Fact>
    Public Sub Programmeinstellungen_ohneStandortliste_gespeichert()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            Using l_Dlg As New FrmProgrammSetting(Nothing, "")
                l_Dlg.init(ModPVscout.g_SettingsApplication, AddressOf ModPVscout.ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, ModPVscout.getLieferantenVonEinerKonplettenID(ModPVscout.g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), "")
                l_Dlg.tbPfadDB.Text = "/tmp/zentral"
                l_Dlg.readApplicationSettings(ModPVscout.g_SettingsApplication)
            End Using
            Assert.Equal("/tmp/zentral", ModPVscout.g_SettingsApplication.PathToCentralDB)
        Finally
            l_Start.Dispose()
            ModPVscout.g_SettingsApplication = l_Vorher
        End Try
    End Sub

    ''' <summary>
    ''' Neue Einstellungen geben den Schlüssel der siebten Spalte des Stücklistenexports und den
    ''' Vorgabe-Wechselrichter der Nachverschaltung (vorher fehlte beiden die Vorgabe).
    ''' </summary>
    <Fact>
    Public Sub Neue_Einstellungen_geben_siebte_Spalte_und_Vorgabe_Wechselrichter()
        Dim einstellungen As New Galnelio.Settings()
        Assert.Equal(String.Empty, einstellungen.StuecklistenExportTextKeySpalte7)
        Assert.Null(einstellungen.DefaultWR)
    End Sub

End Class
