' Part of a user control for filtering Wechselrichter. It exposes the control's reload contract
' through SaveMe, which reports the current filter values to listeners, and ResetMe, which puts
' the input controls back to the defaults of a freshly constructed FilterWechselrichter. The
' filter object, the selected article numbers and the AbweichungListviewMaxWert_MP value that
' SaveMe sends are produced by members that live outside this part of the class. A private helper,
' setColor, applies the shared Farben background and font colours to a single control, choosing by
' its type.
Imports Galnelio
Imports Galnelio.PVGenerator
Imports Galnelio.PVGenerator.FilterWechselrichter
Imports Galnelio.Controls
Imports Galnelio.Helper
Imports Galnelio.Auslegung
Imports Galnelio.Sprache

Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Navigation.IControlUserMainFrame
    Implements Controls.IReloadable

#Region "Deklarationen & Properties"

#Region "Deklarationen"

#End Region

#Region "Felder"

#End Region


#End Region

#Region "Methoden"

#Region "SaveMe()"

    ''' <summary>
    ''' Persisting here only means raising eventWerteSpeichern, so whatever is stored depends
    ''' entirely on the event's subscribers; if nothing is subscribed, calling SaveMe has no effect.
    ''' </summary>
    Public Sub SaveMe() Implements Controls.IReloadable.SaveMe

        ' Argument order matters to subscribers: the sender, then m_GespeicherteFilter, then a
        ' filter built from the current GUI state, then the selected article numbers, then
        ' AbweichungListviewMaxWert_MP. Each value is read when the event is raised.
        RaiseEvent eventWerteSpeichern(Me, m_GespeicherteFilter, Me.FilterWechselrichterFromGui(), getGewaehlteWechselrichterArtikelnummern(), Me.AbweichungListviewMaxWert_MP)
    End Sub

#End Region

#Region "ResetMe()"

    ''' <summary>
    ''' Only control values are changed. No event is raised and the selection of Wechselrichter is
    ''' not touched, so SaveMe must be called afterwards if the defaults are to be stored.
    ''' </summary>
    Public Sub ResetMe() Implements Controls.IReloadable.ResetMe

        ' The defaults come from whatever a new FilterWechselrichter holds after construction, so
        ' changing those initial values also changes what this reset produces.
        Dim filterDefault As New FilterWechselrichter
        'Richtwerte setzen
        UserFilterWechselrichter_MaxAbweichungVomMPTextBox.Value = CDec(filterDefault.AbweichungListviewMaxWert_MP)
        ' Numeric filter values pass through CDec before they are assigned. The pairings follow
        ' the code as written: UserFilterWechselrichter_MMPTYP receives LimitStringLenght, and the
        ' two price text boxes receive Price_below_x_percent and Price_maxPerWp.
        UserFilterWechselrichter_MMPTYP.Value = CDec(filterDefault.LimitStringLenght)
        UserFilterWechselrichter_NurAusgewählteWR.Checked = filterDefault.isSelectedUsedOnly
        UserFilterWechselrichter_PreisUnterschieddTextBox.Value = CDec(filterDefault.Price_below_x_percent)
        UserFilterWechselrichter_PreisProWattTextBox.Value = CDec(filterDefault.Price_maxPerWp)
        ' UserFilterWechselrichter_ModulOptimum is driven by isUseStringLength, while
        ' UserFilterWechselrichter_StringOptimum, set further down, is driven by
        ' isUseUdc_startMMPP.
        UserFilterWechselrichter_ModulOptimum.Checked = filterDefault.isUseStringLength

        ' This checkbox takes a Typ.Entscheidung value rather than a Boolean, so the default flag
        ' is mapped explicitly: True becomes JA and False becomes NEIN.
        If filterDefault.isMaxAbweichungVomMP Then
            UserFilterWechselrichter_MaxAbweichungVomMPCheckBox.Checked = Typ.Entscheidung.JA
        Else
            UserFilterWechselrichter_MaxAbweichungVomMPCheckBox.Checked = Typ.Entscheidung.NEIN
        End If

        UserFilterWechselrichter_StringOptimum.Checked = filterDefault.isUseUdc_startMMPP
        UserFilterWechselrichter_PreisUnterschieddBooleanSwitch.Checked = filterDefault.isPrice_toLittle
        UserFilterWechselrichter_PreisProWattBooleanSwitch.Checked = filterDefault.isPrice_in_EurosPerWp

    End Sub

#End Region

#Region "setColor()"

    ''' <summary>
    ''' Setzt die Farbe des übergebenen Controls
    ''' </summary>
    ''' <param name="p_ctrl"></param>
    ''' <remarks></remarks>
    Private Sub setColor(ByVal p_ctrl As System.Windows.Forms.Control)
        ' Branches are tested in order and only the first matching type is coloured. For
        ' LabelDescriptionValueUnitLanguage, the three inner labels are recoloured rather than the
        ' control itself. A control that matches none of the listed types is left unchanged.
        If TypeOf p_ctrl Is Controls.LabelDescriptionValueUnitLanguage Then
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).descriptionLabel.BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).unitLabel.BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).valueLabel.BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).descriptionLabel.ForeColor = Farben.Schriftfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).unitLabel.ForeColor = Farben.Schriftfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).valueLabel.ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.LabelDescriptionValueUnitLanguage Then
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).descriptionLabel.BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).unitLabel.BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).valueLabel.BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).descriptionLabel.ForeColor = Farben.Schriftfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).unitLabel.ForeColor = Farben.Schriftfarbe
            DirectCast(p_ctrl, Controls.LabelDescriptionValueUnitLanguage).valueLabel.ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.LabelLanguage Then
            DirectCast(p_ctrl, Controls.LabelLanguage).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.LabelLanguage).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.Label Then
            DirectCast(p_ctrl, Controls.Label).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.Label).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.TextBoxDescValueUnitLanguage Then
            DirectCast(p_ctrl, Controls.TextBoxDescValueUnitLanguage).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.TextBoxDescValueUnitLanguage).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.ComboBox Then
            DirectCast(p_ctrl, Controls.ComboBox).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.ComboBox).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.NumericUpDown Then
            DirectCast(p_ctrl, Controls.NumericUpDown).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.NumericUpDown).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.TextBox Then
            DirectCast(p_ctrl, Controls.TextBox).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.TextBox).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.TextBox Then
            DirectCast(p_ctrl, Controls.TextBox).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.TextBox).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.ComboBox Then
            DirectCast(p_ctrl, Controls.ComboBox).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.ComboBox).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.CheckBox Then
            DirectCast(p_ctrl, Controls.CheckBox).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.CheckBox).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is Controls.ListView Then
            DirectCast(p_ctrl, Controls.ListView).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, Controls.ListView).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is System.Windows.Forms.ComboBox Then
            DirectCast(p_ctrl, System.Windows.Forms.ComboBox).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, System.Windows.Forms.ComboBox).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is System.Windows.Forms.NumericUpDown Then
            DirectCast(p_ctrl, System.Windows.Forms.NumericUpDown).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, System.Windows.Forms.NumericUpDown).ForeColor = Farben.Schriftfarbe
        ElseIf TypeOf p_ctrl Is System.Windows.Forms.TextBox Then
            DirectCast(p_ctrl, System.Windows.Forms.TextBox).BackColor = Farben.Hintergrundfarbe
            DirectCast(p_ctrl, System.Windows.Forms.TextBox).ForeColor = Farben.Schriftfarbe
        End If
    End Sub

#End Region

#End Region

End Class
End Namespace
