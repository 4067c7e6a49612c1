Imports Galnelio.Standort.Typ
Namespace Global
Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


    ''' <summary>
    ''' Moves the zone combo box to the entry that matches the given wind-load zone.
    ''' </summary>
    Public Sub FrmWindlastzone_WindlastzoneChanged(sender As Object, p_Windlastzone As Typ.Windlastzone)
        ' While the combo box is disabled the call does nothing. The selection stays as it is, and
        ' even a zone with no case below raises no error.
        If CboWindlastzone.Enabled Then
            ' Indices count within one country, not across all of them. Every UNBEKANNT maps to 0
            ' and the numbered zones follow in order, so WLZ_DE_2 and WLZ_AT_1B both give 2. The
            ' right entry is picked only if the list holds that country's entries, with the
            ' unknown entry first. An index past the end of the list makes the ComboBox throw
            ' ArgumentOutOfRangeException.
            Select Case p_Windlastzone
                Case Windlastzone.WLZ_DE_1
                    ' Setting SelectedIndex to a different value raises the combo box's
                    ' SelectedIndexChanged event, so its handlers run during this call.
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_DE_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_DE_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_DE_4
                    CboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_DE_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_TR_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_TR_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_AT_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                ' Each Austrian sub-zone takes its own slot (1A=1, 1B=2, 2=3, 3A=4, 3B=5), so from
                ' 1B on the index no longer equals the zone number.
                Case Windlastzone.WLZ_AT_1A
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_AT_1B
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_AT_2
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_AT_3A
                    CboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_AT_3B
                    CboWindlastzone.SelectedIndex = 5
                Case Windlastzone.WLZ_IT_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_IT_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_IT_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_IT_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_IT_4
                    CboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_IT_5
                    CboWindlastzone.SelectedIndex = 5
                Case Windlastzone.WLZ_IT_6
                    CboWindlastzone.SelectedIndex = 6
                Case Windlastzone.WLZ_IT_7
                    CboWindlastzone.SelectedIndex = 7
                Case Windlastzone.WLZ_IT_8
                    CboWindlastzone.SelectedIndex = 8
                Case Windlastzone.WLZ_CH_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_CH_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_CH_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_CH_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_FR_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_FR_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_FR_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_FR_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_FR_4
                    CboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_UK_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_UK_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_UK_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_UK_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_UK_4
                    CboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_UK_5
                    CboWindlastzone.SelectedIndex = 5
                Case Windlastzone.WLZ_UK_6
                    CboWindlastzone.SelectedIndex = 6
                Case Windlastzone.WLZ_UK_7
                    CboWindlastzone.SelectedIndex = 7
                Case Windlastzone.WLZ_UK_8
                    CboWindlastzone.SelectedIndex = 8
                Case Windlastzone.WLZ_UK_9
                    CboWindlastzone.SelectedIndex = 9
                ' UK zones run up to index 10, so the list needs eleven entries for WLZ_UK_10.
                Case Windlastzone.WLZ_UK_10
                    CboWindlastzone.SelectedIndex = 10
                Case Windlastzone.WLZ_ES_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_ES_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_ES_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_ES_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_PL_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_PL_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_PL_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_PL_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_LI_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_LI_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_BE_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_BE_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_BE_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_BE_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_BE_4
                    CboWindlastzone.SelectedIndex = 4
                Case Windlastzone.WLZ_NL_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_NL_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_NL_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_NL_3
                    CboWindlastzone.SelectedIndex = 3
                Case Windlastzone.WLZ_GR_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_GR_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_GR_2
                    CboWindlastzone.SelectedIndex = 2
                Case Windlastzone.WLZ_SK_UNBEKANNT
                    CboWindlastzone.SelectedIndex = 0
                Case Windlastzone.WLZ_SK_1
                    CboWindlastzone.SelectedIndex = 1
                Case Windlastzone.WLZ_SK_2
                    CboWindlastzone.SelectedIndex = 2
                ' Any zone without a case here, such as a value later added to the enum, throws
                ' NotImplementedException. Each new zone needs its own case.
                Case Else
                    Throw New NotImplementedException
            End Select
        End If
    End Sub

End Class
End Namespace
