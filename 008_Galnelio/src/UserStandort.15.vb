' Fills the location control's snow-load, wind-load and terrain-category selection lists from the
' Values collections of the Standort.Typ types, and resets the terrain-related info labels and
' numeric input ranges. Snow and wind setup runs first, then hands off to init_ES. Terrain setup
' enters through init_GK, which delegates to the AT variant. Every country-suffixed terrain
' routine runs the same sequence: reset the shared ModPVscout.m_Euro flag, refill and preselect
' the category list, blank the info labels, then widen the numeric ranges.
Imports Galnelio.Forms.Controls

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region " Methods "

#Region " Initialisierung Schnee und Wind "

    ''' <summary>
    ''' Clearing each list before filling it means a repeated call replaces the zones rather than
    ''' appending a second copy of each.
    ''' </summary>
    Private Sub init_SZ_WZ_ES()
        'Combo Schneelastzone
        Me.comboSchneelastzone.Items.Clear()
        For Each S In Galnelio.Standort.Typ.Schneelastzone.Values
            Me.comboSchneelastzone.Items.Add(S)
        Next
        'Combo Windlastzone
        Me.comboWindlastzone.Items.Clear()
        For Each W In Galnelio.Standort.Typ.Windlastzone.Values
            Me.comboWindlastzone.Items.Add(W)
        Next
        ' Called only after both zone lists are filled, so init_ES always runs with them
        ' populated.
        Me.init_ES()
    End Sub

#End Region

