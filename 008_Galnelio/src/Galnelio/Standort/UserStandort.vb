' Keeps the location control's wind load zone combo box in step with a zone value it is handed, by
' turning each Windlastzone member into a list position. The handler ignores the value while the
' combo is disabled and otherwise picks a position from a per-country table. Each country's
' unknown zone sits at position 0, and its numbered zones follow in order from 1. As a result, the
' same position stands for different zones in different countries. Values outside the table end in
' an exception rather than a default selection.
Imports Galnelio.Standort.Typ
Namespace Global
Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


    ''' <summary>
    ''' Translates a zone into a combo position through a fixed table and returns nothing. Its only
    ''' effect is the new SelectedIndex, so code that later reads the combo sees the mapped
    ''' position, not the enum value.
    ''' </summary>
    Public Sub FrmWindlastzone_WindlastzoneChanged(sender As Object, p_Windlastzone As Galnelio.Standort.Typ.Windlastzone)
        ' While the combo is disabled the incoming zone is dropped entirely and the combo keeps
        ' its previous selection. Nothing is stored to be applied once the combo is enabled again.
        If comboWindlastzone.Enabled Then
            Select Case p_Windlastzone
                ' Germany uses positions 1 to 4 for its four numbered zones, and its unknown zone
                ' at 0 appears further down. The order of the Case arms does not matter, because
                ' each enum value matches at most one arm.
                Case Windlastzone.WLZ_DE_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_DE_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_DE_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_DE_4
                    comboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_DE_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                ' Turkey has a single numbered zone, so only positions 0 and 1 ever arise for it.
                Case Windlastzone.WLZ_TR_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_TR_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_AT_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                ' Austria's lettered sub-zones each take their own position in order: 1A is 1, 1B
                ' is 2, 2 is 3, 3A is 4 and 3B is 5. An Austrian zone's number therefore does not
                ' equal its position; for example, WLZ_AT_3A gives 4.
                Case Windlastzone.WLZ_AT_1A
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_AT_1B
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_AT_2
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_AT_3A
                    comboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_AT_3B
                    comboWindlastzone.SelectedIndex = 5
                Case Windlastzone.WLZ_IT_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                ' Italy runs straight through eight zones at positions 1 to 8, so here the zone
                ' number and the position coincide.
                Case Windlastzone.WLZ_IT_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_IT_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_IT_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_IT_4
                    comboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_IT_5
                    comboWindlastzone.SelectedIndex = 5
                Case Windlastzone.WLZ_IT_6
                    comboWindlastzone.SelectedIndex = 6
                Case Windlastzone.WLZ_IT_7
                    comboWindlastzone.SelectedIndex = 7
                Case Windlastzone.WLZ_IT_8
                    comboWindlastzone.SelectedIndex = 8
                Case Windlastzone.WLZ_CH_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_CH_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_CH_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_CH_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_FR_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_FR_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_FR_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_FR_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_FR_4
                    comboWindlastzone.SelectedIndex = 4
                ' The United Kingdom has the longest run, ten zones at positions 1 to 10, which
                ' makes 10 the largest index this method can set.
                Case Windlastzone.WLZ_UK_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_UK_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_UK_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_UK_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_UK_4
                    comboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_UK_5
                    comboWindlastzone.SelectedIndex = 5
                Case Windlastzone.WLZ_UK_6
                    comboWindlastzone.SelectedIndex = 6
                Case Windlastzone.WLZ_UK_7
                    comboWindlastzone.SelectedIndex = 7
                Case Windlastzone.WLZ_UK_8
                    comboWindlastzone.SelectedIndex = 8
                Case Windlastzone.WLZ_UK_9
                    comboWindlastzone.SelectedIndex = 9
                Case Windlastzone.WLZ_UK_10
                    comboWindlastzone.SelectedIndex = 10
                Case Windlastzone.WLZ_ES_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_ES_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_ES_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_ES_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_PL_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_PL_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_PL_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_PL_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_LI_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                ' Liechtenstein, like Turkey, has one numbered zone, so it only ever yields
                ' position 0 or 1.
                Case Windlastzone.WLZ_LI_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_BE_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_BE_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_BE_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_BE_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_BE_4
                    comboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_NL_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_NL_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_NL_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_NL_3
                    comboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_GR_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_GR_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_GR_2
                    comboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_SK_UNBEKANNT
                    comboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_SK_1
                    comboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_SK_2
                    comboWindlastzone.SelectedIndex = 2
                ' Any enumeration member without an arm above raises NotImplementedException, but
                ' only while the combo is enabled. While it is disabled, such a value passes
                ' without effect.
                Case Else
                    Throw New NotImplementedException
            End Select
        End If
    End Sub

End Class
End Namespace
