' Sets up the site control's terrain-category input for one of several category sets and positions
' its parameter group. Each init_GK_ routine replaces the combo box contents with one list from
' EinstellungenBerechnungsParameter and selects its first entry. It then blanks the five category
' pictures and resets the numeric limits, so each call overrides whatever an earlier call set. The
' routines also write the shared ModPVscout.m_Euro flag. The picture helpers show or deselect all
' five pictures, and the position helpers place grp_Parameter relative to standard_y_parameter.
Imports Galnelio.Standort.Typ

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Init"

#Region "Init GK"

    ''' <summary>
    ''' Applies the _IT list with the tightest limits of the five routines: height is capped at 1500
    ''' and coast distance is held to -2000..30000, while the additional value stays open over the
    ''' full Integer range.
    ''' </summary>
    Private Sub init_GK_IT()
        ModPVscout.m_Euro = False
        comboGelaendekategorie.Items.Clear()
        For Each gk As Gelaendekategorie In EinstellungenBerechnungsParameter.Gelaendekategorien_IT
            comboGelaendekategorie.Items.Add(gk)
        Next
        ' Checking Count first stops an empty list from setting SelectedIndex to 0, which a
        ' ComboBox rejects with ArgumentOutOfRangeException.
        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If
        pic_GK_0.Text = ""
        pic_GK_I.Text = ""
        pic_GK_II.Text = ""
        pic_GK_III.Text = ""
        pic_GK_IV.Text = ""
        num_Hoehe.Maximum = 1500
        num_Abstand_Kueste.Minimum = -2000
        num_Abstand_Kueste.Maximum = 30000
        num_Zusatzwert.Minimum = Integer.MinValue
        num_Zusatzwert.Maximum = Integer.MaxValue
    End Sub

    ''' <summary>
    ''' Differs from init_GK_IT in its list and in opening every numeric limit to the full Integer
    ''' range, which removes bounds left by an earlier IT or ES call.
    ''' </summary>
    Private Sub init_GK_CZ()
        ModPVscout.m_Euro = False
        comboGelaendekategorie.Items.Clear()
        For Each gk As Gelaendekategorie In EinstellungenBerechnungsParameter.Gelaendekategorien_CZ
            comboGelaendekategorie.Items.Add(gk)
        Next
        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If
        pic_GK_0.Text = ""
        pic_GK_I.Text = ""
        pic_GK_II.Text = ""
        pic_GK_III.Text = ""
        pic_GK_IV.Text = ""
        num_Hoehe.Maximum = Integer.MaxValue
        num_Abstand_Kueste.Minimum = Integer.MinValue
        num_Abstand_Kueste.Maximum = Integer.MaxValue
        num_Zusatzwert.Minimum = Integer.MinValue
        num_Zusatzwert.Maximum = Integer.MaxValue
    End Sub

    Private Sub init_GK_EUR()
        ' This is the only routine that sets m_Euro to True; every other init_GK_ routine resets
        ' it to False.
        ModPVscout.m_Euro = True
        comboGelaendekategorie.Items.Clear()
        For Each gk As Gelaendekategorie In EinstellungenBerechnungsParameter.Gelaendekategorien_EUR
            comboGelaendekategorie.Items.Add(gk)
        Next
        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If
        pic_GK_0.Text = ""
        pic_GK_I.Text = ""
        pic_GK_II.Text = ""
        pic_GK_III.Text = ""
        pic_GK_IV.Text = ""
        num_Hoehe.Maximum = Integer.MaxValue
        num_Abstand_Kueste.Minimum = Integer.MinValue
        num_Abstand_Kueste.Maximum = Integer.MaxValue
        num_Zusatzwert.Minimum = Integer.MinValue
        num_Zusatzwert.Maximum = Integer.MaxValue
    End Sub

    Private Sub init_GK_FR()
        ModPVscout.m_Euro = False
        comboGelaendekategorie.Items.Clear()
        For Each gk As Gelaendekategorie In EinstellungenBerechnungsParameter.Gelaendekategorien_FR
            comboGelaendekategorie.Items.Add(gk)
        Next
        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If
        pic_GK_0.Text = ""
        pic_GK_I.Text = ""
        pic_GK_II.Text = ""
        pic_GK_III.Text = ""
        pic_GK_IV.Text = ""
        num_Hoehe.Maximum = Integer.MaxValue
        num_Abstand_Kueste.Minimum = Integer.MinValue
        num_Abstand_Kueste.Maximum = Integer.MaxValue
        num_Zusatzwert.Minimum = Integer.MinValue
        num_Zusatzwert.Maximum = Integer.MaxValue
    End Sub

    ''' <summary>
    ''' Height alone is capped, at 2000; coast distance and the additional value keep the full
    ''' Integer range.
    ''' </summary>
    Private Sub init_GK_ES()
        ModPVscout.m_Euro = False
        comboGelaendekategorie.Items.Clear()
        For Each gk As Gelaendekategorie In EinstellungenBerechnungsParameter.Gelaendekategorien_ES
            comboGelaendekategorie.Items.Add(gk)
        Next
        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If
        pic_GK_0.Text = ""
        pic_GK_I.Text = ""
        pic_GK_II.Text = ""
        pic_GK_III.Text = ""
        pic_GK_IV.Text = ""
        num_Hoehe.Maximum = 2000
        num_Abstand_Kueste.Minimum = Integer.MinValue
        num_Abstand_Kueste.Maximum = Integer.MaxValue
        num_Zusatzwert.Minimum = Integer.MinValue
        num_Zusatzwert.Maximum = Integer.MaxValue
    End Sub

#End Region

#End Region

#Region "Activate/Deactivate Gelaendekategorien"

    Private Sub activateGKPics()
        ' BringToFront puts grp_Parameter on top of its sibling controls in z-order, so pictures
        ' that overlap it do not cover it once they become visible.
        grp_Parameter.BringToFront()
        pic_GK_0.Visible = True
        pic_GK_I.Visible = True
        pic_GK_II.Visible = True
        pic_GK_III.Visible = True
        pic_GK_IV.Visible = True
    End Sub

    Private Sub deselectGK()
        pic_GK_0.IsSelected = False
        pic_GK_I.IsSelected = False
        pic_GK_II.IsSelected = False
        pic_GK_III.IsSelected = False
        pic_GK_IV.IsSelected = False
    End Sub

#End Region

    ''' <summary>
    ''' Base top coordinate for grp_Parameter; the offsets in get_Position_y_for_parameter only
    ''' subtract from it, so it is the lowest of the three possible positions.
    ''' </summary>
    Private standard_y_parameter As Integer

    Private Sub set_Position_y_for_parameter()
        Me.grp_Parameter.Top = get_Position_y_for_parameter()
    End Sub

    ''' <summary>
    ''' With standard_y_parameter = 200, the result is 200 when chk_Multi_POD is checked and either
    ''' numeric field is visible, 170 when it is checked and neither is visible, and 140 when it is
    ''' unchecked, whatever the fields' visibility.
    ''' </summary>
    Private Function get_Position_y_for_parameter() As Integer

        If Me.chk_Multi_POD.Checked AndAlso (Me.num_Abstand_Kueste.Visible OrElse Me.num_Zusatzwert.Visible) Then
            Return standard_y_parameter
        ElseIf Me.chk_Multi_POD.Checked Then
            Return standard_y_parameter - 30
        Else
            Return standard_y_parameter - 60
        End If

    End Function

End Class
