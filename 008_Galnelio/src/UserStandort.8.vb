' Turns the user's choice in the terrain-category combo box into a Typ.Gelaendekategorie value and
' passes it to changeGelaendekategorie together with the event's sender. The combo's first item
' decides which national family of categories is in use. Each family's UNBEKANNT member is
' expected at index 0, and the positions after it select that family's concrete categories in
' order. The handler reads only the combo box's current state. Whatever code fills the list must
' therefore put the matching UNBEKANNT entry first before a selection change can produce a
' meaningful value.
Imports Galnelio.Controls
Imports Galnelio.[Interface]
Imports Galnelio.Sprache
Imports Galnelio.Verschattung
Imports Galnelio.Standort
Imports Galnelio.Forms


Partial Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Runs when the selection changes and dispatches in two stages: first on the family,
    ''' identified by Items(0), then on SelectedIndex within that family. Each path ends in exactly
    ''' one changeGelaendekategorie call or in none. Nothing is returned and no field is written
    ''' here, so any stored change of category happens inside changeGelaendekategorie.
    ''' </summary>
    Private Sub comboGelaendekategorie_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Items(0) is compared against enum members, so the list must hold at least one entry; on
        ' an empty list, reading position 0 raises an ArgumentOutOfRangeException. If the first
        ' item is none of the sixteen UNBEKANNT members tested below, no case matches and the
        ' handler does nothing.
        Select Case comboGelaendekategorie.Items(0)
            ' The index is offset by one from the category suffix: index 1 gives DE_0 and index 5
            ' gives DE_4. The list is therefore expected to show UNBEKANNT followed by five
            ' categories. An index of 6 or more matches no case and no call is made.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT
                ' SelectedIndex is read after the change, so it already holds the new choice. The
                ' ComboBox also raises this event when code sets SelectedIndex, so programmatic
                ' selections go through the same mapping.
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        ' sender is handed through unchanged, so changeGelaendekategorie receives
                        ' whatever raised the event rather than this control.
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_4)
                    ' -1 is the ComboBox value for no selection, for example after the list was
                    ' cleared. Grouping it with index 0 means that losing the selection sends the
                    ' family's UNBEKANNT value, just like picking the first entry.
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT)
                End Select

            ' Same layout as the DE family. For example, with FR_UNBEKANNT as the first item and
            ' SelectedIndex 3, the call receives FR_2.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_UNBEKANNT)
                End Select

            ' Indices 1 to 5 become ES_0 to ES_4, while indices 0 and -1 both become ES_UNBEKANNT.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_ES_UNBEKANNT)
                End Select

            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_2)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_3)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_4)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT)
                End Select

            ' The CZ family follows the five-category layout, and an index beyond 5 again produces
            ' no call.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CZ_UNBEKANNT)
                End Select

            ' The GB family offers only three concrete categories, so indices 1 to 3 map to GB_0
            ' to GB_2. Indices 4 and above match no case and produce no call, so any entries a GB
            ' list holds past the fourth position have no effect here.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_2)
                    ' Reached for index 0 or for no selection in the GB list. It sends
                    ' GB_UNBEKANNT in the same way as the five-category families.
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_UNBEKANNT)
                End Select

            ' The EUR family is dispatched like the national ones. With EUR_UNBEKANNT first and
            ' index 1 selected, EUR_0 is sent.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_UNBEKANNT)
                End Select

            ' Select Case takes the first branch whose value equals Items(0), so the UNBEKANNT
            ' members compared at this level must be distinct values. If two of them were equal,
            ' only the earlier branch could ever run.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_TR_UNBEKANNT)
                End Select

            ' With six entries in the CH list, selecting the last one (SelectedIndex 5) yields
            ' CH_4.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_CH_UNBEKANNT)
                End Select

            ' The AT family follows the same index-minus-one rule; index 4, for instance, sends
            ' AT_3.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT)
                End Select

            ' With PL_UNBEKANNT first, index 2 sends PL_1, and clearing the selection sends
            ' PL_UNBEKANNT.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_UNBEKANNT)
                End Select

            ' The NL entries are mapped in list order. Swapping the order of items in the combo
            ' box would change which category each position sends, because nothing here checks the
            ' selected item itself.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_NL_UNBEKANNT)
                End Select

            ' The BE family keeps the five-category layout, so the list is expected to hold six
            ' entries in total.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_BE_UNBEKANNT)
                End Select

            ' The SK family: indices 1 to 5 give SK_0 to SK_4.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_SK_UNBEKANNT)
                End Select

            ' The LI family is mapped like the others; only the first item distinguishes it from
            ' them, so its list must begin with LI_UNBEKANNT.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_LI_UNBEKANNT)
                End Select

            ' GR is the last family checked. Neither level has a Case Else, so an unknown first
            ' item, or an out-of-range index in any family, falls through both End Select
            ' statements without a call.
            Case Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_UNBEKANNT
                Select Case comboGelaendekategorie.SelectedIndex
                    Case 1
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_0)
                    Case 2
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_1)
                    Case 3
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_2)
                    Case 4
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_3)
                    Case 5
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_4)
                    Case -1, 0
                        changeGelaendekategorie(sender, Typ.Gelaendekategorie.GELAENDEKATEGORIE_GR_UNBEKANNT)
                End Select
        End Select

    End Sub

End Class
