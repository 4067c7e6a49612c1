' Handles the load-profile part of a consumption user control. It switches the load-profile type,
' chooses between a self-consumption quota and an absolute value, steps the displayed day and
' exports a CSV import template. A type change is checked against the stored index and may ask for
' confirmation when the project already has a first load-profile entry. It then rearranges the
' panels and redraws through Lastgang_Anzeigen and Optionen_Anpassen. Day navigation only changes
' the date picker, whose ValueChanged handler does the redraw. The template writer builds the CSV
' text first and then lets the user pick a file.
Imports System.Windows.Forms
Imports System.Windows
Imports Galnelio.Forms
Imports Galnelio.Berechnung.Elektrik
Imports System.IO
Imports Galnelio.Controls.Quicktip
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Berechnung.Elektrik.Wechselrichter
Imports Galnelio.Statik
Imports Galnelio.Berechnung
Imports Calnovia.Montagesysteme
Imports Galnelio.Navigation
Imports Galnelio.Controls
Imports Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil__dataTableAdapters
Imports System.Math
Imports System.Text
Imports Galnelio.Web
Imports Galnelio.Velterex


Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

    ''' <summary>
    ''' Index of the last accepted load-profile type, used to detect a real change and to restore
    ''' the combo when the user declines.
    ''' </summary>
    Private _lastSelectedLastgangTyp As Integer

