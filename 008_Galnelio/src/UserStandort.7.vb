' Two click handlers for picture radio buttons replace a location's placeholder Gelaendekategorie
' with a concrete one. Each handler acts only when its button is checked and reads the first entry
' of Me.Standort.Gelaendekategorien. If that entry is one of the country-specific _UNBEKANNT
' values, the handler passes the category with the same prefix to changeGelaendekategorie, along
' with the clicked button. Both handlers list the same sixteen prefixes in the same order and
' differ only in the numbered category they pick.
Imports Galnelio.Standort.Typ
Imports Galnelio.Standort.Region

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable


    ''' <summary>
    ''' Handler for the third terrain button, which maps each prefix to its _2 category (for example
    ''' FR_UNBEKANNT becomes FR_2). GB is the only exception and maps to GB_1.
    ''' </summary>
    Private Sub pGelaendeKategorie3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim eKategorie As Gelaendekategorie

        ' The handler does nothing if the sender is not checked after the click. CType throws if
        ' the sender is not a RadioButtonPicture.
        If CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture).Checked = True Then

            ' Only the first list entry is read, so the choice depends solely on which _UNBEKANNT
            ' value sits at index 0.
            eKategorie = DirectCast(Me.Standort.Gelaendekategorien(0), Gelaendekategorie)

            ' Select Case True runs only the first Case whose comparison is True. There is no Case
            ' Else, so a first entry that is already a concrete category matches nothing and is
            ' left unchanged.
            Select Case True
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT
                    changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_DE_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_FR_UNBEKANNT
                    changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_FR_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_ES_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_ES_2)
                ' GB is the one prefix that is offset here: the third button yields GB_1 rather
                ' than GB_2.
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_GB_1)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_IT_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_EUR_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_EUR_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_CZ_UNBEKANNT
                    changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_CZ_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_TR_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_TR_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_AT_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_CH_UNBEKANNT
                    changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_CH_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_PL_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_PL_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_NL_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_NL_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_LI_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_LI_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_BE_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_BE_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_GR_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_GR_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_SK_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_SK_2)
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Handler for the fourth terrain button, one step above the third: most prefixes map to _3
    ''' (for example CZ_UNBEKANNT becomes CZ_3), and GB maps to GB_2.
    ''' </summary>
    Private Sub pGelaendeKategorie4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim eKategorie As Gelaendekategorie

        ' As in the third button's handler, the change happens only if the sender is checked.
        If CType(sender, Galnelio.Controls.RadioButton.RadioButtonPicture).Checked = True Then

            eKategorie = DirectCast(Me.Standort.Gelaendekategorien(0), Gelaendekategorie)

            Select Case True

                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_DE_3)

                ' The line continuation makes this Case and its call one statement, so it behaves
                ' the same as the single-line cases around it.
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_FR_UNBEKANNT _
                        : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_FR_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_ES_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_ES_3)
                ' GB again stays one step below the other prefixes, matching the GB_1 that the
                ' third button picks.
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_GB_2)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_IT_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_EUR_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_EUR_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_CZ_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_CZ_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_TR_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_TR_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_AT_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_CH_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_CH_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_PL_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_PL_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_NL_UNBEKANNT
                    changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_NL_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_LI_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_LI_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_BE_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_BE_3)
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_GR_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_GR_3)
                ' A first entry outside these sixteen _UNBEKANNT values reaches End Select without
                ' any call to changeGelaendekategorie.
                Case eKategorie = Gelaendekategorie.GELAENDEKATEGORIE_SK_UNBEKANNT : changeGelaendekategorie(sender, Gelaendekategorie.GELAENDEKATEGORIE_SK_3)

            End Select

        End If

    End Sub


End Class
