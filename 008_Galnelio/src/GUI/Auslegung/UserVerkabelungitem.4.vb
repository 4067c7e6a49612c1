' Three overrides of UserVerkabelungitem extend the base layouts for a W/R with generator, DCF and
' one or two MVs by wiring up the cable segments between those parts. Each one calls the base
' drawing, runs resetVerkabelung, shows three or four m_kabelStreckeNItem markers, attaches Click
' and MouseEnter handlers to them, attaches Click, MouseEnter and MouseLeave handlers to the
' kabelLinie lines, and draws each segment in m_Color. A marker and all lines of one segment share
' the same open...Verkabelung handlers, so clicking either one opens the same segment. Which
' kabelLinie belongs to which segment changes per layout.
Namespace GUI.Auslegung

Partial Class UserVerkabelungitem
    Inherits UserAuslegungItem

#Region "Methods"

    ''' W/R -> Generator -> DCF -> 1. MV
    Public Overrides Sub zeichneWrMitGeneratorUndDCFUndErstenMV(Optional ByVal p_addhandlerFlag As Boolean = True)

        ' The base layout is drawn first, and p_addhandlerFlag is not read in this override, so
        ' the handler wiring below happens on every call whatever the caller passes.
        MyBase.zeichneWrMitGeneratorUndDCFUndErstenMV(False)

        With Me
            ' resetVerkabelung runs after the base call and before any Visible or AddHandler line
            ' of this method, so the steps below always start from whatever state that reset
            ' leaves.
            .resetVerkabelung()

            ' This layout has three cable segments, so only markers 1 to 3 are shown;
            ' m_kabelStrecke4Item is not touched here.
            .m_kabelStrecke1Item.Visible = True
            .m_kabelStrecke2Item.Visible = True
            .m_kabelStrecke3Item.Visible = True

            ' Each marker gets Click and MouseEnter but no MouseLeave handler, unlike the
            ' kabelLinie lines below. AddHandler does not skip a delegate that is already
            ' attached, so a repeated call adds each handler again unless it was removed in
            ' between.
            AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter

            AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter

            AddHandler .m_kabelStrecke3Item.Click, AddressOf openVerkabelungMV1bisPV_click
            AddHandler .m_kabelStrecke3Item.MouseEnter, AddressOf openVerkabelungMV1bisPV_MouseEnter

            ' W/R -> DCF
            AddHandler .kabelLinie1.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            AddHandler .kabelLinie1.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter
            AddHandler .kabelLinie1.MouseLeave, AddressOf openVerkabelungWRbisDCTrennschalter_MouseLeave

            ' DCF -> 1. MV
            AddHandler .kabelLinie2.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .kabelLinie2.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter
            AddHandler .kabelLinie2.MouseLeave, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseLeave

            ' 1. MV -> PV
            AddHandler .kabelLinie3.Click, AddressOf openVerkabelungMV1bisPV_click
            AddHandler .kabelLinie3.MouseEnter, AddressOf openVerkabelungMV1bisPV_MouseEnter
            AddHandler .kabelLinie3.MouseLeave, AddressOf openVerkabelungMV1bisPV_MouseLeave

            AddHandler .kabelLinie4.Click, AddressOf openVerkabelungMV1bisPV_click
            AddHandler .kabelLinie4.MouseEnter, AddressOf openVerkabelungMV1bisPV_MouseEnter
            AddHandler .kabelLinie4.MouseLeave, AddressOf openVerkabelungMV1bisPV_MouseLeave

            AddHandler .kabelLinie5.Click, AddressOf openVerkabelungMV1bisPV_click
            AddHandler .kabelLinie5.MouseEnter, AddressOf openVerkabelungMV1bisPV_MouseEnter
            AddHandler .kabelLinie5.MouseLeave, AddressOf openVerkabelungMV1bisPV_MouseLeave

            AddHandler .kabelLinie6.Click, AddressOf openVerkabelungMV1bisPV_click
            AddHandler .kabelLinie6.MouseEnter, AddressOf openVerkabelungMV1bisPV_MouseEnter
            AddHandler .kabelLinie6.MouseLeave, AddressOf openVerkabelungMV1bisPV_MouseLeave

            AddHandler .kabelLinie7.Click, AddressOf openVerkabelungMV1bisPV_click
            AddHandler .kabelLinie7.MouseEnter, AddressOf openVerkabelungMV1bisPV_MouseEnter
            AddHandler .kabelLinie7.MouseLeave, AddressOf openVerkabelungMV1bisPV_MouseLeave

            ' All three segments are drawn in the same m_Color, in path order from W/R through DC
            ' and MV1 to PV, after all handlers are attached.
            .zeichneWRtoDCKabel(m_Color)
            .zeichneDCtoMV1Kabel(m_Color)
            .zeichneMV1toPVKabel(m_Color)
        End With

    End Sub

    ''' W/R -> Generator -> DCF -> 1. MV -> Y-Stecker
    Public Overrides Sub zeichneWrMitGeneratorUndDCFUndErstenMVUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)

        ' Same pattern as the layout above, with a fourth segment for the Y-Stecker between MV1
        ' and PV.
        MyBase.zeichneWrMitGeneratorUndDCFUndErstenMVUndYStecker(False)

        With Me
            .resetVerkabelung()

            ' Four segments here, so all four markers are shown.
            .m_kabelStrecke1Item.Visible = True
            .m_kabelStrecke2Item.Visible = True
            .m_kabelStrecke3Item.Visible = True
            .m_kabelStrecke4Item.Visible = True

            AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter

            AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter

            ' Marker 3 now opens MV1-to-Y-Stecker instead of MV1-to-PV, and marker 4 takes the
            ' Y-Stecker-to-PV segment.
            AddHandler .m_kabelStrecke3Item.Click, AddressOf openVerkabelungMV1bisYStecker_click
            AddHandler .m_kabelStrecke3Item.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter

            AddHandler .m_kabelStrecke4Item.Click, AddressOf openVerkabelungYSteckerbisPV_click
            AddHandler .m_kabelStrecke4Item.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter

            'kabelstrecke 1
            AddHandler .kabelLinie1.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            AddHandler .kabelLinie1.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter
            AddHandler .kabelLinie1.MouseLeave, AddressOf openVerkabelungWRbisDCTrennschalter_MouseLeave

            'kabelstrecke 2
            AddHandler .kabelLinie2.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .kabelLinie2.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter
            AddHandler .kabelLinie2.MouseLeave, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseLeave

            'kabelstrecke 3
            AddHandler .kabelLinie3.Click, AddressOf openVerkabelungMV1bisYStecker_click
            AddHandler .kabelLinie3.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter
            AddHandler .kabelLinie3.MouseLeave, AddressOf openVerkabelungMV1bisYStecker_MouseLeave

            AddHandler .kabelLinie4.Click, AddressOf openVerkabelungMV1bisYStecker_click
            AddHandler .kabelLinie4.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter
            AddHandler .kabelLinie4.MouseLeave, AddressOf openVerkabelungMV1bisYStecker_MouseLeave

            AddHandler .kabelLinie5.Click, AddressOf openVerkabelungMV1bisYStecker_click
            AddHandler .kabelLinie5.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter
            AddHandler .kabelLinie5.MouseLeave, AddressOf openVerkabelungMV1bisYStecker_MouseLeave

            'kabelstrecke 4
            AddHandler .kabelLinie7.Click, AddressOf openVerkabelungYSteckerbisPV_click
            AddHandler .kabelLinie7.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter
            AddHandler .kabelLinie7.MouseLeave, AddressOf openVerkabelungYSteckerbisPV_MouseLeave

            ' Four draw calls, one per segment, each in m_Color and in path order ending with the
            ' Y-Stecker-to-PV cable.
            .zeichneWRtoDCKabel(m_Color)
            .zeichneDCtoMV1Kabel(m_Color)
            .zeichneMV1toYSteckerKabel(m_Color)
            .zeichneYSteckerPVKabel(m_Color)
        End With

    End Sub

    ''' W/R -> Generator -> DCF -> 1. MV -> 2. MV
    Public Overrides Sub zeichneWrMitGeneratorUndDCFUndZweiMV(Optional ByVal p_addhandlerFlag As Boolean = True)

        ' Same pattern with a second MV in place of the Y-Stecker; the base call again runs first,
        ' with False.
        MyBase.zeichneWrMitGeneratorUndDCFUndZweiMV(False)

        With Me
            .resetVerkabelung()

            ' As with the Y-Stecker layout, four segments mean all four markers are shown.
            .m_kabelStrecke1Item.Visible = True
            .m_kabelStrecke2Item.Visible = True
            .m_kabelStrecke3Item.Visible = True
            .m_kabelStrecke4Item.Visible = True

            AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter

            AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter

            ' Markers 3 and 4 split the former MV1-to-PV run into MV1-to-MV2 and MV2-to-PV.
            AddHandler .m_kabelStrecke3Item.Click, AddressOf openVerkabelungMV1bisMV2_click
            AddHandler .m_kabelStrecke3Item.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter

            AddHandler .m_kabelStrecke4Item.Click, AddressOf openVerkabelungMV2bisPV_click
            AddHandler .m_kabelStrecke4Item.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter

            ' W/R -> DCF
            AddHandler .kabelLinie1.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            AddHandler .kabelLinie1.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter
            AddHandler .kabelLinie1.MouseLeave, AddressOf openVerkabelungWRbisDCTrennschalter_MouseLeave

            ' DCF -> 1. MV
            AddHandler .kabelLinie2.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .kabelLinie2.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter
            AddHandler .kabelLinie2.MouseLeave, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseLeave

            ' 1. MV -> 2. MV
            AddHandler .kabelLinie3.Click, AddressOf openVerkabelungMV1bisMV2_click
            AddHandler .kabelLinie3.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter
            AddHandler .kabelLinie3.MouseLeave, AddressOf openVerkabelungMV1bisMV2_MouseLeave

            ' 2. MV -> PV
            AddHandler .kabelLinie5.Click, AddressOf openVerkabelungMV2bisPV_click
            AddHandler .kabelLinie5.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter
            AddHandler .kabelLinie5.MouseLeave, AddressOf openVerkabelungMV2bisPV_MouseLeave

            AddHandler .kabelLinie6.Click, AddressOf openVerkabelungMV2bisPV_click
            AddHandler .kabelLinie6.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter
            AddHandler .kabelLinie6.MouseLeave, AddressOf openVerkabelungMV2bisPV_MouseLeave

            AddHandler .kabelLinie7.Click, AddressOf openVerkabelungMV2bisPV_click
            AddHandler .kabelLinie7.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter
            AddHandler .kabelLinie7.MouseLeave, AddressOf openVerkabelungMV2bisPV_MouseLeave

            ' Each of the four segments is drawn in m_Color, from W/R to DC, DC to MV1, MV1 to MV2
            ' and MV2 to PV.
            .zeichneWRtoDCKabel(m_Color)
            .zeichneDCtoMV1Kabel(m_Color)
            .zeichneMV1toMV2Kabel(m_Color)
            .zeichneMV2toPVKabel(m_Color)
        End With

    End Sub

#End Region
End Class
End Namespace