#Region "Events"

    ''' <summary>
    ''' Verwaltung des Interval-Typs
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub comboLastgangTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim _userConfirmed As Boolean = False

        ' The prompt appears only when the index really changed, the project has a first
        ' load-profile entry and the control is not initialising.
        If _lastSelectedLastgangTyp <> comboLastgangTyp.SelectedIndex Then
            If ModPVscout.g_projekt.Lastgaenge IsNot Nothing Then
                If ModPVscout.g_projekt.Lastgaenge.Item(0) IsNot Nothing Then
                    If Not _init Then
                        If ModMsgBox.MsgBox(_language.Language.GetMessageText(""), MsgBoxStyle.YesNo, "", 0UI, 0US, 0) = MsgBoxResult.Yes Then
                            Application.DoEvents()
                            _userConfirmed = True
                        Else
                            ' Abbruch: zurück auf den vorherigen Wert
                            RemoveHandler comboLastgangTyp.SelectedIndexChanged, AddressOf comboLastgangTyp_SelectedIndexChanged
                            comboLastgangTyp.SelectedIndex = _lastSelectedLastgangTyp
                            AddHandler comboLastgangTyp.SelectedIndexChanged, AddressOf comboLastgangTyp_SelectedIndexChanged
                        End If
                    End If
                End If
            End If
        End If

        ' Adding and live column updates are switched off before the refresh and switched back on
        ' only in the two recognised type branches. If neither text matches, the add button stays
        ' disabled.
        btnHinzufuegen.Enabled = False
        Me.SpaltenLastgangsWerte_LiveUpdate(False)
        refreshLastgang(Nothing, e)

        ' The combo text is compared with the localised text of the enum name, so both must come
        ' from the same language table.
        If _language.Language.GetItemText(Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Standard.ToString()) = comboLastgangTyp.Text Then
            ' Standard-Lastgang
            panLastStandard.BringToFront()
            ' For the Standard type, adding is allowed only once m_Lastgang exists.
            If m_Lastgang IsNot Nothing Then
                btnHinzufuegen.Enabled = True
            End If
            Me.SpaltenLastgangsWerte_LiveUpdate(True)
            pnlSummenlastgang.Visible = False
            panQuoten.Location = New Point(590, 25)
            tbGesamtverbauchJahr.Location = New Point(23, 75)
            btnHinzufuegen.Location = New Point(3, 100)
            tlpLP_GridProfile.Location = New Point(22, 148)
            panDiagrammLastgang.Location = New Point(590, 148)
        ElseIf _language.Language.GetItemText(Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Summenlastgang_Tagesprofile.ToString()) = comboLastgangTyp.Text Then
            ' Summenlastgang
            pnlSummenlastgang.BringToFront()
            btnHinzufuegen.Enabled = True
            Me.SpaltenLastgangsWerte_LiveUpdate(True)
            panQuoten.Location = New Point(590, 25)
            tbGesamtverbauchJahr.Location = New Point(23, 75)
            btnHinzufuegen.Location = New Point(3, 100)
            tlpLP_GridProfile.Location = New Point(22, 148)
            panDiagrammLastgang.Location = New Point(590, 148)
        End If

        ' Remove follows Add, and the annual total is read-only whenever adding is enabled. For
        ' example, Standard without m_Lastgang leaves both buttons disabled and the total
        ' editable.
        btnEntfernen.Enabled = btnHinzufuegen.Enabled
        tbGesamtverbauchJahr.ReadOnly = btnHinzufuegen.Enabled

        If Not _init Then
            ' A redraw happens after a confirmed change, or when the annual total is zero or less,
            ' even if the user declined.
            If _userConfirmed OrElse CDec(tbGesamtverbauchJahr.Text) <= 0 Then
                ' Lastgang neu anzeigen
                Me.Lastgang_Anzeigen(True)
                ' Optionen anpassen
                Me.Optionen_Anpassen()
                Application.DoEvents()
            End If
        End If

        ' These calls run after the type panel is brought forward, so these controls stay above
        ' it. The last call, tlpLP_GridProfile, ends up topmost.
        btnHinzufuegen.BringToFront()
        tbGesamtverbauchJahr.BringToFront()
        panDiagrammLastgang.BringToFront()
        tlpLP_GridProfile.BringToFront()

        ' After a cancel, this stores the restored index.
        _lastSelectedLastgangTyp = comboLastgangTyp.SelectedIndex

    End Sub

    ''' <summary>
    ''' Als Default sollte der Eigenverbrauch immer 0 eingestellt werden.
    ''' Individuell vor Ort kann diese geändert werden.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rdbEigenverbrauchsquote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only one input stays enabled, and the other is reset to 0, so quota and absolute value
        ' are never both set.
        If rdbEigenverbrauchsquote.Checked Then
            numEigenverbrauchsquote.Enabled = True
            txtEigenverbrauch.Enabled = False
            txtEigenverbrauch.Value = 0
        Else
            numEigenverbrauchsquote.Enabled = False
            txtEigenverbrauch.Enabled = True
            numEigenverbrauchsquote.Value = 0
        End If
    End Sub

    Private Sub btnJahresuebersicht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Passes True, while a date change passes False.
        Me.Lastgang_Anzeigen(True)
    End Sub


    Private Sub btnVorwaerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting the picker raises ValueChanged, which redraws the day. An exception from AddDays
        ' or from the picker's date range is discarded, so the day stays unchanged.
        Try
            dtpLastgangTag.Value = dtpLastgangTag.Value.AddDays(1)
        Catch ex As Exception
        End Try

    End Sub


    Private Sub btnZurueck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            dtpLastgangTag.Value = dtpLastgangTag.Value.AddDays(-1)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub dtpLastgangTag_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Lastgang_Anzeigen(False)
    End Sub

    Private Sub btnHelp_AkkuBeachten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EventHandling.toogleSub(sender, e, "Akku beachten", False, True)
    End Sub

    Private Sub btnHelp_Lastprofil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowContentHilfe(Me, sender, e)
    End Sub

#End Region


#Region "Help"

    ''' <summary>
    ''' Produces two header lines followed by all timestamps as semicolon-terminated fields on one
    ''' line, because the loop adds no line breaks, and then a trailer holding the interval and the
    ''' year twice each.
    ''' </summary>
    Private Function buildLastgangImportvorlage(ByVal p_Jahr As Integer, ByVal p_Interval As Double) As String
        Dim l_Intervalle As List(Of Date)
        Dim _CSV As String = String.Empty
        _CSV = "Intervall;" & p_Jahr & ";Wählen Sie ein Intervall aus und tragen Sie die Werte aus Ihrem Stromzähler ein." & vbNewLine & "Datum/Uhrzeit;Eigenverbrauch (kW);Netzbezug (kW);Einspeisung (kW);Summe Last (kW);" & vbNewLine

        ' CInt rounds the interval to the nearest integer, for example 15.5 becomes 16, before the
        ' date list is requested.
        l_Intervalle = ModPVscout.GetDateListe(CInt(p_Interval), 35040, p_Jahr)

        For Each Datum As Date In l_Intervalle
            ' Date and time use the current culture's short formats, so the text depends on the
            ' machine's regional settings.
            _CSV = _CSV & Datum.ToShortDateString & "" & Datum.ToShortTimeString & ";"
        Next

        _CSV = _CSV & "" & p_Interval & "" & p_Interval & "" & p_Jahr & "" & p_Jahr & ""

        Return _CSV
    End Function

    ''' <summary>
    ''' Vorlage zum Upload des Lastgangs erstellen
    ''' </summary>
    ''' <remarks></remarks>
    Private Function writeLastgangImportvorlage(ByVal p_Jahr As Integer, ByVal p_Interval As Double) As String
        ' Returns the chosen file name, or an empty string when the dialog is cancelled.
        Dim l_CSV As String = String.Empty, l_SaveFileDialog As New SaveFileDialog, l_CSVvorlage As String
        l_SaveFileDialog.Filter = _language.Language.GetItemText("CSV-Dateien (*.csv)|*.csv|Alle Dateien (*.*)|*.*")
        l_SaveFileDialog.FileName = _language.Language.GetItemText("Lastprofil")
        l_SaveFileDialog.InitialDirectory = Environment.CurrentDirectory
        l_SaveFileDialog.FilterIndex = 0
        l_SaveFileDialog.CheckPathExists = True

        ' The template is built before the dialog opens, so it is built even when the user
        ' cancels.
        Me.Cursor = Cursors.WaitCursor
        l_CSVvorlage = buildLastgangImportvorlage(p_Jahr, p_Interval)
        Me.Cursor = Cursors.Default

        If l_SaveFileDialog.ShowDialog() = DialogResult.OK Then

            l_CSV = l_SaveFileDialog.FileName

            Try
                ' Append is False, so an existing file is overwritten. Encoding.Default writes in
                ' the system's default code page.
                Using l_Writer As New StreamWriter(l_SaveFileDialog.FileName, False, System.Text.Encoding.Default)
                    l_Writer.AutoFlush = True
                    l_Writer.Write(l_CSVvorlage)
                End Using
            Catch ex As Exception
            End Try

        End If
        ' An exception while writing is discarded, and the chosen path is still returned.
        Return l_CSV
    End Function

#End Region

End Class
