Imports Xunit

''' <summary>
''' Speicher, Stückliste und Preiskalkulation (Warenkorb), wie das Hauptfenster sie rechnet.
''' </summary>
Public Class W18WarenkorbTest

    ''' <summary>
    ''' Der Angebotspreis mit Zuschlag (getZusatzzeilenSummeMitAnlagenpreis, den auch der Ausdruck
    ''' nimmt): Stückliste 20 Module zu 100 EUR = 2.000 EUR, 10 % Zuschlag: 2.000 * 1,1 = 2.200 EUR,
    ''' dazu die Zusatzzeile Montage 500 EUR (ohne Zuschlag): 2.700 EUR; ohne Zuschlag 2.500 EUR.
    ''' </summary>
    <Fact>
    Public Sub AngebotspreisMitZuschlagUndZusatzzeile()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Try
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 20D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "M-300", .Preis = 100D}, 1))
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.StueckListe.addStueckliste(l_Liste)
            ModPVscout.g_projekt.Preiskalkulation_Aufschlag = 10D
            ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen = New Dictionary(Of Integer, List(Of String)) From {
                {1, New List(Of String) From {"Montage", "500"}}}

            Assert.Equal(2700D, ModPVscout.getZusatzzeilenSummeMitAnlagenpreis(True, False))
            Assert.Equal(2500D, ModPVscout.getZusatzzeilenSummeMitAnlagenpreis(False, False))
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Sub

    ''' <summary>
    ''' Die Speicherrechnung, wie die Speicherfilter-Seite sie startet (BerechneAkku mit dem
    ''' Erzeugungs- und dem Verbrauchslastgang, Schritte von 60 Minuten): PV 3.000/3.000/0/0 W, Verbrauch
    ''' je 1.000 W, Speicher 1.500 Wh nutzbar. Schritt 1: 1.000 direkt, 1.500 geladen, 500 eingespeist;
    ''' Schritt 2: 1.000 direkt, Speicher voll, 2.000 eingespeist; Schritt 3: 1.000 aus dem Speicher;
    ''' Schritt 4: 500 aus dem Speicher, 500 aus dem Netz. Eigenverbrauch (2.000 + 1.500) / 6.000 =
    ''' 0,5833, Autarkie 3.500 / 4.000 = 0,875, Einspeisung 2,5 kWh, Bezug 0,5 kWh.
    ''' </summary>
    <Fact>
    Public Sub SpeicherEigenverbrauchUndAutarkieFuerFestenLastgang()
        Dim l_Speicher As New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-1", .Energiespeicher = 2000, .Nutzkapazitaet = 1500}
        Dim l_Lastgang As New Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
        l_Lastgang.Werte = Enumerable.Range(0, 4).Select(Function(i) New Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data.Wert(New DateTime(2026, 6, 1, 10 + i, 0, 0), 1000)).ToArray()

        Dim l_Rechnung As New Galnelio.Auslegung.Kombination.BerechneAkku(New Galnelio.Auslegung.Kombination.Data, New List(Of Double) From {3000, 3000, 0, 0},
                                                                          New List(Of Galnelio.Interface.Elektrik.IPvSpeicher) From {l_Speicher}, 60, l_Lastgang, 0, 0, True, 0, True)
        l_Rechnung.Berechne()
        Dim l_Ergebnis = l_Rechnung.getErgebnis(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde)

        Assert.Equal(0.5833, l_Ergebnis.getEigenverbrauchsquote(), 4)
        Assert.Equal(0.875, l_Ergebnis.getAutarkiequote(), 4)
        Assert.Equal(2.5, l_Ergebnis.EingespeistNetz_kWh, 4)
        Assert.Equal(0.5, l_Ergebnis.BezogenNetz_kWh, 4)
        Assert.Same(l_Speicher, l_Ergebnis.PVSpeicher)
    End Sub

    ''' <summary>
    ''' Zuschlag und Rabatt der Preiskalkulation, wie die Projektdatei sie schreibt, kommen beim
    ''' Lesen zurück (vorher schrieb WriteXml sie, ReadXml übersprang sie); die vorher gelesene
    ''' Vorgabe der manuellen Windlast (Decimal.MinValue) bricht das Lesen nicht mehr ab.
    ''' </summary>
    <Fact>
    Public Sub ZuschlagUndRabattKommenAusDerProjektdateiZurueck()
        Dim l_Projekt As New Projekt()
        l_Projekt.Preiskalkulation_Aufschlag = 12.5D
        l_Projekt.Preiskalkulation_Rabatt = 3D
        Dim l_Text As New System.Text.StringBuilder
        Using l_Writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(l_Text)
            l_Writer.WriteStartElement("Projekt")
            l_Projekt.WriteXml(l_Writer)
            l_Writer.WriteEndElement()
        End Using

        Dim l_Gelesen As New Projekt()
        Using l_Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(l_Text.ToString()))
            l_Reader.MoveToContent()
            l_Gelesen.ReadXml(l_Reader)
        End Using

        Assert.Equal(12.5D, l_Gelesen.Preiskalkulation_Aufschlag)
        Assert.Equal(3D, l_Gelesen.Preiskalkulation_Rabatt)
        Assert.Equal(Decimal.MinValue, l_Gelesen.Windgeschwindigkeit_Manuell)
    End Sub

    ''' <summary>
    ''' Die Seite Kalkulation, wie das Hauptfenster sie anbindet: beim Anzeigen holt sie über das
    ''' Hauptfenster die Zusatzzeilen und die Summe des Projekts, beim Speichern gibt sie die
    ''' geänderten Zeilen zurück ins Projekt.
    ''' </summary>
    <Fact>
    Public Sub KalkulationsseiteZeigtUndSpeichertZusatzzeilenDesProjekts()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ' ein Projekt ohne Dach (die Preise der Stückliste frischt die Seite je Dach auf)
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen = New Dictionary(Of Integer, List(Of String)) From {
                {1, New List(Of String) From {"Montage", "500"}}}
            ModPVscout.g_projekt.Preiskalkulation_Summe = 2700D
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.setAktiv()
                Assert.Equal("Montage", l_Seite.box_text3.Text)
                Assert.Equal(2700D, Decimal.Parse(l_Seite.lbl_value13.Text))

                l_Seite.box_text4.Text = "Gerüst"
                l_Seite.SaveMe()
                Assert.Equal("Gerüst", ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(2)(0))
                Assert.Equal("Montage", ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(1)(0))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Die Stückliste eines festen Entwurfs, wie die Stücklistenseite sie neu berechnen lässt
    ''' (Projekt.getStuecklisteByID mit Neuberechnung): ein Dach mit 12 Modulen M-300 zu 300 W, alle
    ''' verschaltet, gibt die Position M-300 mit 12 Stück; zu
    ''' 180 EUR je Modul kostet die Liste 12 * 180 = 2.160 EUR.
    ''' </summary>
    <Fact>
    Public Sub StuecklisteEinesFestenEntwurfs()
        Using l_Start As New W18Start()
            Dim l_Modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Preis = 180D, .Pmpp_W = 300}
            Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung With {.ID = 1, .PVModul = l_Modul, .ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)}
            l_Dach.ListePVModule = Enumerable.Range(0, 12).Select(Function(i) New Galnelio.Dachzeichnung.Data.PVModul With {.IstVerschaltet = True}).ToList()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Daecherliste.Add(l_Dach)

            Dim l_Liste As Galnelio.Stueckliste.BillOfMaterials = ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True)

            Dim l_Position = Assert.Single(l_Liste.Items)
            Assert.Equal("M-300", l_Position.Artikel.Artikelnummer)
            Assert.Equal(12D, l_Position.Anzahl)
            Assert.Equal(2160D, ModPVscout.g_projekt.calcStuecklisteGesamtpreis(-1, -1, False))
        End Using
    End Sub

    ''' <summary>
    ''' Anzahl ändern in der Direkteingabe (der Dialog ruft fireEventAddArtikelHinzufuegen mit der
    ''' Differenz): 12 Module M-300 auf 10 gibt über das Hauptfenster eine Differenzposition -2 in der
    ''' Differenzliste des Projekts, mit der Stückliste zusammen 12 - 2 = 10; die Seite bekommt die Liste neu geschrieben.
    ''' </summary>
    <Fact>
    Public Sub DirekteingabeAendertAnzahlUeberDifferenzposition()
        Using l_Start As New W18Start()
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 12D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "M-300", .Preis = 180D}, -1))
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.StueckListe.addStueckliste(l_Liste)
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                ModPVscout.g_dlgMain = l_Hauptfenster
                Dim l_Seite As New GUI.Warenkorb.UserManuelleBearbeitung
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.fireEventAddArtikelHinzufuegen("M-300", Galnelio.Typ.ArtikelGruppe.PVMODUL, -2D, 1D)

                Dim l_Positionen = ModPVscout.g_projekt.getGesamteStueckliste(-1, -1, False).Items.Where(Function(p) p.Artikel.Artikelnummer = "M-300").ToList()
                Assert.Contains(l_Positionen, Function(p) p.Anzahl = -2D)
                Assert.Equal(10D, l_Positionen.Sum(Function(p) p.Anzahl))
                Assert.NotEmpty(l_Seite.lvListe.Items)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Der Angebotstext (Dialog aus der Präsentation, eventStarteAngebotstext): der eingegebene Text
    ''' geht mit OK in die Anwenderdaten des offenen Projekts, aus denen der Ausdruck ihn nimmt.
    ''' </summary>
    <Fact>
    Public Sub AngebotstextGehtMitOkInDieAnwenderdatenDesProjekts()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten
            Using l_Hauptfenster As New FrmMain()
                Using l_Dialog As New FrmAngebotstext(l_Hauptfenster)
                    l_Dialog.tbAngebotstext.Text = "Sehr geehrte Damen und Herren, wir bieten Ihnen an:"
                    GetType(FrmAngebotstext).GetMethod("buFrmBaseOk_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_Dialog, {l_Dialog, EventArgs.Empty})
                End Using
            End Using

            Assert.Equal("Sehr geehrte Damen und Herren, wir bieten Ihnen an:", ModPVscout.getAnwenderdaten().Angebotstext)
            Assert.Same(ModPVscout.g_projekt.Anwenderdaten, ModPVscout.getAnwenderdaten())
        End Using
    End Sub

End Class

''' <summary>
''' Was der Start vor dem Hauptfenster anlegt (Einstellungen, initPanelMain): Einstellungen,
''' Tooltip, Navigationstabelle und Firmeneinstellungen, aus denen die Seiten ihre Farben lesen;
''' Dispose stellt sie, Projekt und Hauptfenster wieder her, wie sie waren (der Start baut die
''' Navigationstabelle nur einmal).
''' </summary>
Friend Class W18Start
    Implements IDisposable

    Private Const c_Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
    Private ReadOnly m_Navigation As Reflection.FieldInfo = GetType(ModPVscout).GetField("navigationsItemListe", c_Flags)
    Private ReadOnly m_NavigationVorher As Object = m_Navigation.GetValue(Nothing)
    Private ReadOnly m_EinstellungenVorher As FirmenEinstellungen = ModPVscout.c_FirmenEinstellungen
    Private ReadOnly m_TooltipVorher As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
    Private ReadOnly m_ProjektVorher As Projekt = ModPVscout.g_projekt
    Private ReadOnly m_SettingsVorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
    Private ReadOnly m_HauptfensterVorher As FrmMain = ModPVscout.g_dlgMain

    Public Sub New()
        If m_TooltipVorher Is Nothing Then GetType(ModPVscout).GetMethod("prepareTooltip", c_Flags).Invoke(Nothing, Nothing)
        If m_SettingsVorher Is Nothing Then ModPVscout.g_SettingsApplication = New Galnelio.Settings
        If m_NavigationVorher Is Nothing Then GetType(ModPVscout).GetMethod("buildNavigation", c_Flags).Invoke(Nothing, Nothing)
        ModPVscout.c_FirmenEinstellungen = CType(GetType(ModPVscout).GetMethod("doStandardEinstellungenLANDANEX", c_Flags).Invoke(Nothing, Nothing), FirmenEinstellungen)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ModPVscout.g_projekt = m_ProjektVorher
        m_Navigation.SetValue(Nothing, m_NavigationVorher)
        ModPVscout.c_FirmenEinstellungen = m_EinstellungenVorher
        ModPVscout.g_infoTip = m_TooltipVorher
        ModPVscout.g_SettingsApplication = m_SettingsVorher
        ModPVscout.g_dlgMain = m_HauptfensterVorher
    End Sub
End Class
