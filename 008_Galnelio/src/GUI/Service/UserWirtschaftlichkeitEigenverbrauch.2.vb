' Fills two combo boxes on this user control: start years for direct consumption and a yes/no
' choice for person identity. The start-year list is rebuilt from a commissioning year and a
' service life, and a previous selection is kept if it is still in range. The constructor records
' the initial size and shows the vertical scrollbar.
Option Strict Off
Option Explicit On

Imports Galnelio.Sprache
Imports Galnelio.Typ

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitEigenverbrauch
    Inherits UserControl
    Implements IControlMultiLanguage

#Region "Lokale Variablen"
    Private m_Klein As Integer = 30
    ''' <summary>
    ''' Size captured after the designer has set it up.
    ''' </summary>
    Private m_Groesse As New Size
#End Region
#Region "Events"
#End Region
#Region "Konstruktor"


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()
        ' Must run after InitializeComponent so that the input controls already exist.
        Me.InitializeEingabefelder()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.m_Groesse = Me.Size
        Me.VerticalScroll.Visible = True
    End Sub
#End Region

#Region "Sprache"
#Region "Interface"
    Public Sub setLanguage() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage
        Galnelio.Sprache.Sprache.setLanguage(Me.Controls)
    End Sub
    Public Property TextKey() As String Implements Galnelio.Sprache.IControlMultiLanguage.TextKey
#End Region
#End Region

#Region "Setzen von Varibalen"
    Public Sub SetzeComboStartJahr(ByVal p_InebtriebnahmeJahr As Integer, ByVal p_Nutzungsdauer As Integer)

        Dim nutzungsdauer As Integer
        Dim startJahr As Integer
        Dim j As Integer

        ' A year of zero or less leaves the combo box unchanged.
        If p_InebtriebnahmeJahr > 0 Then
            ' Keeps the current selection when there is one; otherwise the commissioning year is
            ' used.
            startJahr = IIf(Me.comboDirektverbrauchStartJahr.SelectedItem = Nothing, p_InebtriebnahmeJahr, Me.comboDirektverbrauchStartJahr.SelectedItem)
            ' A service life of zero or less defaults to 20 years.
            nutzungsdauer = IIf(p_Nutzungsdauer > 0, p_Nutzungsdauer, 20)
            Me.comboDirektverbrauchStartJahr.Items.Clear()
            ' The range is inclusive: year 2010 with 20 years gives 2010 to 2030, which is 21
            ' entries.
            For j = p_InebtriebnahmeJahr To p_InebtriebnahmeJahr + nutzungsdauer
                Me.comboDirektverbrauchStartJahr.Items.Add(j)
            Next

            Me.comboDirektverbrauchStartJahr.SelectedItem = startJahr
            ' A kept year outside the new range, such as 2005, leaves no selection, so the first
            ' year is chosen instead.
            If Me.comboDirektverbrauchStartJahr.SelectedIndex < 0 AndAlso Me.comboDirektverbrauchStartJahr.Items.Count > 0 Then
                Me.comboDirektverbrauchStartJahr.SelectedIndex = 0
            End If

        End If

    End Sub

    Public Sub SetzeComboPersonenidentitaet(ByVal p_bestehtPersonenIdentitaet As Boolean)

        Me.comboPersonenidentitaet.Items.Clear()
        Me.comboPersonenidentitaet.Items.Add(Entscheidung.JA)
        Me.comboPersonenidentitaet.Items.Add(Entscheidung.NEIN)

        If p_bestehtPersonenIdentitaet Then
            Me.comboPersonenidentitaet.SelectedItem = Entscheidung.JA
        Else
            Me.comboPersonenidentitaet.SelectedItem = Entscheidung.NEIN
        End If

        ' If neither item matches, the first item is chosen.
        If (Me.comboPersonenidentitaet.SelectedIndex < 0 AndAlso Me.comboPersonenidentitaet.Items.Count > 0) Then
            Me.comboPersonenidentitaet.SelectedIndex = 0
        End If

    End Sub

#End Region

End Class
End Namespace
