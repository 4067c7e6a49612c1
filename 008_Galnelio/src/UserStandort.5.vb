' Keeps the terrain-category panels and the category combo box in step with a chosen terrain
' category, then notifies listeners. One event handler sorts each country-specific category value
' into one of five levels and shows only that level's panel. When another source reports the
' change, it also moves the combo box to the matching row. Which row that is depends on the
' combo's first item, which names the country's unknown entry. Finally it raises
' GelaendeKategorieChanged with the combo's current item and a callback to schreibeZonenWerte.
Imports Galnelio.Standort.Typ

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Event-Handler"

    ''' <summary>
    ''' Reacts to a terrain category coming from p_sender, which may be the combo box itself or
    ''' another caller; the same handler serves both paths.
    ''' </summary>
    Private Sub changeGelaendekategorie(ByVal p_sender As Object, ByVal p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie)
#Region "Aktionen ausführen"
        ' Each Case groups the country variants that share one level, and that level chooses which
        ' of the five panels stays visible. Not every country appears at every level: GB starts at
        ' its _0 value in the level-1 group, and IT has no _1 value, so those countries' combo
        ' rows are offset.
        Select Case p_GelaendeKategorie
            Case Gelaendekategorie.GELAENDEKATEGORIE_DE_0, Gelaendekategorie.GELAENDEKATEGORIE_FR_0, Gelaendekategorie.GELAENDEKATEGORIE_ES_0,
                 Gelaendekategorie.GELAENDEKATEGORIE_IT_0, Gelaendekategorie.GELAENDEKATEGORIE_CZ_0, Gelaendekategorie.GELAENDEKATEGORIE_TR_0,
                 Gelaendekategorie.GELAENDEKATEGORIE_CH_0, Gelaendekategorie.GELAENDEKATEGORIE_AT_0, Gelaendekategorie.GELAENDEKATEGORIE_PL_0,
                 Gelaendekategorie.GELAENDEKATEGORIE_BE_0, Gelaendekategorie.GELAENDEKATEGORIE_NL_0, Gelaendekategorie.GELAENDEKATEGORIE_LI_0,
                 Gelaendekategorie.GELAENDEKATEGORIE_SK_0, Gelaendekategorie.GELAENDEKATEGORIE_GR_0, Gelaendekategorie.GELAENDEKATEGORIE_EUR_0
                ' Exactly one panel is visible after each Case, and every branch sets all five
                ' flags, so a panel left over from an earlier call never stays shown.
                pnl_Gelaendekategorie_0.Visible = True
                pnl_Gelaendekategorie_1.Visible = False
                pnl_Gelaendekategorie_2.Visible = False
                pnl_Gelaendekategorie_3.Visible = False
                pnl_Gelaendekategorie_4.Visible = False
                ' When the combo itself raised the change, its selection already holds the chosen
                ' item, so it is only written back for other senders.
                If p_sender IsNot comboGelaendekategorie Then
                    comboGelaendekategorie.SelectedIndex = 1
                End If

            Case Gelaendekategorie.GELAENDEKATEGORIE_DE_1, Gelaendekategorie.GELAENDEKATEGORIE_FR_1, Gelaendekategorie.GELAENDEKATEGORIE_ES_1,
                 Gelaendekategorie.GELAENDEKATEGORIE_GB_0, Gelaendekategorie.GELAENDEKATEGORIE_CZ_1, Gelaendekategorie.GELAENDEKATEGORIE_TR_1,
                 Gelaendekategorie.GELAENDEKATEGORIE_CH_1, Gelaendekategorie.GELAENDEKATEGORIE_AT_1, Gelaendekategorie.GELAENDEKATEGORIE_PL_1,
                 Gelaendekategorie.GELAENDEKATEGORIE_BE_1, Gelaendekategorie.GELAENDEKATEGORIE_NL_1, Gelaendekategorie.GELAENDEKATEGORIE_LI_1,
                 Gelaendekategorie.GELAENDEKATEGORIE_SK_1, Gelaendekategorie.GELAENDEKATEGORIE_GR_1, Gelaendekategorie.GELAENDEKATEGORIE_EUR_1
                pnl_Gelaendekategorie_0.Visible = False
                pnl_Gelaendekategorie_1.Visible = True
                pnl_Gelaendekategorie_2.Visible = False
                pnl_Gelaendekategorie_3.Visible = False
                pnl_Gelaendekategorie_4.Visible = False
                ' Items(0) identifies which country's list is loaded. With GB's unknown entry
                ' first, GB_0 sits at row 1, so level 1 maps to index 1. Other lists map level 1
                ' to index 2.
                If Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 1
                    End If
                Else
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 2
                    End If
                End If

            Case Gelaendekategorie.GELAENDEKATEGORIE_DE_2, Gelaendekategorie.GELAENDEKATEGORIE_FR_2, Gelaendekategorie.GELAENDEKATEGORIE_ES_2,
                 Gelaendekategorie.GELAENDEKATEGORIE_GB_1, Gelaendekategorie.GELAENDEKATEGORIE_IT_2, Gelaendekategorie.GELAENDEKATEGORIE_CZ_2,
                 Gelaendekategorie.GELAENDEKATEGORIE_TR_2, Gelaendekategorie.GELAENDEKATEGORIE_CH_2, Gelaendekategorie.GELAENDEKATEGORIE_AT_2,
                 Gelaendekategorie.GELAENDEKATEGORIE_PL_2, Gelaendekategorie.GELAENDEKATEGORIE_BE_2, Gelaendekategorie.GELAENDEKATEGORIE_NL_2,
                 Gelaendekategorie.GELAENDEKATEGORIE_LI_2, Gelaendekategorie.GELAENDEKATEGORIE_SK_2, Gelaendekategorie.GELAENDEKATEGORIE_GR_2,
                 Gelaendekategorie.GELAENDEKATEGORIE_EUR_2
                pnl_Gelaendekategorie_0.Visible = False
                pnl_Gelaendekategorie_1.Visible = False
                pnl_Gelaendekategorie_2.Visible = True
                pnl_Gelaendekategorie_3.Visible = False
                pnl_Gelaendekategorie_4.Visible = False
                ' For a level-2 value, lists headed by the IT, GB or DE unknown entry select row
                ' 2. Example: GB_1 with GB_UNBEKANNT first shows panel 2 and selects index 2.
                If Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 2
                    End If
                ElseIf Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 2
                    End If
                ElseIf Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 2
                    End If
                Else
                    ' Every other list puts level 2 one row later. Example: FR_2 shows panel 2 and
                    ' selects index 3.
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 3
                    End If
                End If

            Case Gelaendekategorie.GELAENDEKATEGORIE_DE_3, Gelaendekategorie.GELAENDEKATEGORIE_FR_3, Gelaendekategorie.GELAENDEKATEGORIE_ES_3,
                 Gelaendekategorie.GELAENDEKATEGORIE_GB_2, Gelaendekategorie.GELAENDEKATEGORIE_IT_3, Gelaendekategorie.GELAENDEKATEGORIE_CZ_3,
                 Gelaendekategorie.GELAENDEKATEGORIE_TR_3, Gelaendekategorie.GELAENDEKATEGORIE_CH_3, Gelaendekategorie.GELAENDEKATEGORIE_AT_3,
                 Gelaendekategorie.GELAENDEKATEGORIE_PL_3, Gelaendekategorie.GELAENDEKATEGORIE_BE_3, Gelaendekategorie.GELAENDEKATEGORIE_NL_3,
                 Gelaendekategorie.GELAENDEKATEGORIE_LI_3, Gelaendekategorie.GELAENDEKATEGORIE_SK_3, Gelaendekategorie.GELAENDEKATEGORIE_GR_3,
                 Gelaendekategorie.GELAENDEKATEGORIE_EUR_3
                pnl_Gelaendekategorie_0.Visible = False
                pnl_Gelaendekategorie_1.Visible = False
                pnl_Gelaendekategorie_2.Visible = False
                pnl_Gelaendekategorie_3.Visible = True
                pnl_Gelaendekategorie_4.Visible = False
                ' Level 3 follows the same split: lists headed by the GB, IT or DE unknown entry
                ' use row 3, and all others use row 4.
                If Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 3
                    End If
                ElseIf Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 3
                    End If
                ElseIf Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 3
                    End If
                Else
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 4
                    End If
                End If

            Case Gelaendekategorie.GELAENDEKATEGORIE_DE_4, Gelaendekategorie.GELAENDEKATEGORIE_FR_4, Gelaendekategorie.GELAENDEKATEGORIE_ES_4,
                 Gelaendekategorie.GELAENDEKATEGORIE_IT_4, Gelaendekategorie.GELAENDEKATEGORIE_CZ_4, Gelaendekategorie.GELAENDEKATEGORIE_TR_4,
                 Gelaendekategorie.GELAENDEKATEGORIE_CH_4, Gelaendekategorie.GELAENDEKATEGORIE_AT_4, Gelaendekategorie.GELAENDEKATEGORIE_PL_4,
                 Gelaendekategorie.GELAENDEKATEGORIE_BE_4, Gelaendekategorie.GELAENDEKATEGORIE_NL_4, Gelaendekategorie.GELAENDEKATEGORIE_LI_4,
                 Gelaendekategorie.GELAENDEKATEGORIE_SK_4, Gelaendekategorie.GELAENDEKATEGORIE_GR_4, Gelaendekategorie.GELAENDEKATEGORIE_EUR_4
                pnl_Gelaendekategorie_0.Visible = False
                pnl_Gelaendekategorie_1.Visible = False
                pnl_Gelaendekategorie_2.Visible = False
                pnl_Gelaendekategorie_3.Visible = False
                pnl_Gelaendekategorie_4.Visible = True
                ' For level 4, lists headed by the IT or DE unknown entry use row 4.
                If Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 4
                    End If
                ElseIf Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT.Equals(comboGelaendekategorie.Items(0)) Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 4
                    End If
                ElseIf comboGelaendekategorie.Items.Count > 5 Then
                    If p_sender IsNot comboGelaendekategorie Then
                        comboGelaendekategorie.SelectedIndex = 5
                    End If
                End If

            ' Any value outside the listed groups, including the unknown entries, hides all five
            ' panels and resets the combo to row 0 for non-combo senders.
            Case Else
                pnl_Gelaendekategorie_0.Visible = False
                pnl_Gelaendekategorie_1.Visible = False
                pnl_Gelaendekategorie_2.Visible = False
                pnl_Gelaendekategorie_3.Visible = False
                pnl_Gelaendekategorie_4.Visible = False
                If p_sender IsNot comboGelaendekategorie Then
                    comboGelaendekategorie.SelectedIndex = 0
                End If
        End Select

        ' The event carries the combo's SelectedItem after any adjustment above rather than
        ' p_sender's original value, so listeners see the row actually selected. The delegate lets
        ' them call back into schreibeZonenWerte.
        RaiseEvent GelaendeKategorieChanged(p_sender, CType(comboGelaendekategorie.SelectedItem, Galnelio.Standort.Typ.Gelaendekategorie), New UserStandort.delegateSchreibeWerte(AddressOf schreibeZonenWerte))
#End Region 'Aktionen ausführen
    End Sub

#End Region 'Event-Handler

End Class
