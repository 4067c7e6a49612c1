' Applies the input-field colours to the labels, text boxes, combo boxes and numeric fields of
' this user control, and exposes its credit list and an init flag. initFarben walks the control's
' direct children. It descends exactly one level, into each GroupBoxLanguage and into an embedded
' UserWirtschaftlichkeitEigenverbrauch. For each recognised child it passes
' ColorFarbeEingabefelder to a type-specific init...Farbe helper and ColorSchriftEingabefelder to
' initSchriftFarbe. The navigation and reload interface members report False or return without
' changing anything.
Imports Galnelio.Wirtschaftlichkeit

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Reads the two colour properties at call time, so they must hold their final values before
    ''' this runs; calling it again reapplies whatever they hold then. Controls placed directly on
    ''' this control that are neither group boxes nor the Eigenverbrauch control are left untouched.
    ''' Controls nested deeper than one container below a group box are also skipped.
    ''' </summary>
    Private Sub initFarben()
        ' Iterates the direct children as Object so that each TypeOf test below picks the branch.
        For Each cnt As Object In Me.Controls
            If (TypeOf cnt Is Galnelio.Controls.GroupBoxLanguage) Then
                ' Within an If/ElseIf chain only the first matching TypeOf test runs. A child that
                ' matches several listed types therefore gets only the earliest branch's helper,
                ' and the order of these tests decides the treatment.
                For Each ct As Object In CType(cnt, Galnelio.Controls.GroupBoxLanguage).Controls
                    ' A composite control is not coloured as a whole; instead its description,
                    ' unit and value labels each receive both the field colour and the font
                    ' colour.
                    If (TypeOf ct Is Galnelio.Controls.LabelDescriptionValueUnitLanguage) Then
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDesc, Me.ColorFarbeEingabefelder)
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit, Me.ColorFarbeEingabefelder)
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue, Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDesc, Me.ColorSchriftEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit, Me.ColorSchriftEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue, Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.LabelLanguage) Then
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelLanguage), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelLanguage), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.ComboBox) Then
                        Call Me.initComboBoxFarbe(CType(ct, Galnelio.Controls.ComboBox), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.ComboBox), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.NumericUpDown) Then
                        ' The project's own NumericUpDown goes through initNumericUpDownFarbe,
                        ' while the plain Windows Forms NumericUpDown further down goes through
                        ' the general initControlFarbe.
                        Call Me.initNumericUpDownFarbe(CType(ct, Galnelio.Controls.NumericUpDown), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.NumericUpDown), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.TextBox) Then
                        Call Me.initControlFarbe(CType(ct, Galnelio.Controls.TextBox), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.TextBox), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.Label) Then
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.Label), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.Label), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.TextBoxDescValueUnitLanguage) Then
                        ' TextBoxDescValueUnitLanguage has a dedicated helper for its field colour
                        ' but shares initSchriftFarbe for the font colour.
                        Call Me.initFarbeLabelDescValueUnitLanguage(CType(ct, Galnelio.Controls.TextBoxDescValueUnitLanguage), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.TextBoxDescValueUnitLanguage), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is System.Windows.Forms.TextBox) Then
                        Call Me.initControlFarbe(CType(ct, System.Windows.Forms.TextBox), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, System.Windows.Forms.TextBox), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is System.Windows.Forms.ComboBox) Then
                        Call Me.initComboBoxFarbe(CType(ct, System.Windows.Forms.ComboBox), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, System.Windows.Forms.ComboBox), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is System.Windows.Forms.NumericUpDown) Then
                        Call Me.initControlFarbe(CType(ct, System.Windows.Forms.NumericUpDown), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, System.Windows.Forms.NumericUpDown), Me.ColorSchriftEingabefelder)
                    End If
                Next

            ElseIf (TypeOf cnt Is UserWirtschaftlichkeitEigenverbrauch) Then
                ' cnt is still typed as Object here, so .Controls is resolved late-bound at run
                ' time rather than through a CType cast as in the group-box branch.
                For Each ct As Object In cnt.Controls
                    ' Same per-type colouring as the group-box branch, applied to the children of
                    ' the embedded Eigenverbrauch control.
                    If (TypeOf ct Is Galnelio.Controls.LabelDescriptionValueUnitLanguage) Then
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDesc, Me.ColorFarbeEingabefelder)
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit, Me.ColorFarbeEingabefelder)
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue, Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelDesc, Me.ColorSchriftEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelUnit, Me.ColorSchriftEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelDescriptionValueUnitLanguage).LabelValue, Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.LabelLanguage) Then
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.LabelLanguage), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.LabelLanguage), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.ComboBox) Then
                        Call Me.initComboBoxFarbe(CType(ct, Galnelio.Controls.ComboBox), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.ComboBox), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.NumericUpDown) Then
                        Call Me.initNumericUpDownFarbe(CType(ct, Galnelio.Controls.NumericUpDown), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.NumericUpDown), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.TextBox) Then
                        Call Me.initControlFarbe(CType(ct, Galnelio.Controls.TextBox), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.TextBox), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.Label) Then
                        Call Me.initLabelFarbe(CType(ct, Galnelio.Controls.Label), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.Label), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is Galnelio.Controls.TextBoxDescValueUnitLanguage) Then
                        Call Me.initFarbeLabelDescValueUnitLanguage(CType(ct, Galnelio.Controls.TextBoxDescValueUnitLanguage), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, Galnelio.Controls.TextBoxDescValueUnitLanguage), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is System.Windows.Forms.ComboBox) Then
                        Call Me.initComboBoxFarbe(CType(ct, System.Windows.Forms.ComboBox), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, System.Windows.Forms.ComboBox), Me.ColorSchriftEingabefelder)
                    ElseIf (TypeOf ct Is System.Windows.Forms.NumericUpDown) Then
                        Call Me.initControlFarbe(CType(ct, System.Windows.Forms.NumericUpDown), Me.ColorFarbeEingabefelder)
                        Call Me.initSchriftFarbe(CType(ct, System.Windows.Forms.NumericUpDown), Me.ColorSchriftEingabefelder)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the list held in m_Credits itself, not a copy. Callers that add or remove credits
    ''' change the list this control holds, and a Nothing field is passed through as Nothing.
    ''' </summary>
    Public ReadOnly Property Credits() As System.Collections.Generic.List(Of Galnelio.Wirtschaftlichkeit.Konverter.Kredit)
        Get
            Return Me.m_Credits
        End Get
    End Property

    ''' <summary>
    ''' Plain read/write flag stored in m_ByInit; the getter and setter do no validation or side
    ''' effects.
    ''' </summary>
    Public Property ByInit() As Boolean
        Get
            Return m_ByInit
        End Get
        Set(ByVal value As Boolean)
            m_ByInit = value
        End Set
    End Property

    ''' <summary>
    ''' Always answers False to the navigation frame, whatever the control's state.
    ''' </summary>
    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' Satisfies IReloadable; a reload request reaches this control but changes none of its state
    ''' or its children.
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe

    End Sub

    ''' <summary>
    ''' Satisfies IReloadable; a reset request likewise leaves fields, credits and colours as they
    ''' are.
    ''' </summary>
    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe

    End Sub

End Class
End Namespace