#Region " Initialisierung Geländekategorien "

    Private Sub init_GK()
        ' Terrain setup delegates to the AT variant. The NL, PL, CH and LI variants perform the
        ' identical steps, so a change to one has to be repeated in the others to keep them
        ' matching.
        Me.init_GK_AT()
    End Sub

    Private Sub init_GK_NL()
        ' Writes to shared module state on every terrain refill, so any code reading
        ' ModPVscout.m_Euro sees False after this runs.
        ModPVscout.m_Euro = False
        Me.comboGelaendekategorie.Items.Clear()
        For Each gk In Galnelio.Standort.Typ.Gelaendekategorie.Values
            Me.comboGelaendekategorie.Items.Add(gk)
        Next
        ' The guard skips preselection when the Values collection is empty, leaving no selection.
        ' With, for example, four categories, index 0 makes the first category the current choice.
        If Me.comboGelaendekategorie.Items.Count > 0 Then
            Me.comboGelaendekategorie.SelectedIndex = 0
        End If
        Me.labelGelaendekategorieTip.Text = ""
        Me.labelInfoFreibord.Text = ""
        Me.labelInfoSpalte.Text = ""
        Me.labelInfoZ0.Text = ""
        Me.labelInfoHoehe.Text = ""
        ' Only the upper bound of the z0 input is fixed here; its minimum is left as it was.
        Me.numericZ0.Maximum = 2000
        ' Spreading both height inputs over the full Integer range means any whole-number value an
        ' Integer can hold passes the control's own bounds.
        Me.numericHeightAboveGround.Minimum = Integer.MinValue
        Me.numericHeightAboveGround.Maximum = Integer.MaxValue
        Me.numericRoughnessHeight.Minimum = Integer.MinValue
        Me.numericRoughnessHeight.Maximum = Integer.MaxValue
    End Sub

    ''' <summary>
    ''' Same steps and resulting state as init_GK_NL.
    ''' </summary>
    Private Sub init_GK_PL()
        ModPVscout.m_Euro = False
        Me.comboGelaendekategorie.Items.Clear()
        For Each gk In Galnelio.Standort.Typ.Gelaendekategorie.Values
            Me.comboGelaendekategorie.Items.Add(gk)
        Next
        If Me.comboGelaendekategorie.Items.Count > 0 Then
            Me.comboGelaendekategorie.SelectedIndex = 0
        End If
        Me.labelGelaendekategorieTip.Text = ""
        Me.labelInfoFreibord.Text = ""
        Me.labelInfoSpalte.Text = ""
        Me.labelInfoZ0.Text = ""
        Me.labelInfoHoehe.Text = ""
        Me.numericZ0.Maximum = 2000
        Me.numericHeightAboveGround.Minimum = Integer.MinValue
        Me.numericHeightAboveGround.Maximum = Integer.MaxValue
        Me.numericRoughnessHeight.Minimum = Integer.MinValue
        Me.numericRoughnessHeight.Maximum = Integer.MaxValue
    End Sub

    ''' <summary>
    ''' Same steps and resulting state as init_GK_NL.
    ''' </summary>
    Private Sub init_GK_CH()
        ModPVscout.m_Euro = False
        Me.comboGelaendekategorie.Items.Clear()
        For Each gk In Galnelio.Standort.Typ.Gelaendekategorie.Values
            Me.comboGelaendekategorie.Items.Add(gk)
        Next
        If Me.comboGelaendekategorie.Items.Count > 0 Then
            Me.comboGelaendekategorie.SelectedIndex = 0
        End If
        Me.labelGelaendekategorieTip.Text = ""
        Me.labelInfoFreibord.Text = ""
        Me.labelInfoSpalte.Text = ""
        Me.labelInfoZ0.Text = ""
        Me.labelInfoHoehe.Text = ""
        Me.numericZ0.Maximum = 2000
        Me.numericHeightAboveGround.Minimum = Integer.MinValue
        Me.numericHeightAboveGround.Maximum = Integer.MaxValue
        Me.numericRoughnessHeight.Minimum = Integer.MinValue
        Me.numericRoughnessHeight.Maximum = Integer.MaxValue
    End Sub

    ''' <summary>
    ''' Reached through init_GK, so this is the variant that runs during terrain initialisation.
    ''' </summary>
    Private Sub init_GK_AT()
        'GELÄNDEKATEGORIEN
        ModPVscout.m_Euro = False
        Me.comboGelaendekategorie.Items.Clear()
        For Each gk In Galnelio.Standort.Typ.Gelaendekategorie.Values
            Me.comboGelaendekategorie.Items.Add(gk)
        Next
        If Me.comboGelaendekategorie.Items.Count > 0 Then
            Me.comboGelaendekategorie.SelectedIndex = 0
        End If
        Me.labelGelaendekategorieTip.Text = ""
        Me.labelInfoFreibord.Text = ""
        Me.labelInfoSpalte.Text = ""
        Me.labelInfoZ0.Text = ""
        Me.labelInfoHoehe.Text = ""
        Me.numericZ0.Maximum = 2000
        Me.numericHeightAboveGround.Minimum = Integer.MinValue
        Me.numericHeightAboveGround.Maximum = Integer.MaxValue
        Me.numericRoughnessHeight.Minimum = Integer.MinValue
        Me.numericRoughnessHeight.Maximum = Integer.MaxValue
    End Sub

    'Standardwerte Liechtenstein
    Private Sub init_GK_LI()
        ' Same sequence as the other variants, starting with the shared flag reset.
        ModPVscout.m_Euro = False
        Me.comboGelaendekategorie.Items.Clear()
        For Each gk In Galnelio.Standort.Typ.Gelaendekategorie.Values
            Me.comboGelaendekategorie.Items.Add(gk)
        Next
        If Me.comboGelaendekategorie.Items.Count > 0 Then
            Me.comboGelaendekategorie.SelectedIndex = 0
        End If
        Me.labelGelaendekategorieTip.Text = ""
        Me.labelInfoFreibord.Text = ""
        Me.labelInfoSpalte.Text = ""
        Me.labelInfoZ0.Text = ""
        Me.labelInfoHoehe.Text = ""
        Me.numericZ0.Maximum = 2000
        Me.numericHeightAboveGround.Minimum = Integer.MinValue
        Me.numericHeightAboveGround.Maximum = Integer.MaxValue
        Me.numericRoughnessHeight.Minimum = Integer.MinValue
        Me.numericRoughnessHeight.Maximum = Integer.MaxValue
    End Sub

#End Region

#End Region

End Class
