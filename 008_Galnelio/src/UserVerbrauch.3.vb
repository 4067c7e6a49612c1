' The code colours this control's children from GlobalStyle, fills the load-profile and
' load-curve-type combo boxes, and handles three help buttons. initFarben walks the controls from
' SubControls, descending one level into Galnelio panels, and passes each control to initFarbeCtrl
' for its back and fore colours. initStandardProfile fills comboLastprofile from the project's
' profile datasets and keeps the resulting selection in _lastSelectedLastgangProfil. The template
' button maps the chosen year to an embedded resource, downloads it under a localized name into
' the help folder and opens it.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports Galnelio.Berechnung.Elektrik

Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Index of the profile selected in comboLastprofile, or -1 when the list is empty.
    ''' </summary>
    Private _lastSelectedLastgangProfil As Integer

    ''' <summary>
    ''' The checks form one ElseIf chain, so only the first matching branch applies. A derived type
    ''' must therefore stay ahead of any base type it inherits from, or it would take the base
    ''' branch. A control that matches no branch keeps its colours.
    ''' </summary>
    Private Sub initFarbeCtrl(Innertmp_B As System.Windows.Forms.Control)
        ' For this composite control, only its three inner labels are recoloured, not the control
        ' itself.
        If TypeOf Innertmp_B Is Galnelio.Controls.LabelDescriptionValueUnitLanguage Then
            CType(Innertmp_B, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDescription.BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit.BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue.BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDescription.ForeColor = GlobalStyle.ForeColor
            CType(Innertmp_B, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit.ForeColor = GlobalStyle.ForeColor
            CType(Innertmp_B, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue.ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.LabelLanguage Then
            CType(Innertmp_B, Galnelio.Controls.LabelLanguage).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.LabelLanguage).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.Label Then
            CType(Innertmp_B, Galnelio.Controls.Label).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.Label).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.TextBoxDescValueUnitLanguage Then
            CType(Innertmp_B, Galnelio.Controls.TextBoxDescValueUnitLanguage).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.TextBoxDescValueUnitLanguage).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.TextBox Then
            CType(Innertmp_B, Galnelio.Controls.TextBox).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.TextBox).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.ComboBox Then
            CType(Innertmp_B, Galnelio.Controls.ComboBox).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.ComboBox).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.CheckBox Then
            CType(Innertmp_B, Galnelio.Controls.CheckBox).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.CheckBox).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.RadioButton.RadioButton Then
            CType(Innertmp_B, Galnelio.Controls.RadioButton.RadioButton).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.RadioButton.RadioButton).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is Galnelio.Controls.NumericUpDown Then
            CType(Innertmp_B, Galnelio.Controls.NumericUpDown).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, Galnelio.Controls.NumericUpDown).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is System.Windows.Forms.ComboBox Then
            CType(Innertmp_B, System.Windows.Forms.ComboBox).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, System.Windows.Forms.ComboBox).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is System.Windows.Forms.NumericUpDown Then
            CType(Innertmp_B, System.Windows.Forms.NumericUpDown).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, System.Windows.Forms.NumericUpDown).ForeColor = GlobalStyle.ForeColor
        ElseIf TypeOf Innertmp_B Is System.Windows.Forms.TextBox Then
            CType(Innertmp_B, System.Windows.Forms.TextBox).BackColor = GlobalStyle.BackColor
            CType(Innertmp_B, System.Windows.Forms.TextBox).ForeColor = GlobalStyle.ForeColor
        End If
    End Sub

    Private Sub initFarben()

        Dim ctrl As Object
        ' Only one level of nesting is handled. Children of a Galnelio Panel are coloured, but the
        ' panel itself is skipped, and anything nested deeper is not reached.
        For Each ctrlin As Object In SubControls(Me)
            If TypeOf ctrlin Is Galnelio.Controls.Panel Then
                For Each ctrl In SubControls(CType(ctrlin, Galnelio.Controls.Panel))

                    ' CType to Control throws InvalidCastException if SubControls yields an object
                    ' that is not a Control.
                    initFarbeCtrl(CType(ctrl, Control))
                Next
                ' Acts as Continue For, so the direct call below is skipped for panels.
                GoTo MARK_ENDOF_FOR
            End If
            initFarbeCtrl(CType(ctrlin, Control))
