#Region "Imports"

Imports Microsoft.VisualBasic.CompilerServices
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.mdlFunctions
Imports Galnelio.Berechnung
Imports Galnelio.Controls
Imports Galnelio.Controls.Navigation
Imports Galnelio.CAD
Imports Galnelio.Dachzeichnung
Imports Galnelio.DXFTools
Imports Galnelio.DXFTools.Rendering
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Interface.StyleTypeKomponente
Imports Galnelio.Lastberechnung
Imports VIR = Galnelio.Lastberechnung.ValueNameTemperaturZone
Imports Galnelio.Lizenz
Imports Galnelio.Serialisation.ModbusRegister.Projekt
Imports Galnelio.Serialisation
Imports Galnelio.Serialisation.ModbusRegister
Imports Galnelio.Sprache
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ
Imports Galnelio.Statik.Constants
Imports Galnelio.Statik.Customercontent
Imports Galnelio.Statik
Imports Galnelio.Style.Color
Imports Galnelio.Style
Imports Galnelio.Typ.Servicetyp
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Wirtschaftlichkeit
Imports Calnovia.Montagesysteme
Imports Calnovia.Montagesysteme.Auflastberechnung
Imports Calnovia.Montagesysteme.Visio

Imports Galnelio.Serialisation.Wechselrichter
Imports Galnelio.Artikel
Imports Galnelio.Statik.Traeger
Imports mdlBerechnung = Galnelio.Auslegung.mdlTriasFan
Imports mdlLogging = Galnelio.Helper.mdlLogging

#End Region

Partial Public Class FrmMain

#Region "Sprache"

    Public Sub setzeSprache(p_translateOwedForms As Boolean)
        ' Translation is done by SetzeSprache for the whole interface. Refresh then repaints the
        ' form so the new texts appear at once. p_translateOwedForms does not change what happens.
        PVscout.Sprache.UiCtrlSprache.SetzeSprache()
        Refresh()
    End Sub

#End Region

#Region "Browser Kapselung"

    Private Sub initBrowser()

    End Sub

#End Region

#Region "tracking"
    Private Sub initTracking()
        If ModStyleVerwaltungAutomatisch.AufnahmebogenVorhanden() Then
        End If
    End Sub
#End Region

#Region "DMS Exception"

    Private Sub alerter(p_Titel As String, p_Message As String)
        ' Show takes the message before the title, which is the reverse of this method's parameter
        ' order. The box always shows the error style with a single OK button.
        mdlMsgBox.Box.Show(p_Message, p_Titel, MsgBoxStyle.Error, MsgBoxButtons.OK)
    End Sub

#End Region

#Region "Formular - Bindingstrukturen"

    ''' <summary>
    ''' Initialisierung der Bindings.
    ''' Bindings sind interaktive Events, die aus den eigentlichen Klassen zu dieser Klasse springen um hier DoAction zu starten und dies zentral zu behandeln.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initBindingDelegations()

        'Der Standort wird berichtet, welche GelaendeKategorie vorliegt. Darauf wird einiges reagieren
        AddHandler Standort.GelaendeKategorieChanged, AddressOf standortGelaendeKategorieChanged

        'Der Standort hat einen Ort
        AddHandler Standort.OrtChanged, AddressOf standortOrtChanged

        'Ein Lieferant ändert sich oder wird erst definiert (Lieferantwechsel oder gar neuladung einer Datei)
        AddHandler Standort.LieferantChanged, AddressOf standortLieferantChanged

        'Der Standort möchte Lieferanten holen (zu befüllen einer Combo in der Standortauswahl
        AddHandler Standort.HoleLieferantVonStandort, AddressOf standortHoleLieferantVonStandort

        'Der Standort-User berichtet über eine Änderung am DIN-Mapping Panel (Windlastzone, Schneelastzone, Geländekategorie)
        AddHandler Standort.SchneelastzoneChanged, AddressOf setzeSchneelastzoneInStandort
        AddHandler Standort.StandortdatenHolen, AddressOf standortdatenHolen
        AddHandler Standort.WindlastzoneChanged, AddressOf setzeWindlastzoneInStandort

        'Einmaliges Holen der Benutzer-HNN aus dem Projekt
        AddHandler Standort.StandortHoleBenutzerHNN, AddressOf standortHoleBenutzerHNNAusProjekt

        'Der Standort ist ein Bereich, in der Lasen  (e)ingegeben werden Können
        AddHandler Standort.LasteingabeChanged, AddressOf lasteingabeChanged

        'Der Standort berichtet einen Tieflandwechsel
        AddHandler Standort.TieflandChanged, AddressOf standortTieflandChanged

        'Der Standort Berichtet ein Wechsel der Küstenabstandes.
        AddHandler Standort.KuestenabstandChanged, AddressOf CallBackKuestenabstandChanged

        'Der Standort Berichtet ein Wechsel des Stadtabstandes.
        AddHandler Standort.StadtabstandChanged, AddressOf CallBackStadtabstandChanged

        'Standortbenutzer HNN sollen zurückgesetzt und auf den Aktuellen Stand gebracht werden in der Datenstruktur
        AddHandler Standort.StandortSetzeZurueckBenutzerHNN, AddressOf standortSetzeZurueckBenutzerHNNInProjekt

        'HNN Daten sollen in Projekt geschrieben werden!
        AddHandler Standort.StandortSchreibeBenutzerHNN, AddressOf standortBenutzerHNNInProjekt

        'Einstellen der Standortdaten aus der Eigenschaft in die Maske
        AddHandler Standort.StandortSetzeLandUndOrt, AddressOf setzeStandortOrtLandInMaske

        'Dies ist nur für die Triguellweiche in der gesamten Navigation, sie birgt einige Tücken
        AddHandler Standort.isOnLoading, AddressOf standortEingabeVorgangAktiv

    End Sub

    ''' <summary>
    ''' This must stay in step with initBindingDelegations, removing each handler with the same
    ''' method. A handler that is added again without being removed here runs once per registration
    ''' when its event fires.
    ''' </summary>
    Private Sub trennung()
        RemoveHandler Standort.GelaendeKategorieChanged, AddressOf standortGelaendeKategorieChanged
        RemoveHandler Standort.OrtChanged, AddressOf standortOrtChanged
        RemoveHandler Standort.LieferantChanged, AddressOf standortLieferantChanged
        RemoveHandler Standort.HoleLieferantVonStandort, AddressOf standortHoleLieferantVonStandort
        RemoveHandler Standort.SchneelastzoneChanged, AddressOf setzeSchneelastzoneInStandort
        RemoveHandler Standort.StandortdatenHolen, AddressOf standortdatenHolen
        RemoveHandler Standort.WindlastzoneChanged, AddressOf setzeWindlastzoneInStandort
        RemoveHandler Standort.StandortHoleBenutzerHNN, AddressOf standortHoleBenutzerHNNAusProjekt
        RemoveHandler Standort.LasteingabeChanged, AddressOf lasteingabeChanged
        RemoveHandler Standort.KuestenabstandChanged, AddressOf CallBackKuestenabstandChanged

        'Der Standort Berichtet ein Wechsel des Stadtabstandes.
        RemoveHandler Standort.StadtabstandChanged, AddressOf CallBackStadtabstandChanged

        RemoveHandler Standort.TieflandChanged, AddressOf standortTieflandChanged

        'Standortbenutzer HNN sollen zurückgesetzt und auf den Aktuellen Stand gebracht werden in der Datenstruktur
        RemoveHandler Standort.StandortSetzeZurueckBenutzerHNN, AddressOf standortSetzeZurueckBenutzerHNNInProjekt

        'HNN Daten sollen in Projekt geschrieben werden!
        RemoveHandler Standort.StandortSchreibeBenutzerHNN, AddressOf standortBenutzerHNNInProjekt

        'Einstellen der Standortdaten aus der Eigenschaft in die Maske
        RemoveHandler Standort.StandortSetzeLandUndOrt, AddressOf setzeStandortOrtLandInMaske

        'Dies ist nur für die Triguellweiche in der gesamten Navigation, sie birgt einige Tücken
        RemoveHandler Standort.isOnLoading, AddressOf standortEingabeVorgangAktiv
    End Sub

