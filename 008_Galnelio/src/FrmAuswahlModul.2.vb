' Shows the selected PV module's details and forwards the filter, selection and settings events of
' the module-selection form to the owning window. Most handlers first cast getMainWindow() to
' FrmMain. If that call throws, including when the main window is not a FrmMain, they repeat the
' call on FrmProgrammSetting instead. Choosing a manufacturer refills comboModul, and changing
' that selection notifies the main window and then refreshes the module details.
' SetToolTipGarleren resizes the three selection panels and fills the GarleRen info tooltips from
' the currently selected module.
Imports Galnelio.Lastberechnung
Imports Galnelio.Typ
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.CAD
Imports System.Data.OleDb
Imports System.Text

Partial Public Class FrmAuswahlModul
    Inherits FrmBase

#Region "Fields"

#End Region

    ''' <summary>
    ''' Shared by all instances of this form, so RemoveAll in SetToolTipGarleren clears texts that any
    ''' instance set on it.
    ''' </summary>
    Private Shared tt As ToolTip

#Region "Methods"

    Private Sub SetToolTipGarleren()
        Dim breiteStandard As Integer
        Dim breiteGarleren As Integer
        Dim aktModul As PVModul
        Dim groesse As Double
        Dim infos As List(Of Size)
        Dim aktModulGarleren As ModDatenbankGarleRen.GarleRenModul 'Datenbankzugriff auf GarleRen-Module
        Dim toolTipText As String
        Dim sb As StringBuilder

        ' Needs a PVModul selected in comboModul; with no selection aktModul is Nothing, and
        ' reading Rahmen below throws.
        aktModul = DirectCast(comboModul.SelectedItem, PVModul)

        ' The GarleRen width is 30 less than the standard width; the info icons next to the panels
        ' are only visible for GarleRen modules.
        breiteGarleren = 230
        breiteStandard = 260

        If aktModul.Rahmen.Equals(PVModulrahmen.GARLEREN) Then
            ' The lookup is by article number and may return Nothing, so every later use of
            ' aktModulGarleren checks it first.
            aktModulGarleren = DirectCast(ModDatenbankGarleRen.holeGarleRenModul(aktModul.Artikelnummer), ModDatenbankGarleRen.GarleRenModul)

            pnlAuswahl1.Width = breiteGarleren
            pnlAuswahl2.Width = breiteGarleren
            pnlAuswahl3.Width = breiteGarleren

            ' The list is read at indexes 0 to 2 below, so it must hold at least three sizes: one
            ' each for the module, module type and module dimensions lines.
            infos = ModDatenbankGarleRen.berechneGarlerenModulmasse(aktModul) ' Modulinfo holen

            groesse = 0
            ' Frame height is 34 when the GarleRen record has "-" or an empty ID string, otherwise
            ' 40, which also covers a module without a GarleRen record.
            If aktModulGarleren IsNot Nothing AndAlso (aktModulGarleren.ID = "-" OrElse aktModulGarleren.ID = "") Then
                groesse = 34
            Else
                groesse = 40
            End If

            ' Each size line has the form "label: width x height mm" and ends with a line break;
            ' the frame-height line uses groesse in the same way.
            sb = New StringBuilder()

            sb.Append(ModLanguage.GetString("CAD_Modul"))
            sb.Append(": ")
            sb.Append(infos(0).Width)
            sb.Append(" x ")
            sb.Append(infos(0).Height)
            sb.Append("mm")
            sb.Append(Environment.NewLine)

            sb.Append(ModLanguage.GetString("Label_Modultyp"))
            sb.Append(": ")
            sb.Append(infos(1).Width)
            sb.Append(" x ")
            sb.Append(infos(1).Height)
            sb.Append("mm")
            sb.Append(Environment.NewLine)

            sb.Append(ModLanguage.GetString("Label_Modulmasen"))
            sb.Append(": ")
            sb.Append(infos(2).Width)
            sb.Append(" x ")
            sb.Append(infos(2).Height)
            sb.Append("mm")
            sb.Append(Environment.NewLine)

            sb.Append(ModLanguage.GetString("Label_Rahmenhoehe"))
            sb.Append(": ")
            sb.Append(groesse)
            sb.Append("mm")
            sb.Append(Environment.NewLine)

            sb.Append(ModLanguage.GetString("Label_Profilhoehe"))
            sb.Append(": ")
            If aktModulGarleren IsNot Nothing AndAlso (aktModulGarleren.ID = "-" OrElse aktModulGarleren.ID = "") Then
                sb.Append("")
            Else
                sb.Append("")
            End If
            sb.Append(Environment.NewLine)

            sb.Append(ModLanguage.GetString("Label_Hoehe"))
            sb.Append(" ")
            ' The last line stays without a value when no GarleRen record was found.
            If aktModulGarleren IsNot Nothing Then
                sb.Append(aktModulGarleren.ID)
            End If

            toolTipText = sb.ToString()

            tt.RemoveAll()
            ' The three info icons get identical text, because the tooltip describes the module
            ' and not a single panel.
            tt.SetToolTip(picInfoGarleren1, toolTipText)
            tt.SetToolTip(picInfoGarleren2, toolTipText)
            tt.SetToolTip(picInfoGarleren3, toolTipText)
        Else
            pnlAuswahl1.Width = breiteStandard
            pnlAuswahl2.Width = breiteStandard
            pnlAuswahl3.Width = breiteStandard
        End If

        ' Set in both branches so the icons are hidden again after switching to a non-GarleRen
        ' module.
        picInfoGarleren1.Visible = aktModul.Rahmen.Equals(PVModulrahmen.GARLEREN)
        picInfoGarleren2.Visible = aktModul.Rahmen.Equals(PVModulrahmen.GARLEREN)
        picInfoGarleren3.Visible = aktModul.Rahmen.Equals(PVModulrahmen.GARLEREN)
    End Sub

    ''' <summary>
    ''' Forwards the filter and list to be saved to the main window. Any exception from the FrmMain
    ''' path, not only a failed cast, falls through to resetting the settings through
    ''' FrmProgrammSetting.
    ''' </summary>
    Private Sub userFilterPVModul_FilterPVModuleEinstellungenSpeichern(sender As Object, p_obj As PVGenerator.FilterPVModule, p_liste As PVGenerator.FilterPVModulListe)
        Try
            DirectCast(Me.getMainWindow(), FrmMain).EinstellungenSpeichern(userFilterPVModul, p_obj, p_liste)
        Catch ex As Exception
            DirectCast(Me.getMainWindow(), FrmProgrammSetting).EinstellungenZuruecksetzen(userFilterPVModul, p_obj)
        End Try
    End Sub

    ''' <summary>
    ''' Returns early when nothing is selected, so neither the main window nor the details view sees
    ''' a Nothing module. The details are written after SelectionChanged has run.
    ''' </summary>
    Private Sub comboModultyp_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' updaten
        If DirectCast(comboModul.SelectedItem, PVModul) Is Nothing Then
            Exit Sub
        End If

        Try
            DirectCast(Me.getMainWindow(), FrmMain).SelectionChanged(Me, TryCast(comboModul.SelectedItem, PVModul))
        Catch ex As Exception
            DirectCast(Me.getMainWindow(), FrmProgrammSetting).SelectionChanged(Me, TryCast(comboModul.SelectedItem, PVModul))
        End Try
        schreibeModuldetails()
    End Sub

    ''' <summary>
    ''' The FrmProgrammSetting fallback does not receive the current filter, only the control and
    ''' the write-back callback.
    ''' </summary>
    Private Sub userFilterPVModul_HoleWerteVonProjekt(sender As Object, aktuellerFilter As PVGenerator.FilterPVModule, p_func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte)
        Try
            DirectCast(Me.getMainWindow(), FrmMain).HoleWerteVonProjekt(userFilterPVModul, aktuellerFilter, p_func)
        Catch ex As Exception
            DirectCast(Me.getMainWindow(), FrmProgrammSetting).HoleWerteVonProjekt(userFilterPVModul, p_func)
        End Try
    End Sub

    Private Sub FrmAuswahlModul_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Persists the filter state held by the filter control each time the form closes, whether
        ' by OK or not.
        saveFilterSettings(Me, userFilterPVModul.p_statusObj)
    End Sub

    ''' <summary>
    ''' The dialog result is set only when a PVModul is selected. UpdateSelectedModule still runs in
    ''' both cases, and TryCast passes Nothing when the selection is not a module.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf comboModul.SelectedItem Is PVModul Then
            CloseByOK = True
            Me.DialogResult = buFrmBaseOk.DialogResult
        Else
            CloseByOK = False
            ModMsgBox.MsgBox(CStr(Galnelio.Sprache.Language.getText("")), MsgBoxStyle.Critical, "", 0, 0, 0)
        End If

        Try
            DirectCast(Me.getMainWindow(), FrmMain).UpdateSelectedModule(Me, TryCast(comboModul.SelectedItem, PVModul))
        Catch ex As Exception
            ModMsgBox.MsgBox(ex.Source & " " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Refills comboModul with the active modules of the selected manufacturer, then picks an
    ''' entry. It prefers the last used module and otherwise takes the first entry.
    ''' </summary>
    Private Sub comboModulhersteller_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim modulEintrag As PVModul

        Try

            ' The module list is loaded from the database on first use, and again whenever it is
            ' empty.
            If PVModulList Is Nothing OrElse PVModulList.Count = 0 Then
                PVModulList = getPVModulDatabase()
            End If

            If PVModulList Is Nothing Then
                DirectCast(Me.getMainWindow(), FrmMain).UpdateSelectedModule(Me, Nothing, AddressOf schreibeWerteHerstellerAufGui)
            End If

            ' Clearing the items resets SelectedIndex to -1, so the selection block below runs
            ' after every refill.
            comboModul.Items.Clear()

            Dim zaehler As Integer = 0
            For Each modul As PVModul In PVModulList
                ' Object.Equals compares the selected manufacturer with the module's Hersteller by
                ' value, and inactive modules are left out.
                If Object.Equals(Me.comboModulhersteller.SelectedItem, modul.Hersteller) AndAlso modul.Aktiv Then
                    Me.comboModul.Items.Add(modul)
                End If
                zaehler += 1
            Next

            ' Example: if the last module came from another manufacturer, no entry matches on both
            ' Hersteller and Typ, the index stays -1 and the first entry is selected.
            If comboModul.SelectedIndex = -1 And comboModul.Items.Count > 0 Then
                If g_SettingsApplication.LetztesPVModul Is Nothing Then
                    Me.comboModul.SelectedIndex = 0
                Else
                    For a As Integer = 0 To comboModul.Items.Count - 1 Step 1
                        modulEintrag = DirectCast(Me.comboModul.Items(a), PVModul)
                        If modulEintrag Is Nothing Then Continue For
                        If String.Equals(modulEintrag.Hersteller, g_SettingsApplication.LetztesPVModul.Hersteller) AndAlso
                           String.Equals(modulEintrag.Typ, g_SettingsApplication.LetztesPVModul.Typ) Then
                            Me.comboModul.SelectedIndex = a
                            Exit For
                        End If
                    Next
                    If comboModul.SelectedIndex = -1 Then
                        Me.comboModul.SelectedIndex = 0
                    End If
                End If
            End If

        Catch ex As Exception
            ' Fehler beim Laden der Einstellungen
            ModMsgBox.MsgBox("")
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the filter is handed over first with the callback that writes
    ''' manufacturers to the GUI, then the modules are loaded with the callback that selects them.
    ''' </summary>
    Private Sub UserFilterPVModule1_FilterPVModuleVorsotieren(sender As Object, p_FilterPVModule As PVGenerator.FilterPVModule)
        Try

            DirectCast(Me.getMainWindow(), FrmMain).UpdateSelectedModule(userFilterPVModul, p_FilterPVModule, AddressOf schreibeWerteHerstellerAufGui)

            DirectCast(Me.getMainWindow(), FrmMain).LoadModule(userFilterPVModul, AddressOf selektiereWerteHerstellerAufGui)

        Catch ex As Exception
            DirectCast(Me.getMainWindow(), FrmProgrammSetting).UpdateSelectedModule(userFilterPVModul, p_FilterPVModule, AddressOf schreibeWerteHerstellerAufGui)

            DirectCast(Me.getMainWindow(), FrmProgrammSetting).LoadModule(userFilterPVModul, AddressOf selektiereWerteHerstellerAufGui)
        End Try
    End Sub

    ''' <summary>
    ''' p_tester is passed by reference to the main window. If the call throws, the exception is
    ''' swallowed and p_tester keeps the value the caller gave it.
    ''' </summary>
    Private Sub UserFilterPVModule1_SindBenutzerPVModuleVorhanden(sender As Object, e As EventArgs, ByRef p_tester As Boolean)
        Try
            DirectCast(Me.getMainWindow(), FrmMain).SindBenutzerPVModuleVorhanden(sender, e, p_tester)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub buFilter_Click(sender As System.Object, e As System.EventArgs)
        ' Only re-adjusts the height of the form's buttons.
        ModPanelleFarblichHervorheben.hoeheButtonsAnpassen(Me)
    End Sub

    Private Sub pic_pdfLink_Click(sender As Object, e As EventArgs)
        ' Without a PDF link control there is nothing to open; otherwise its Text is handed to the
        ' PDF viewer.
        If (Me.m_pdflink Is Nothing) Then Exit Sub
        ModPdfFenster.localoeffnen(Me.m_pdflink.Text)

    End Sub

    Private Sub pic_pdfLink_MouseEnter(sender As Object, e As EventArgs)
        ' This sets the cursor of the whole form, not of the picture box, to show that the PDF
        ' link can be clicked.
        Me.Cursor = Cursors.Hand
    End Sub

#End Region

End Class
