' Declares the controls of a user control and sets up part of their state. The fields are radio
' buttons, described value text boxes, a position combo box, panels and a button. initForUser
' turns on the positioning flag. initCombobox fills the combo box with every StartPosition value
' and selects the first. initRadioButton captions the two format radio buttons through the
' language lookup.
Partial Public Class UserModulfeld
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' WithEvents lets handlers for these controls be bound with Handles clauses, and Friend makes
    ''' the controls reachable from the whole assembly.
    ''' </summary>
    Friend WithEvents rbVoll As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents labLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnzModule As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labReihen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labModulProReihe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents rbStartpunkt As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbStartBereich As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents comboPosition As Galnelio.Controls.ComboBox
    Friend WithEvents labModulStartpointY As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labModulStartpointX As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents pHochQuerDummy As Galnelio.Controls.Panel
    Friend WithEvents rbHochformat As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbQuerformat As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents pStartDummy As Galnelio.Controls.Panel
    Friend WithEvents buUebernehmen As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents tbRandabstandUnten As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbRandabstandRechts As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbRandabstandLinks As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbRandabstandOben As Galnelio.Controls.TextboxDescValueUnitConverterLanguage

#Region " ACCESSOR "
#End Region

#Region " METHODS "

    Private Sub initForFrmMain()

    End Sub

    Private Sub initForUser()

        ' initForFrmMain sets nothing, so this flag is the only difference between the two init
        ' paths.
        Me.flagPositioning = True

    End Sub

    ''' <summary>
    ''' p_VollBelegen only decides whether the selection is reset to index 0 before clearing. Either
    ''' way the list is rebuilt from scratch with every StartPosition value, so repeated calls never
    ''' add duplicates.
    ''' </summary>
    Private Sub initCombobox(ByVal p_VollBelegen As Boolean)
        Dim item As Galnelio.Dachzeichnung.Typ.StartPosition
        Dim pos As Galnelio.Dachzeichnung.Typ.StartPosition
        If p_VollBelegen Then
            Me.comboPosition.Items.Clear()
            ' Enum.GetValues returns members sorted by underlying value, so index 0 is the member
            ' with the smallest value.
            For Each item In [Enum].GetValues(GetType(Galnelio.Dachzeichnung.Typ.StartPosition))
                Me.comboPosition.Items.Add(item)
            Next
        Else
            If Me.comboPosition.Items.Count > 0 Then
                Me.comboPosition.SelectedIndex = 0
            End If
            Me.comboPosition.Items.Clear()
            For Each pos In [Enum].GetValues(GetType(Galnelio.Dachzeichnung.Typ.StartPosition))
                Me.comboPosition.Items.Add(pos)
            Next
        End If

        'Combobox Default Wert = OL
        If Me.comboPosition.Items.Count > 0 Then
            ' The count check guards against an empty list, because setting index 0 there would
            ' throw ArgumentOutOfRangeException.
            Me.comboPosition.SelectedIndex = 0
        End If
    End Sub

    Private Sub initRadioButton()
        ' Captions are read at call time, so calling this again after a language change refreshes
        ' them.
        Me.rbHochformat.RadioboxTypeName = Galnelio.Sprache.Language.getText(TranslationKey.hochformat)
        Me.rbQuerformat.RadioboxTypeName = Galnelio.Sprache.Language.getText(TranslationKey.querformat)
    End Sub

#End Region

End Class
