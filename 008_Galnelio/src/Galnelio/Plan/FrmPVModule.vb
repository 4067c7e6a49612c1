' Holds a dialog for maintaining PV module records. The constructor takes a user module list, a
' second module list, a default module and a language-string delegate. It sets up the list views,
' the context menus on the temperature-coefficient, PMPP and ETA boxes, and the fixed combo
' entries, then fills the list views from the lists. Every button except import starts disabled,
' and save is also hidden. The calls need this order: InitializeComponent before any control is
' touched, and both lists assigned before fillListViews.
Imports Galnelio.Artikel
Imports Galnelio.Controls
Imports Galnelio.Forms
Imports Galnelio.Typ

Namespace Galnelio.Plan
Partial Public Class FrmPVModule
    Inherits FrmDatabase

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the partial class bind to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents tb_Dicke As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Breite As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Laenge As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Gewicht As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents buLoeschen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buLaenderfreigabe As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buEditNichtEigeneModul As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tb_Artikelnummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboAktuell As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents labAktuell As Galnelio.Controls.LabelLanguage

    'Events 
    Public Event schreibePVModuleListeInBenutzerDatenbank As schreibePVModuleListeInBenutzerDatenbankEventHandler
    ''' <summary>
    ''' Delegate supplied by the caller, stored as-is for the life of the form.
    ''' </summary>
    Private m_toString As FrmMain.delegateLanguageString
    Private m_ToolTipsEin As Boolean = False
    ''' <summary>
    ''' After the constructor this is never Nothing, because a missing caller list is replaced by an
    ''' empty one.
    ''' </summary>
    Private m_PVModuleListBenutzer As List(Of PVModul)
    ''' <summary>
    ''' The New initializer keeps this an empty list when the caller passes Nothing, since the
    ''' constructor then skips the assignment.
    ''' </summary>
    Private m_PVModuleListMelvaTo As New List(Of PVModul)
    Private m_aktuelzuEditierendesPvModul As PVModul = Nothing
    Private m_defaultModul As PVModul
    Private m_Freigabe As Laenderfreigabe.Laenderfreigabe = Nothing

    Protected toggle As Boolean = False
    Private m_AbweichungToleranzETAundPmpp As Decimal = 0.02D
    Private m_AbweichungZellen As Integer = 8
    Private m_Zellspannung As Decimal = 0.6D

#Region "Kontextmenues"


    ''' <summary>
    ''' Each context menu below pairs with one menu item. initKontextMenuesForTCAndETA blanks the
    ''' item's text, adds the item to its menu and wires its Click handler.
    ''' </summary>
    Private m_ctMAmpereIMPP As New Menue.ContextMenu
    Private m_ctMitemAmpereIMPP As New Menue.MenuItem

    Private m_ctMAmpereIsc As New Menue.ContextMenu
    Private m_ctMitemAmpereIsc As New Menue.MenuItem

    Private m_ctMProzentIMPP As New Menue.ContextMenu
    Private m_ctMitemProzentIMPP As New Menue.MenuItem

    Private m_ctMProzentIsc As New Menue.ContextMenu
    Private m_ctMitemProzentIsc As New Menue.MenuItem

    Private m_ctMVoltMPP As New Menue.ContextMenu
    Private m_ctMitemVoltMPP As New Menue.MenuItem

    Private m_ctMVoltUoc As New Menue.ContextMenu
    Private m_ctMitemVoltUoc As New Menue.MenuItem


    Private m_ctMProzentMPP As New Menue.ContextMenu
    Private m_ctMitemProzentMPP As New Menue.MenuItem

    Private m_ctMProzentUoc As New Menue.ContextMenu
    Private m_ctMitemProzentUoc As New Menue.MenuItem

    Private m_ctMitemCalcPMPP As New Menue.MenuItem
    Private m_ctMitemCalcZellenInReihe As New Menue.MenuItem
    Private m_ctMitemCalcETA As New Menue.MenuItem

    Private m_ctMCalcPMPP As New Menue.ContextMenu
    Private m_ctMCalcETA As New Menue.ContextMenu
    Private m_ctMETA As New Menue.ContextMenu
    Private m_ctMitemETA As New Menue.MenuItem



#End Region

    ''' <summary>
    ''' Startet das Formular.
    ''' </summary>
    ''' <param name="p_parentForm">Formular, das dieses Formular startet.</param>
    Public Sub New(ByVal p_parentForm As Form, ByVal p_title As String, ByVal p_PVModuleListBenutzer As List(Of PVModul), ByVal p_PVModuleListMelvaTo As List(Of PVModul), ByVal p_defaultModul As PVModul, ByVal p_toString As FrmMain.delegateLanguageString)
        ' Only the base-form setup runs before InitializeComponent, so controls must not be
        ' touched above the designer call.
        MyBase.New(p_parentForm, p_title, True, True, True, True)

        ' Dieser Aufruf ist für Windows Form-Designer erforderlich. WICHTIG.
        InitializeComponent()

        m_toString = p_toString

        ' Columns are prepared here, before fillListViews at the end of the constructor adds rows.
        initListViews()
        initListViewCopy()

        ' Diese Funktion initialisiert die Textboxen und Comboboxen zur Berechnung der Parameter TCAndETA: TemperaturKoeffizienAndETA
        initKontextMenuesForTCAndETA()

        ' Initialisiert die Comboboxen mit Festwerten
        fillComboboxen()

        ' Puts the overview panel on top, so the form opens on the overview and not on the edit
        ' panel.
        Me.pOverview.BringToFront()

        ' Replacing Nothing with an empty list lets later code use the list without a null check.
        If IsNothing(p_PVModuleListBenutzer) = False Then
            m_PVModuleListBenutzer = p_PVModuleListBenutzer
        Else
            m_PVModuleListBenutzer = New List(Of PVModul)
        End If
        If IsNothing(p_PVModuleListMelvaTo) = False Then
            m_PVModuleListMelvaTo = p_PVModuleListMelvaTo
        End If
        m_defaultModul = p_defaultModul

        ' Must follow the list assignments above, because it reads m_PVModuleListBenutzer and
        ' m_PVModuleListMelvaTo.
        fillListViews()

        ' Edit, delete, copy and edit-non-own need a selected module, so they start disabled,
        ' while import needs none.
        Me.buEdit.Enabled = False
        Me.buLoeschen.Enabled = False
        Me.buCopy.Enabled = False
        Me.buSave.Enabled = False
        Me.buSave.Visible = False
        Me.buImport.Enabled = True
        Me.buEditNichtEigeneModul.Enabled = False

        ' With no AcceptButton, pressing Enter in an input box does not click a button on the
        ' form.
        Me.AcceptButton = Nothing

        settootips()

        userRegisterkarten.setAktive("")

        ' The size boxes start at zero shown in millimetres, and the weight box at zero shown in
        ' kilograms.
        Me.tb_Laenge.setValueInBaseUnit(0)
        Me.tb_Laenge.setDisplayUnit(Unit.MILLIMETER_DREI_NKST, True)

        Me.tb_Breite.setValueInBaseUnit(0)
        Me.tb_Breite.setDisplayUnit(Unit.MILLIMETER_DREI_NKST, True)

        Me.tb_Dicke.setValueInBaseUnit(0)
        Me.tb_Dicke.setDisplayUnit(Unit.MILLIMETER_DREI_NKST, True)

        Me.tb_Gewicht.setValueInBaseUnit(0)
        Me.tb_Gewicht.setDisplayUnit(Unit.KILOGRAMM_ZWEI_NKST, True)

        ' The article number box, the Aktuell label and the Aktuell combo start hidden.
        tb_Artikelnummer.Visible = False
        labAktuell.Visible = False
        comboAktuell.Visible = False


        ' Walks only the direct children of pEdit. TypeOf also matches derived box types. In the
        ' PVscout20 design the label colour and the text colour are set separately; otherwise only
        ' ForeColor gets the textbox default.
        For Each control As Control In MyBase.pEdit.Controls
            If TypeOf (control) Is TextBoxDescValueUnitLanguage Then
                If ModStyleVerwaltung.PVscout20Design() = True Then
                    CType(control, TextBoxDescValueUnitLanguage).ForeColor = Style.Color.Allgemein.getDefaultForeColor
                    CType(control, TextBoxDescValueUnitLanguage).ForeColorTxt = Style.Color.Textbox.getTextBoxDefaultForeColor
                Else
                    CType(control, TextBoxDescValueUnitLanguage).ForeColor = Style.Color.Textbox.getTextBoxDefaultForeColor
                End If
            End If
        Next

        Me.initSuche()
        ' When the country-release feature is off, its button is hidden instead of disabled.
        If ModStyleVerwaltung.LaenderfreigabeAktiv() = False Then
            Me.buLaenderfreigabe.Visible = False
        End If
    End Sub

    Private Sub initSuche()
        ' Search handlers are attached only when aktuelleAnwendung returns True; otherwise the
        ' search button and box raise nothing here. A second call would attach the handlers twice.
        If TrademarkApplication.aktuelleAnwendung() Then
            AddHandler Me.userSuche.buSuche.Click, AddressOf StarteSuche
            AddHandler Me.userSuche.tbSuche.KeyUp, AddressOf Me.SucheKeyUp
        End If
    End Sub

    ''' <summary>
    ''' Dient der Initialisierung der Listviews
    ''' </summary>
    Private Sub initListViews()
        ' Runs overview, then edit, then copy view setup.
        Me.initViewOverview()
        Me.initViewEdit()
        Me.initViewCopy()
    End Sub


    ''' <summary>
    ''' Initialisiert das Menue, welches über das Icon angezeigt wird.
    ''' </summary>
    Private Sub initKontextMenuesForTCAndETA()

        ' VoltMPP
        m_ctMitemVoltMPP.Text = ""
        ' Each item starts with empty text and is added as the only entry of its own menu.
        m_ctMVoltMPP.MenuItems.Add(m_ctMitemVoltMPP)

        ' VoltUoc
        m_ctMitemVoltUoc.Text = ""
        m_ctMVoltUoc.MenuItems.Add(m_ctMitemVoltUoc)

        ' ProzentUMPP
        m_ctMitemProzentMPP.Text = ""
        m_ctMProzentMPP.MenuItems.Add(m_ctMitemProzentMPP)

        ' ProzentUoc
        m_ctMitemProzentUoc.Text = ""
        m_ctMProzentUoc.MenuItems.Add(m_ctMitemProzentUoc)

        ' Kontextmenue Volt
        AddHandler m_ctMitemVoltMPP.Click, AddressOf berechneVoltProKelvinVonProzentProKelvinFuerUMPP
        ' Volt items convert percent-per-kelvin to volt-per-kelvin, and the percent items below do
        ' the reverse.
        AddHandler m_ctMitemVoltUoc.Click, AddressOf berechneVoltProKelvinVonProzentProKelvinFuerUoc

        ' Kontextmenue Voltproz
        AddHandler m_ctMitemProzentMPP.Click, AddressOf berechneProzentProKelvinVonVoltProKelvinFuerUMPP
        AddHandler m_ctMitemProzentUoc.Click, AddressOf berechneProzentProKelvinVonVoltProKelvinFuerUoc

        ' AmpereIMPP
        m_ctMitemAmpereIMPP.Text = ""
        m_ctMAmpereIMPP.MenuItems.Add(m_ctMitemAmpereIMPP)

        ' AmpereIsc
        m_ctMitemAmpereIsc.Text = ""
        m_ctMAmpereIsc.MenuItems.Add(m_ctMitemAmpereIsc)

        ' ProzentIMPP
        m_ctMitemProzentIMPP.Text = ""
        m_ctMProzentIMPP.MenuItems.Add(m_ctMitemProzentIMPP)

        ' ProzentIsc
        m_ctMitemProzentIsc.Text = ""
        m_ctMProzentIsc.MenuItems.Add(m_ctMitemProzentIsc)

        ' Kontextmenue Amp
        AddHandler m_ctMitemAmpereIMPP.Click, AddressOf berechneAmpereProKelvinVonProzentProKelvinFuerIMPP
        AddHandler m_ctMitemAmpereIsc.Click, AddressOf berechneAmpereProKelvinVonProzentProKelvinFuerIsc

        ' Kontextmenue Proz von Amp
        AddHandler m_ctMitemProzentIMPP.Click, AddressOf berechneProzentProKelvinVonAmpereProKelvinFuerIMPP
        AddHandler m_ctMitemProzentIsc.Click, AddressOf berechneProzentProKelvinVonAmpereProKelvinFuerIsc

        m_ctMitemETA.Text = ""
        m_ctMETA.MenuItems.Add(m_ctMitemETA)

        AddHandler m_ctMitemETA.Click, AddressOf berechneETA

        ' Only the ampere and volt menus, plus m_ctMETA, are assigned to text boxes here.
        Me.tb_TKIMPP.ContextMenu = m_ctMAmpereIMPP
        Me.tb_TKIsc.ContextMenu = m_ctMAmpereIsc
        Me.tb_TKUMPP.ContextMenu = m_ctMVoltMPP
        Me.tb_TKUoc.ContextMenu = m_ctMVoltUoc
        Me.tb_ETA.ContextMenu = m_ctMETA

        m_ctMitemCalcPMPP.Text = ""
        m_ctMCalcPMPP.MenuItems.Add(m_ctMitemCalcPMPP)

        ' This item gets its text but is not added to any menu in this method.
        m_ctMitemCalcZellenInReihe.Text = ""

        m_ctMitemCalcETA.Text = ""
        m_ctMCalcETA.MenuItems.Add(m_ctMitemCalcETA)

        ' Kontextmenue Pmpp
        AddHandler m_ctMitemCalcPMPP.Click, AddressOf calcPMPP
        AddHandler m_ctMitemCalcETA.Click, AddressOf berechneETA

        Me.tb_PMPP.ContextMenu = m_ctMCalcPMPP
        ' This replaces the m_ctMETA menu set on tb_ETA above. Both menus' items call berechneETA,
        ' so a right-click on tb_ETA runs the same calculation either way.
        Me.tb_ETA.ContextMenu = m_ctMCalcETA

    End Sub


    ''' <summary>
    ''' Füllt Combboxen von Klassenvariablen vom Typ Enumeration
    ''' </summary>
    Private Sub fillComboboxen()

        ' Clearing before adding stops a repeated call from duplicating entries.
        Me.cb_Entscheidung.Items.Clear()
        Me.cb_Entscheidung.Items.Add(Entscheidung.JA)
        Me.cb_Entscheidung.Items.Add(Entscheidung.NEIN)

        Me.cb_Rahmen.Items.Clear()
        Me.cb_Rahmen.Items.Add(PVModulrahmen.RAHMEN)
        Me.cb_Rahmen.Items.Add(PVModulrahmen.RAHMENLOS)

        Me.cb_Zellenmaterial.Items.Clear()
        Me.cb_Zellenmaterial.Items.Add(Zellenmaterial.SILIZIUM)
        Me.cb_Zellenmaterial.Items.Add(Zellenmaterial.CIS)
        Me.cb_Zellenmaterial.Items.Add(Zellenmaterial.AUK)

        Me.cb_Zellen.Items.Clear()
        Me.cb_Zellen.Items.Add(Zellen.MONOKRISTALLIEN)
        Me.cb_Zellen.Items.Add(Zellen.POLYKRISTALLIEN)
        Me.cb_Zellen.Items.Add(Zellen.DUENNFILM)
        Me.cb_Zellen.Items.Add(Zellen.TANDEM)

        ' Index 0 selects the first item added, so the defaults are JA, RAHMEN, SILIZIUM and
        ' MONOKRISTALLIEN. Setting the index needs the items in place first.
        Me.cb_Rahmen.SelectedIndex = 0
        Me.cb_Zellenmaterial.SelectedIndex = 0
        Me.cb_Entscheidung.SelectedIndex = 0
        Me.cb_Zellen.SelectedIndex = 0

        ' Disabled, so the user cannot change the material away from the SILIZIUM default.
        Me.cb_Zellenmaterial.Enabled = False

    End Sub

End Class
End Namespace
