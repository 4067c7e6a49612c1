' Builds the main form: the constructor creates the designer controls, runs the main-window setup,
' enables flicker-free painting and key preview, hides two roof-variant panels and, on a valid OS
' version, re-lays out the header and navigation panels. Fields for arrow colours and keyboard
' modifier state are also declared.
Imports Galnelio
Imports Galnelio.Automatik

Partial Public Class FrmMain
    Inherits Form

    Private wurdeDachVollbelegt As Boolean = False
    Private m_FirstStart As Boolean = True

    Public Event SetPreiskalkulationWerte As SetPreiskalkulationWerteEventHandler
    Public Event GetStuecklisteGesamtpreis As GetStuecklisteGesamtpreisEventHandler
    Private m_wizardIndex As Integer = 0
    Friend WithEvents StatusMonitorEventHandling As New Galnelio.Controls.StatusMonitor.EventHandling()
    Friend WithEvents QuicktipEventHandling As New Galnelio.Controls.Quicktip.EventHandling()

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the designer controls already exist when it is
        ' called.
        InitializeHauptfenster()
        ' With DoubleBuffered below, painting goes through an off-screen buffer and background
        ' erasing is skipped, which cuts flicker.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)

        ' Lets the form see key events before the focused control does.
        Me.KeyPreview = True
        Me.DoubleBuffered = True

        modSprache.SchaltflaechenAktualisieren(Me.Controls)

        '___________________________________________________________________________________________________________
        'Modul Dachauswahl : Dachsichtbarkeiten festlegen

        'Dachvariante
        pnl_Dachvariante_DachbelegungStart.Visible = False
        pnl_Dachvariante_Auflastplanung.Visible = False

        '___________________________________________________________________________________________________________

        If modSystem.IstOSVersionGueltig() Then
            pnl_Navigation.Location = New Point(646, 84)
            pnl_Kopfzeile.Size = New Size(646, 37)
            pnl_Navigation.MinimumSize = New Size(289, 37)
            ' Minimum and actual size match, so the panel cannot shrink below 289 by 37.
            pnl_Navigation.Size = New Size(289, 37)
        End If
    End Sub

#Region "Mehrfachauswahltechnikraum"
    'Auswahlrechteck von oben
    Private ColPfeilOben As Color = Color.Black
    Private ColPfeilUnten As Color = Color.Black
#End Region
#Region "Tastatursteuerung"
    Private m_HorizontalScrollOffset As Integer = 150
    Private m_StrgPressed As Boolean = False
    Private m_ShiftPressed As Boolean = False
    Private m_AltPressed As Boolean = False
#End Region

End Class