#End Region

#Region "Formular - Hilfsaktionen"

    Private Sub prepareStatusBar()

    End Sub

    Private Sub prepareMenueBar()

        Me.mbFuture.Initialize()
        ' The text comes from the default language structure, so it is set in the language active
        ' when the menu bar is prepared.
        Me.mbFuture.TextMeldung = SprachStruktur.GetDefault().meldung.LadeFeatureToggles
        ' processFeatureToggles runs on every rollout change of the licence, not only once at
        ' startup.
        AddHandler Lizenz.RollOutChangedEvent, AddressOf processFeatureToggles

    End Sub

#Region "Ansichten"

    Private Sub generateAnsichtMenueintraege()


        ' The settings in this block are assigned before Execute, which builds the tree from the
        ' "Formen" entries below the application path.
        With New FormsLibrary.Tree(tvAnsichten).Parse(mdlGlobals.Pfad.ApplicationPath, "Formen")
            .GroupColumn = 2
            .BaseName = "Geometrie"
            .ImageKey = "Blatt"
            .Execute()
        End With

    End Sub

#End Region

    Private Sub zeichneIcon()

    End Sub

    Private Sub prepareHilfe()
        ' The header label is set up before the icon is drawn.
        wbt_Hilfe.initHeaderLabel()
        zeichneIcon()
    End Sub

    ''' <summary>
    ''' Der Hauptbereich (Formular) hat eine Größenänderung mitgemacht.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeChildFormaterSize()

        ' Only under NeuDxagon does a resize redraw the icon; in every other style a resize does
        ' nothing here.
        If ModStyleVerwaltung.NeuDxagon Then
            zeichneIcon()
            Exit Sub
        End If

    End Sub

    Private Sub setVersion()
        tslVersionsnummer.Text = Prog.Version
    End Sub

    Private Sub initBanner()
        picImage.Image = ModStyleVerwaltung.BANNER
    End Sub

    ''' <summary>
    ''' Out-of-range indexes wrap around. Below zero selects the last tab and past the end selects
    ''' the first. With 5 tabs, -1 gives 4 and 5 gives 0; -3 also gives 4 and 9 gives 0.
    ''' </summary>
    Public Sub ChangeTabIndex(ByVal pIndexNumber As Integer)

        ' pIndexNumber is ByVal, so clamping it here leaves the caller's variable unchanged.
        If pIndexNumber < 0 Then pIndexNumber = Me.uoNav.Panel.Controls.Count - 1

        If pIndexNumber > Me.uoNav.Panel.Controls.Count - 1 Then pIndexNumber = 0

        ' Every control in the navigation panel must be a DocumentElement, or this cast throws.
        ' With an empty panel the index ends up at -1 and the lookup throws, so at least one tab
        ' must exist.
        Me.uoNav.ChangeNavigation(CType(Me.uoNav.Panel.Controls(pIndexNumber), DocumentElement).ElementName)
    End Sub

#End Region

End Class