MARK_ENDOF_FOR:
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds comboLastprofile from ModPVscout.g_projekt and selects a default entry.
    ''' </summary>
    Private Sub initStandardProfile()
        Dim lpIndex As Integer
        Dim defProf As Lastprofil.Lastprofil_Datasets
        Dim defProfLine As Lastprofil.Lastprofil_Data

        ' Clearing first keeps repeated calls from adding duplicate entries.
        Me.comboLastprofile.Items.Clear()

        defProf = ModPVscout.g_projekt.Lastprofil_Data
        For Each defProfLine In defProf.Lastprofil_Data
            Me.comboLastprofile.Items.Add(defProfLine.tech_name)
        Next

        ' IndexOf uses Equals against the tech_name entries, so only an entry equal to
        ' Lastprofil.Profil.Verschieden is found.
        lpIndex = Me.comboLastprofile.Items.IndexOf(Galnelio.Berechnung.Elektrik.Lastprofil.Profil.Verschieden)

        ' With five profiles and the match at index 3, SelectedIndex becomes 3. With no match it
        ' becomes 0. With an empty list the cleared combo stays at -1.
        If Me.comboLastprofile.Items.Count > 0 Then
            If lpIndex <> -1 Then
                Me.comboLastprofile.SelectedIndex = lpIndex
            Else
                Me.comboLastprofile.SelectedIndex = 0
            End If
        End If

        ' Stores whatever the combo now holds, including -1 for an empty list, so the field
        ' matches the visible selection.
        Me._lastSelectedLastgangProfil = Me.comboLastprofile.SelectedIndex

    End Sub

    ''' <summary>
    ''' Typisch and Gemessen are always offered. Individuell is added only when IstVollversion
    ''' returns True.
    ''' </summary>
    Private Sub initLastgangTypen()
        Me.comboLastgangTyp.Items.Clear()
        Me.comboLastgangTyp.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage(ModAllgemein.LastgangTyp.Typisch.ToString()))
        Me.comboLastgangTyp.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage(ModAllgemein.LastgangTyp.Gemessen.ToString()))
        If ModPVscout.IstVollversion() Then
            Me.comboLastgangTyp.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage(ModAllgemein.LastgangTyp.Individuell.ToString()))
        End If
        ' The default is looked up by the Typisch name through getLastgangTypIndex rather than by
        ' a fixed position.
        Me.comboLastgangTyp.SelectedIndex = Me.getLastgangTypIndex(ModAllgemein.LastgangTyp.Typisch.ToString())
    End Sub


    Private Sub btnHelp_Autarkie_Click(sender As Object, e As EventArgs)
        ' Toggles the quick tip for this button, passing the text id as the string "209436".
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, e, (209435 + 1).ToString(), False, True)
    End Sub

    Private Sub btnHelp_Eigenverbrauch_Click(sender As Object, e As EventArgs)
        ' Same toggle as the other help button, with the id string "209484".
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, e, (209483 + 1).ToString(), False, True)
    End Sub

    ''' <summary>
    ''' Shows the wait cursor while the year's template is written out and opened.
    ''' </summary>
    Private Sub btnHelp_Vorlage_Lastgang_Click(sender As Object, e As EventArgs)
        Dim path As String
        Dim file As String
        Dim year As Integer

        Me.Cursor = Cursors.WaitCursor

        ' CInt rounds the numeric value to the nearest integer, with banker's rounding on .5.
        year = CInt(Me.uctrlVerbrauch_Jahr.Value)
        path = Galnelio.Helper.IO.path_help_files

        file = String.Empty
        ' Only the years 2013 through 2017 have a resource. Any other year leaves file empty, and
        ' the method does nothing except reset the cursor.
        Select Case year
            Case 2017
                file = My.Resources.daten_lastprofil2017
            Case 2016
                file = My.Resources.daten_lastprofil2016
            Case 2015
                file = My.Resources.daten_lastprofil2015
            Case 2014
                file = My.Resources.daten_lastprofil2014
            Case 2013
                file = My.Resources.daten_lastprofil2013
        End Select

        If Not String.IsNullOrEmpty(file) Then
            Galnelio.Helper.IO.DowndloadFile(path & Galnelio.Sprache.Sprache.getText(67446) & CStr(year) & Galnelio.Sprache.Sprache.getText(209557), file)

            Try
                ModPVscout.StartProcess(path & Galnelio.Sprache.Sprache.getText(67446) & CStr(year) & Galnelio.Sprache.Sprache.getText(209557))
            Catch ex As Exception
                ' The exception from StartProcess is discarded. The only effect is the cursor
                ' reset, and the user sees no message.
                Me.Cursor = Cursors.Default
            End Try
        End If

        ' Runs after the year lookup and the download in every case that does not throw, including
        ' years without a template.
        Me.Cursor = Cursors.Default
    End Sub

End Class
