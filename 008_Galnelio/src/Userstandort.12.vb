' Mirrors a project's Gelaendekategorie into the form's five radio buttons RadioGK0 to RadioGK4
' and the combo box ComboGelaendekategorie. The only routine here, setGK, maps every
' country-specific Gelaendekategorie value onto one of five levels and shows that level through
' its DE_ counterpart in the combo. A null or empty value clears all radios and selects the
' DE_UNBEKANNT entry. Otherwise five separate checks test the value against per-level lists, and a
' match sets both the combo and the matching radio.
Imports Galnelio

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Private Methods"
    ''' <summary>
    ''' Reads only p_Projekt.Gelaendekategorie and writes only to the radio buttons and the combo.
    ''' p_Projekt itself must not be Nothing, because its property is read on the first line.
    ''' Because the combo always receives a DE_ value, the project's country variant is not kept in
    ''' the UI; only the level number survives.
    ''' </summary>
    Private Sub setGK(ByVal p_Projekt As Projekt)
        ' OrElse short-circuits, so IsEmpty is only evaluated when Gelaendekategorie is not
        ' Nothing.
        If p_Projekt.Gelaendekategorie Is Nothing OrElse p_Projekt.Gelaendekategorie.IsEmpty Then
            ' This is the only path that explicitly unchecks the radios. The matching paths below
            ' set one radio to True and leave the others to however the controls handle that
            ' themselves.
            Me.RadioGK0.Checked = False
            Me.RadioGK1.Checked = False
            Me.RadioGK2.Checked = False
            Me.RadioGK3.Checked = False
            Me.RadioGK4.Checked = False
            ' The combo shows the unknown entry rather than keeping a stale level from an earlier
            ' project.
            Me.ComboGelaendekategorie.SelectedItem = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT
            ' Leaving here keeps the level comparisons below from running on a Nothing or empty
            ' value.
            Exit Sub
        End If

        ' Level 0 accepts the _0 value of every listed country, GB included, so for example
        ' GELAENDEKATEGORIE_AT_0 ends up as RadioGK0 plus the DE_0 combo entry.
        If p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_0 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_0 Then
            ' Unlike the level 2 to 4 blocks, this one and the level 1 block set the radio before
            ' the combo.
            Me.RadioGK0.Checked = True
            Me.ComboGelaendekategorie.SelectedItem = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_0
        End If

        ' Level 1 accepts the _1 values, but the list has neither an IT nor a GB entry.
        ' GELAENDEKATEGORIE_GB_1 is handled by the level 3 list, and IT_1 appears in none of the
        ' lists. A value that matches no list passes through all five blocks, so the controls keep
        ' whatever they showed before.
        If p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_1 Then
            ' The combo is normalised to the DE_1 entry whatever the country of the stored value.
            Me.RadioGK1.Checked = True
            Me.ComboGelaendekategorie.SelectedItem = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_1
        End If

        ' Level 2 accepts the _2 values of every listed country except GB, because
        ' GELAENDEKATEGORIE_GB_2 is checked in the level 4 list.
        If p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_2 Then
            ' These are independent If blocks rather than ElseIf, so every list is tested even
            ' after an earlier block has matched.
            Me.ComboGelaendekategorie.SelectedItem = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            Me.RadioGK2.Checked = True
        End If

        ' Besides each country's _3 value, this list contains GELAENDEKATEGORIE_GB_1. Worked
        ' example: a project holding GB_1 fails the level 0, 1 and 2 lists, matches here, and gets
        ' the DE_3 combo entry with RadioGK3 checked.
        If p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_1 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_3 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_3 Then
            ' The combo is set before the radio here, the same order as in the level 2 and level 4
            ' blocks.
            Me.ComboGelaendekategorie.SelectedItem = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_3
            Me.RadioGK3.Checked = True
        End If

        ' Level 4 takes each country's _4 value plus GELAENDEKATEGORIE_GB_2, so GB's three values
        ' cover levels 0, 3 and 4 only.
        If p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_2 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_4 OrElse
           p_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_4 Then
            ' This is the last check, and nothing follows it. With no final Else, an unmatched
            ' non-empty value resets nothing, unlike the empty case at the top.
            Me.ComboGelaendekategorie.SelectedItem = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_4
            Me.RadioGK4.Checked = True
        End If

    End Sub
#End Region
End Class
