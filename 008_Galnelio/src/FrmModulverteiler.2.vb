' Form logic for maintaining Modulverteiler entries, holding one list from the user database and a
' second MelvaTo list alongside it. The constructor builds the list views and combo boxes, stores
' both lists and the default module, then fills the list views and sets the starting state of the
' buttons. The context menu fields are created with the form and reused for its lifetime. Tooltips
' for the temperature coefficient fields are set only when m_ToolTipsEin is True.
Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Lizenz
Imports Galnelio.Sprache
Imports Galnelio.Interface
Imports Galnelio.GUI
Imports Galnelio.GUI.Controls
Imports Velterex


Partial Public Class FrmModulverteiler
    Inherits FrmDatabase


    Public Event schreibeModulverteilerInBenutzerDatenbank As schreibeModulverteilerInBenutzerDatenbankEventHandler
    Public Event schreibeModulverteilerListeInBenutzerDatenbank As schreibeModulverteilerListeInBenutzerDatenbankEventHandler
    Dim m_ToolTipsEin As Boolean = False
    ''' <summary>
    ''' Starts as an empty list, so it stays non-null when the constructor is given Nothing for this
    ''' list.
    ''' </summary>
    Private m_ModulverteilerListMelvaTo As New List(Of Galnelio.Artikel.Modulverteiler)
    Private copiedMV As Galnelio.Artikel.Modulverteiler
    Private toggle As Boolean = False
    ''' <summary>
    ''' Tolerance values and cell voltage are kept here as fixed defaults for the form's
    ''' calculations.
    ''' </summary>
    Private m_AbweichungToleranzETAundPmpp As Decimal = 0.02D
    Private m_AbweichungZellen As Integer = 5
    Private m_Zellspannung As Decimal = 0.6D
    Private m_ctMAmpereIMPP As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemAmpereIMPP As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMAmpereIsc As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemAmpereIsc As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMProzentIMPP As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentIMPP As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMProzentIsc As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentIsc As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMVoltMPP As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemVoltMPP As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMVoltUoc As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemVoltUoc As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMProzentMPP As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentMPP As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMProzentUoc As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemProzentUoc As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMitemCalcPMPP As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMitemCalcZellenInReihe As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMitemCalcETA As New Galnelio.Controls.Menue.MenuItem
    Private m_ctMCalcPMPP As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMCalcZellenInReihe As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMCalcETA As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMETA As New Galnelio.Controls.Menue.ContextMenu
    Private m_ctMitemETA As New Galnelio.Controls.Menue.MenuItem

    ''' <summary>
    ''' Both lists are kept as the caller's own list objects, not copies, so changes made through
    ''' this form are seen in the caller's lists.
    ''' </summary>
    Public Sub New(ByVal p_parentForm As Form, ByVal p_title As String, ByVal p_ModulverteilerListBenutzer As List(Of Galnelio.Artikel.Modulverteiler), ByVal p_ModulverteilerListMelvaTo As List(Of Galnelio.Artikel.Modulverteiler), ByVal p_defaultModul As Galnelio.Artikel.Modulverteiler, ByVal p_toString As FrmMain.delegateLanguageString)
        MyBase.New(p_parentForm, p_title, True, True, True, True)
        InitializeComponent()
        ' m_toString is assigned before the list views and combo boxes are built and filled.
        m_toString = p_toString
        initListViews()
        initListViewCopy()
        fillComboboxen()
        pOverview.BringToFront()
        ' A missing user list is replaced by a new empty list, so later code can use
        ' m_ModulverteilerListBenutzer without a null check.
        If p_ModulverteilerListBenutzer IsNot Nothing Then
            m_ModulverteilerListBenutzer = p_ModulverteilerListBenutzer
        Else
            m_ModulverteilerListBenutzer = New List(Of Galnelio.Artikel.Modulverteiler)
        End If
        If p_ModulverteilerListMelvaTo IsNot Nothing Then
            m_ModulverteilerListMelvaTo = p_ModulverteilerListMelvaTo
        End If
        m_defaultModul = p_defaultModul
        ' fillListViews runs only after both lists and the default module are stored.
        fillListViews()
        ' Edit, delete, copy and save start disabled and the save button is hidden; import is the
        ' only one of these buttons enabled at startup.
        buEdit.Enabled = False
        buLoeschen.Enabled = False
        buCopy.Enabled = False
        buSave.Enabled = False
        buSave.Visible = False
        buImport.Enabled = True
        buEditNichtEigeneModul.Enabled = False
        ' Clearing AcceptButton means pressing Enter in the form does not trigger a default
        ' button.
        Me.AcceptButton = Nothing
        settootips()
        userRegisterkarten.setAktive("")
    End Sub

    Private Sub settootips()
        If m_ToolTipsEin Then
            ' Each tooltip text is formatted with the lower bound as {0} and the upper bound as
            ' {1}.
            lbTKStrom.setToolTip(String.Format(Texte.getText(""), UntereGrenzeTKStromInAproK, ObereGrenzeTKStromInAproK))
            tbTKStrom.setToolTip(String.Format(Texte.getText(""), UntereGrenzeTKStromInAproK, ObereGrenzeTKStromInAproK))
            tbTKSpannung.setToolTip(String.Format(Texte.getText(""), UntereGrenzeTKSpannungInVproK, ObereGrenzeTKSpannungInVproK))
        End If
    End Sub
End Class
