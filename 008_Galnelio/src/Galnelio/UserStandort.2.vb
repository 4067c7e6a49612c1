' Handles a click on a picture radio button that sets the Gelaendekategorie of the current
' Standort, within a partial user control that is also a main-frame control and reloadable. When
' the button is checked, the current Gelaendekategorie and 0 go to Unbekannt, and the returned
' UNBEKANNT constant picks the same group's category 4, which is passed with the button to
' changeGelaendekategorie.
Imports System.Math
Imports Galnelio.Anlage.Aufdach
Imports Galnelio.Standort


Namespace Global
Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable


    ''' <summary>
    ''' The sender is cast without a type check, so this handler must only be wired to
    ''' RadioButtonPicture controls; any other sender makes CType throw an InvalidCastException.
    ''' </summary>
    Private Sub pGelaendeKategorie5_Click(sender As Object, e As System.EventArgs)
        ' A click on a button that ends up unchecked changes nothing, so only the checked state
        ' triggers the switch.
        If CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture).Checked Then
            ' Fifteen UNBEKANNT constants are tested, one per group (DE through SK, including
            ' EUR); with no Case Else, a result matching none of them leaves the Gelaendekategorie
            ' unchanged. Example: a result of GELAENDEKATEGORIE_FR_UNBEKANNT leads to
            ' GELAENDEKATEGORIE_FR_4.
            Select Case Galnelio.Standort.Typ.Gelaendekategorie.Unbekannt(Me.Standort.Gelaendekategorie, 0)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT
                    ' Each branch passes the clicked button on unchanged, so
                    ' changeGelaendekategorie receives both the control and the new category.
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_4)
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_UNBEKANNT
                    ' A new group needs its own Case here, or its category 4 can never be chosen
                    ' by this button.
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_4)
            End Select
        End If
    End Sub

End Class
End Namespace
