' Turns a click on one of two picture option buttons into a concrete terrain category for the
' site. Each handler acts only while its button is checked. It then reads the first terrain
' category entry of the site's country, which holds that country's "unknown" marker, and passes
' the matching concrete category to changeGelaendekategorie together with the clicked button. The
' first button picks each country's category 0 and the second mostly picks category 1, but the two
' handlers do not cover the same set of countries. A marker that matches no Case leaves the site's
' category unchanged.
Partial Public Class UserStandort
    Inherits Galnelio.UserControl

#Region "Ereignisbehandlung"

    ''' <summary>
    ''' Applies the first terrain category of the site's country when this picture option button
    ''' ends up selected. The sender must be a RadioButtonPicture, or the cast throws
    ''' InvalidCastException. The sender is passed on unchanged to changeGelaendekategorie.
    ''' </summary>
    Private Sub pGelaendeKategorie1_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' The cast comes before the Checked test, so a sender of any other type throws even when
        ' nothing would be applied; a click on an unchecked button falls through and does nothing.
        If CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture).Checked Then

            ' Only the first entry of the country's list is examined, and its "unknown" value
            ' stands for the country itself; with no Case Else, a first entry that is already a
            ' concrete category, or belongs to a country not listed here, selects nothing.
            Select Case Me.Standort.Land.Gelaendekategorie(0)

                ' Each Case follows one pattern: a country's UNBEKANNT marker maps to the same
                ' country's _0 category, for example DE_UNBEKANNT to DE_0.
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_0)

                ' Italy has a Case only in this handler, so with an Italian site the second button
                ' changes nothing.
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_0)

                ' Sites whose first entry is EUR_UNBEKANNT get EUR_0 from this button, but the
                ' second button maps them to a German category.
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_0)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Same structure as pGelaendeKategorie1_Click, with the same cast, Checked test and call to
    ''' changeGelaendekategorie, but for the second picture button. It usually picks each country's
    ''' _1 category.
    ''' </summary>
    Private Sub pGelaendeKategorie2_Click(ByVal sender As Object, ByVal e As EventArgs)

        If CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture).Checked Then

            ' The same first entry of the country's list is the selector here, so both buttons
            ' branch on one value and differ only in the category they choose.
            Select Case Me.Standort.Land.Gelaendekategorie(0)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_1)

                ' Great Britain appears only in this handler and gets GB_0, not a _1 value; with a
                ' British site the first button changes nothing, and this second button applies
                ' GB_0.
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_0)

                ' The EUR marker is mapped to DE_1, so from this button a site under the EUR
                ' marker ends up with the German category 1 rather than an EUR category.
                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_UNBEKANNT
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_1)

                Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_UNBEKANNT
                    ' Slovakia is the last Case; any marker not matched above, including
                    ' IT_UNBEKANNT, leaves the current category as it is.
                    changeGelaendekategorie(sender, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_1)

            End Select

        End If

    End Sub

#End Region

End Class
