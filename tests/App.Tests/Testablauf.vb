Imports System.Reflection
Imports System.Windows.Forms

' Die Tests einer Klasse nach der anderen: sie teilen den Zustand der Module (g_projekt, die
' Benutzerdatenbanken, die Navigation), und libgdiplus zeichnet nicht aus mehreren Threads zugleich.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: Xunit.TestCollectionOrderer("App.Tests.Testablauf", "App.Tests")>
<Assembly: App.Tests.FensterNachDemTest>

''' <summary>
''' Die Klassen in einer festen Reihenfolge, in jedem Lauf derselben: der eines Laufs, in dem alle Tests bestanden. xunit
''' mischt sie sonst in jedem Lauf neu, und was eine Klasse im geteilten Zustand zurücklässt, trifft dann jedes Mal eine
''' andere (ein Lauf endete so ohne Entwurf, einer blieb stehen; nach Namen geordnet stürzte der Testprozess ab).
''' Klassen, die die Liste nicht nennt, laufen danach, nach Namen.
''' </summary>
Public Class Testablauf
    Implements Xunit.ITestCollectionOrderer

    Private Shared ReadOnly s_Reihenfolge As String() = {
        "VerbrauchLastprofilTest", "WechselrichterWirkungsgradTest", "KalkulationGesamtpreisTest", _
        "RenvotroZweilagigTest", "KontaktTest", "ObrotorLastenTest", "GespeichertesDachOeffnenTest", _
        "AnschlussklemmenlisteTest", "ModWebTest", "EinstellungenLesenTest", "AuslegungStartenTest", _
        "StandortKoordinatenTest", "ModulauswahlTest", "StatikNachUebernahmeTest", "VerbrauchDiagrammTest", _
        "KundenUebernahmeTest", "DatenbankEditorSpeichernTest", "SchattenfarbenTest", "AuslegungVerschaltungTest", _
        "StandortProjektdateiTest", "ProjektdateiDachTest", "AuslegungTest", "LastprofilTest", _
        "WechselrichterAuslegungTest", "ModuleLoeschenTest", "AlternativenTest", "InfoblattTest", _
        "SpannweitenZweilagigTest", "AngebotstextTest", "DruckAuswahlTest", "NeuesProjektTest", _
        "GartedorProjektTest", "PVGeneratorScreenTest", "VerkabelungDataTest", "ObrotorTest", "ArtikelOptionTest", _
        "StandortGelaendekategorieTest", "ACAnschlussplanStuecklisteTest", "WechselrichterAnpassungTest", _
        "MiveTroTest", "ModulverteilerEditorTest", "PVGeneratorTest", "ProjektdateiTest", _
        "AluGridPlusRandbereichTest", "VelterexTest", "AnwenderdatenordnerTest", "HindernisPasstAufsDachTest", _
        "ProjektOhneAuslegungTest", "SpeicherPraesentationTest", "WirtschaftlichkeitTest", _
        "WechselrichterFreigabeTest", "NeuesProjektSeitenTest", "GespeichertesDachLagenTest", "SpitzenleistungTest", _
        "ArtikelDatenbankTest", "DCPlanDruckTest", "ProjektLesenTest", "ControlsTest", "GelaendekategorieTest", _
        "KlimadateiErtragTest", "ProjektSchritteTest", "VerschattungTest", "SparrenabstandTest", "HauptfensterTest", _
        "DachzeichnungTest", "AngebotdatenListeTest", "GestellsystemAuswahlrahmenTest", "ZenlalioTest", _
        "ACAnschlussplanItemTest", "StuecklistenSpaltenTest", "StatikErgebnisTest", "RegisterkartenTest", _
        "StuecklisteZusammenfassenTest", "StrangverschaltungKabelTest", "ZweiteAuslegungTest", "MsgBoxTimerTest", _
        "SpannungsfallTest", "StrangverschaltungTest", "SpeicherAuswahlKeineTest", "BelegungTest", "IxratecTest", _
        "KombinationDataTest", "AufstaenderungStuetzenTest", "StandortTest", "GestellsystemTest", "VerbrauchTest", _
        "AufstaenderungFlachdachTest", "SchienenDachkonstruktionTest", "KundenEditorTest", "VerkabelungTest", _
        "ACAnschlussplanSeiteTest", "ProjektdatenVerlassenTest", "ProgrammeinstellungenTest", _
        "AuswahlNeuZeichnenTest", "WechselrichterGruppenTest", "GestellsystemHerstellerTest", "SystemOfUnitsTest", _
        "PvSpeicherImportTest", "StandortZonenTest", "WarenkorbTest", "KreditkonditionenTest", _
        "HerstellertabellenTest", "RallatixTest", "SelraRioTest", "SplashTest", "DatenbankEditorNeustartTest", _
        "NachverschaltungTest", "ModulfeldEckeTest", "HilfeMenueTest", "ElmeniaBefestigungTest", "ErpExportTest", _
        "SchnellauslegungTest", "KundendatenSpeichernTest", "StuecklistenExportTest", "CalnoviaSchraegdachTest", _
        "PreiskalkulationZuschlagTest", "DirekteingabeTest", "HerstellerTest", "ModulauswahlKombinationenTest", _
        "ModulauswahlListeTest", "NavigationTest", "StrangKontextmenueTest", "ZweilagigesGestellTest", _
        "StrangspannungTest", "ProjektOeffnenMaskeTest", "StuecklistenSpaltenAuswahlTest", "PlanenNavigationTest", _
        "ProjektausdruckTest", "XfmTest", "TemperaturkoeffizientTest", "StuecklisteTest", "StatikBerechnenTest", _
        "WechselrichterImportTest", "StuecklisteNachAuslegungTest", "CalnoviaDatenbankenStartTest", _
        "SeitenNachSpeicherberechnungTest", "RohdatenTest", "ModulauswahlDetailsTest", "ZusatzartikelSpeichernTest", _
        "TextParseTest", "KalkulationZusatzzeilenTest", "LanvotraTest", "WechselrichterEditorTest", _
        "ACPlanDruckTest", "UnitConverterTest", "LanneliaTest", "SchrittnavigationTest", _
        "EigenerAngebotsausdruckTest", "WelvinexTest", "PVSpeicherEditorTest", "DachhakenAufSparrenTest", _
        "AluGridTest", "LastgangImportTest", "VerschattungStandortTest", "DatenbankEditorTest", "ElmeniaTest", _
        "StandortLastenTest", "PVModulEditorTest", "AnmeldungBundesnetzagenturTest", "StartTest", _
        "StuecklisteGestellTest", "AnsprechpartnerEditorTest", "WechselrichterKabelwegDatenTest", "LandanexTest", _
        "StrangverschaltungNachUebernahmeTest", "ModulfilterTest", "DachAuswahlTest", "SpeicherergebnisTest", _
        "DruckseiteTest", "SerialisationTest", "GestellsystemModulfeldTest", "WirtschaftlichkeitEingabenTest", _
        "SettingsTest", "AusgabeNachLizenzstufeTest", "ExportTest", "ProjektdatenMaskenTest", "StatikMarkierungTest", _
        "ResourcesTest", "WirtschaftlichkeitsseitenTest", "SpeicherVerbrauchInfoTest", _
        "SpeicherBerechnungUiThreadTest", "CadExportTest", "ModuleQuerTest", "CadExportOrdnerTest", _
        "PrintEngineTest", "ErzeugungslastgangTest", "DachBelegenUmHindernisTest", "KragarmPruefungTest", _
        "DruckdatenEigeneSeitenTest", "GestellsystemFunktionenTest", "PVModulImportTest", "ModulpaarEinfuegenTest", _
        "RenvotroTest", "PreiskalkulationTest", "SelraRioStuetzeTest"}

    Public Function OrderTestCollections(ByVal p_Sammlungen As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return p_Sammlungen.OrderBy(Function(s) platz(s)).ThenBy(Function(s) s.DisplayName)
    End Function

    Private Shared Function platz(ByVal p_Sammlung As Xunit.Abstractions.ITestCollection) As Integer
        Dim l_Platz As Integer = Array.IndexOf(s_Reihenfolge, p_Sammlung.DisplayName.Substring(p_Sammlung.DisplayName.LastIndexOf("."c) + 1))
        Return If(l_Platz < 0, Integer.MaxValue, l_Platz)
    End Function

End Class

''' <summary>
''' Nach jedem Test werden die Menüs, Kontextmenüs, Tooltips und Kalender geschlossen, die noch ein Handle haben und in
''' keinem Fenster liegen, die Listen der Controls (UiCtrlSprache, ToolStripMenuItemLanguage, UnitConverterContextMenuStrip)
''' geleert und der Tooltip des Programms (g_infoTip) geräumt: unter Mono schließt das Schließen eines Hauptfensters diese
''' Fenster nicht, und mit ihnen, den Listen und dem Tooltip hielte jedes Hauptfenster eines Tests seinen Speicher bis zum
''' Ende des Laufs (rund 30 MB je Test: der Testprozess wuchs auf fast 16 GB, der Lauf brauchte 31 statt 8 Minuten). Die
''' eigenen Controls des Programms ohne Fenster (etwa die Tabelle der Wirtschaftlichkeit) und das Control, über das der
''' Synchronisationskontext von Windows Forms ruft, bleiben.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public NotInheritable Class FensterNachDemTest
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Public Overrides Sub After(ByVal p_Methode As MethodInfo)
        Dim l_Handles As Hashtable = CType(GetType(NativeWindow).GetField("window_collection", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable)
        Dim l_Fenster As List(Of Control) = l_Handles.Keys.Cast(Of IntPtr)().Select(Function(h) Control.FromHandle(h)).Where(Function(c) c IsNot Nothing AndAlso c.Parent Is Nothing AndAlso Not c.IsDisposed AndAlso c.GetType().Namespace = "System.Windows.Forms" AndAlso c.GetType() IsNot GetType(Control)).ToList()
        For Each l_Control As Control In l_Fenster
            l_Control.Dispose()
        Next
        CType(GetType(PVscout.Sprache.UiCtrlSprache).GetField("s_Controls", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), IList).Clear()
        Galnelio.Controls.Menue.ToolStripMenuItemLanguage.MenuItemsContainer.Clear()
        CType(GetType(Galnelio.Controls.UnitConverterContextMenuStrip).GetField("ListControls", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), IList)?.Clear()
        ModPVscout.g_infoTip?.RemoveAll()
    End Sub

End Class
