' Drives the PV storage filter page inside the navigation frame. On activation it loads the
' database choices, the filter, the storage list and the manufacturer list, then writes the
' project's saved filter onto the controls. When storage is integrated, the filter values are
' cleared and the database and current panels are hidden. In that case the list stays locked
' unless extra storage is allowed, the load profile type is set and is not Messung, and storage is
' not locked. The list's ItemChecked handler is attached in setAktiv and detached in setDeaktiv,
' so the two calls must alternate.
Imports Galnelio.Sprache.Sprache
Imports Galnelio.Helper
Imports Galnelio.Web
Imports Galnelio.Artikel
Imports Galnelio.Controls
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Berechnung.Elektrik
Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Controls"

#End Region

#Region "Variablen"

    'member contains search result for pv-modules from datasheet server

#End Region

#Region "Methoden"

    Public Overrides Sub setLanguage()
        Dim lines As List(Of String)
        Dim list_rtf As ListViewItem

        ' The base class language handling runs before showLanguage is called on this control.
        MyBase.setLanguage()
        lines = New List(Of String)
        If Me.cbHersteller.Checked Then
            For Each list_rtf In Me.lvHersteller.Items
                If list_rtf.Checked Then
                    lines.Add(list_rtf.Text)
                End If
            Next
        End If
        showLanguage(Me)
    End Sub


    Public Overridable Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        Dim speicherEinblenden As Boolean

        Me.istAktiv = True
        Me.comboDatenbank.DataSource = Galnelio.Typ.Datenbank.getDatenbankTyp()
        Me.initFilter()
        Me.initPVSpeicherListe()
        ' initHerstellerLV reads m_PVSpeicherListe, so initPVSpeicherListe must run before it.
        Me.initHerstellerLV(Me.m_PVSpeicherListe)
        ' Writes the project's saved filter onto the controls; in the integrated case below this
        ' is replaced by a call with Nothing.
        Me.schreibeFilterWerteAufGUI(g_projekt.PVSpeicherFilter)

        ' An empty lastgangTyp or Messung gives False; any other load profile type gives True.
        speicherEinblenden = g_projekt.lastgangTyp <> String.Empty AndAlso g_projekt.lastgangTyp <> LastgangTyp.Messung.ToString
        Me.pan_Aktuell.Visible = True
        Me.pan_Datenbanken.Visible = True

        If isSpeicherIntegriert() Then
            Me.schreibeFilterWerteAufGUI(Nothing)
            Me.pan_Datenbanken.Visible = False
            Me.pan_Aktuell.Visible = False
            Me.labAnzahlPVSpeicher.Visible = False
            Me.lvListe.Enabled = False
            ' isSpeicherIntegriert is already true here, so the list is re-enabled only when the
            ' other three conditions also hold.
            If isZusatzspeicherErlaubt() AndAlso speicherEinblenden AndAlso isSpeicherIntegriert() AndAlso Not isSpeicherGesperrt() Then
                Me.lvListe.Enabled = True
            End If
            Me.setStatus(New StatusMonitor.Objekt(StatusMonitor.Message.SPEICHERINTEGRIERT_SPEICHERFILTER, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
            ' Because of AndAlso, Anlagen(0) is read only when extra storage is allowed. The
            ' warning appears when extra storage is not allowed, or when it is allowed and the
            ' first system's module has a non-empty PVSpeicherEinspeisung.
            If (isZusatzspeicherErlaubt() AndAlso g_projekt.Anlagen(0).PVModul IsNot Nothing AndAlso g_projekt.Anlagen(0).PVModul.PVSpeicherEinspeisung <> "") OrElse Not isZusatzspeicherErlaubt() Then
                Me.setStatus(New StatusMonitor.Objekt(StatusMonitor.Message.SPEICHERINTEGRIERT_SPEICHERFILTER_WARNUNG, StatusMonitor.Farbe.TECHOK, StatusMonitor.Show.NOTALWAYS))
            End If
        Else
            Me.setStatus(New StatusMonitor.Objekt(StatusMonitor.Message.DESCPVSPEICHERFILTER, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
            Me.lvListe.Enabled = True
        End If

        Me.lvListe.BackColor = Color.White
        Me.pan_Hersteller.Height = 105
        Me.lvHersteller.Height = 95
        Me.lvHersteller.BackColor = SystemColors.Window
        ' Each activation adds one more handler, so without the matching removal in setDeaktiv a
        ' repeated activation would run lvListe_ItemChecked several times per check.
        AddHandler Me.lvListe.ItemChecked, AddressOf Me.lvListe_ItemChecked
        Me.writeAnzahlPVSpeicher()

        Try
            Me.SplitContainer1.Panel2.VerticalScroll.Value = 0
            Me.SplitContainer1.Panel2.HorizontalScroll.Value = 0
            ' m_init limits this resize to once per instance, and only once the control is wider
            ' than 762. Any exception from the scroll reset or the resize is swallowed.
            If Me.Width > 762 AndAlso Not m_init Then
                m_init = True
                UserPVSpeicherFilter_Resize(Me, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub 'setAktiv

    Protected Overloads Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Dim stepper As Integer = 0

        MyBase.setDeaktiv()
        Me.istAktiv = False

        ' A new delegate for the same method on the same instance matches the one added in
        ' setAktiv, so that handler is detached.
        RemoveHandler Me.lvListe.ItemChecked, New ItemCheckedEventHandler(AddressOf Me.lvListe_ItemChecked)

    End Sub 'setDeaktiv

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Overridable Function getDescription() As StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Nothing
    End Function

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function


#End Region


#Region "IReloadable"

    ''' <summary>
    ''' Aktualisiert alle UserControls, die "IReloadMe" implementiert haben
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        ' Only the storage list is rebuilt; the manufacturer list and the filter controls keep
        ' their current state.
        Me.initPVSpeicherListe()
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe

    End Sub

#End Region
End Class 'UserPVSpeicherFilter
End Namespace
