' Overrides three layout drawing routines so that, in the cabling view, each cable route between
' WR, MV, Y-Stecker and PV responds to clicks and hovering. Each override first runs the base
' drawing with False as the handler flag and then calls entferneAlleHandler. It then makes the
' cable segment items visible and binds each segment item and each kabelLinie control to the
' handlers of the route it belongs to. Last, it draws the route cables in m_Color, one call per
' route, in order from WR to PV.
Namespace GUI.Auslegung
    Partial Public Class UserVerkabelungitem
        Inherits UserAuslegungItem

        ''' <summary>
        ''' Layout with three routes: WR to MV1, MV1 to Y-Stecker, and Y-Stecker to PV.
        ''' </summary>
        Public Overrides Sub zeichneWrMitGeneratorUndErstenMVUndYStecker(Optional p_addhandlerFlag As Boolean = True)
            ' Passes False as the flag, so the base drawing is asked not to wire its own handlers;
            ' the handlers for this view are added below.
            MyBase.zeichneWrMitGeneratorUndErstenMVUndYStecker(False)
            With Me
                ' Runs after the base drawing and before any AddHandler in this method, so the
                ' handlers added below are not cleared by it. Because AddHandler does not check
                ' for an existing subscription, a call that left old subscriptions in place would
                ' make one click fire the same handler twice.
                .entferneAlleHandler()

                ' One segment item per route; the fourth segment item is not touched in this
                ' three-route layout.
                .m_kabelStrecke1Item.Visible = True
                .m_kabelStrecke2Item.Visible = True
                .m_kabelStrecke3Item.Visible = True

                ' Segment items get only Click and MouseEnter, while the kabelLinie controls below
                ' also get MouseLeave.
                AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungMV1bisYStecker_click
                AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter
                AddHandler .m_kabelStrecke3Item.Click, AddressOf openVerkabelungYSteckerbisPV_click
                AddHandler .m_kabelStrecke3Item.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter

                ' kabelLinie1 to kabelLinie3 form the WR to MV1 route, so clicking any of the
                ' three opens the same cabling.
                AddHandler .kabelLinie3.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie3.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie3.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                AddHandler .kabelLinie2.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie2.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie2.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                AddHandler .kabelLinie1.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie1.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie1.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                ' kabelLinie4 to kabelLinie6 belong to the MV1 to Y-Stecker route and share its
                ' handlers.
                AddHandler .kabelLinie4.Click, AddressOf openVerkabelungMV1bisYStecker_click
                AddHandler .kabelLinie4.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter
                AddHandler .kabelLinie4.MouseLeave, AddressOf openVerkabelungMV1bisYStecker_MouseLeave

                AddHandler .kabelLinie5.Click, AddressOf openVerkabelungMV1bisYStecker_click
                AddHandler .kabelLinie5.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter
                AddHandler .kabelLinie5.MouseLeave, AddressOf openVerkabelungMV1bisYStecker_MouseLeave

                AddHandler .kabelLinie6.Click, AddressOf openVerkabelungMV1bisYStecker_click
                AddHandler .kabelLinie6.MouseEnter, AddressOf openVerkabelungMV1bisYStecker_MouseEnter
                AddHandler .kabelLinie6.MouseLeave, AddressOf openVerkabelungMV1bisYStecker_MouseLeave

                ' Only kabelLinie7 is bound to the Y-Stecker to PV route here; kabelLinie8 gets no
                ' handler in this layout.
                AddHandler .kabelLinie7.Click, AddressOf openVerkabelungYSteckerbisPV_click
                AddHandler .kabelLinie7.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter
                AddHandler .kabelLinie7.MouseLeave, AddressOf openVerkabelungYSteckerbisPV_MouseLeave

                ' Cables are drawn after wiring, one call per route, all in the shared m_Color.
                .zeichneWRtoMV1Kabel(m_Color)
                .zeichneMV1toYSteckerKabel(m_Color)
                .zeichneYSteckerPVKabel(m_Color)
            End With
        End Sub

        ''' <summary>
        ''' Layout with two MV and no Y-Stecker: WR to MV1, MV1 to MV2, and MV2 to PV.
        ''' </summary>
        Public Overrides Sub zeichneWrMitGeneratorUndZweiMV(Optional p_addhandlerFlag As Boolean = True)
            MyBase.zeichneWrMitGeneratorUndZweiMV(False)
            With Me
                .entferneAlleHandler()

                ' As in the three-route layout, three segment items are shown, but the second and
                ' third lead to the MV2 routes.
                .m_kabelStrecke1Item.Visible = True
                .m_kabelStrecke2Item.Visible = True
                .m_kabelStrecke3Item.Visible = True

                ' The segment items point to the MV1 to MV2 and MV2 to PV handlers instead of the
                ' Y-Stecker handlers.
                AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungMV1bisMV2_click
                AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter
                AddHandler .m_kabelStrecke3Item.Click, AddressOf openVerkabelungMV2bisPV_click
                AddHandler .m_kabelStrecke3Item.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter

                ' Only kabelLinie1 and kabelLinie2 are bound to WR to MV1 here. kabelLinie3 and
                ' kabelLinie5 get no handler in this method, so clicking kabelLinie5 in this
                ' layout reaches nothing added here.
                AddHandler .kabelLinie2.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie2.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie2.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                AddHandler .kabelLinie1.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie1.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie1.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                ' kabelLinie4 alone carries the MV1 to MV2 route.
                AddHandler .kabelLinie4.Click, AddressOf openVerkabelungMV1bisMV2_click
                AddHandler .kabelLinie4.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter
                AddHandler .kabelLinie4.MouseLeave, AddressOf openVerkabelungMV1bisMV2_MouseLeave

                ' kabelLinie6, kabelLinie8 and kabelLinie7 together form the MV2 to PV route and
                ' all open the same cabling.
                AddHandler .kabelLinie6.Click, AddressOf openVerkabelungMV2bisPV_click
                AddHandler .kabelLinie6.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter
                AddHandler .kabelLinie6.MouseLeave, AddressOf openVerkabelungMV2bisPV_MouseLeave

                AddHandler .kabelLinie8.Click, AddressOf openVerkabelungMV2bisPV_click
                AddHandler .kabelLinie8.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter
                AddHandler .kabelLinie8.MouseLeave, AddressOf openVerkabelungMV2bisPV_MouseLeave

                AddHandler .kabelLinie7.Click, AddressOf openVerkabelungMV2bisPV_click
                AddHandler .kabelLinie7.MouseEnter, AddressOf openVerkabelungMV2bisPV_MouseEnter
                AddHandler .kabelLinie7.MouseLeave, AddressOf openVerkabelungMV2bisPV_MouseLeave

                ' The drawing calls match the three routes wired above: MV1 to MV2 and MV2 to PV
                ' replace the Y-Stecker cables.
                .zeichneWRtoMV1Kabel(m_Color)
                .zeichneMV1toMV2Kabel(m_Color)
                .zeichneMV2toPVKabel(m_Color)
            End With
        End Sub

        ''' <summary>
        ''' Layout with four routes: WR to MV1, MV1 to MV2, MV2 to Y-Stecker, and Y-Stecker to PV.
        ''' </summary>
        Public Overrides Sub zeichneWrMitGeneratorUndZweiMVYStecker(Optional p_addhandlerFlag As Boolean = True)
            ' Same order as the other layouts: base drawing without its handlers, then clearing,
            ' then wiring.
            MyBase.zeichneWrMitGeneratorUndZweiMVYStecker(False)
            With Me
                .entferneAlleHandler()

                ' A fourth segment item is shown here because this layout has four routes.
                .m_kabelStrecke1Item.Visible = True
                .m_kabelStrecke2Item.Visible = True
                .m_kabelStrecke3Item.Visible = True
                .m_kabelStrecke4Item.Visible = True

                ' Each of the four segment items opens one route, in order from WR to PV.
                AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungMV1bisMV2_click
                AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter
                AddHandler .m_kabelStrecke3Item.Click, AddressOf openVerkabelungMV2bisYStecker_click
                AddHandler .m_kabelStrecke3Item.MouseEnter, AddressOf openVerkabelungMV2bisYStecker_MouseEnter
                AddHandler .m_kabelStrecke4Item.Click, AddressOf openVerkabelungYSteckerbisPV_click
                AddHandler .m_kabelStrecke4Item.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter

                ' kabelLinie1 to kabelLinie3 form the WR to MV1 route as in the first layout;
                ' kabelLinie4 alone forms MV1 to MV2.
                AddHandler .kabelLinie3.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie3.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie3.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                AddHandler .kabelLinie2.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie2.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie2.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                AddHandler .kabelLinie1.Click, AddressOf openVerkabelungWRbisMV1_click
                AddHandler .kabelLinie1.MouseEnter, AddressOf openVerkabelungWRbisMV1_MouseEnter
                AddHandler .kabelLinie1.MouseLeave, AddressOf openVerkabelungWRbisMV1_MouseLeave

                AddHandler .kabelLinie4.Click, AddressOf openVerkabelungMV1bisMV2_click
                AddHandler .kabelLinie4.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter
                AddHandler .kabelLinie4.MouseLeave, AddressOf openVerkabelungMV1bisMV2_MouseLeave

                ' kabelLinie6 carries MV2 to Y-Stecker; kabelLinie5 and kabelLinie8 get no handler
                ' in this layout.
                AddHandler .kabelLinie6.Click, AddressOf openVerkabelungMV2bisYStecker_click
                AddHandler .kabelLinie6.MouseEnter, AddressOf openVerkabelungMV2bisYStecker_MouseEnter
                AddHandler .kabelLinie6.MouseLeave, AddressOf openVerkabelungMV2bisYStecker_MouseLeave

                ' kabelLinie7 ends the chain with the Y-Stecker to PV route, as in the first
                ' layout.
                AddHandler .kabelLinie7.Click, AddressOf openVerkabelungYSteckerbisPV_click
                AddHandler .kabelLinie7.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter
                AddHandler .kabelLinie7.MouseLeave, AddressOf openVerkabelungYSteckerbisPV_MouseLeave

                ' Four cable drawing calls, one per route, in order from WR to PV.
                .zeichneWRtoMV1Kabel(m_Color)
                .zeichneMV1toMV2Kabel(m_Color)
                .zeichneMV2toYSteckerKabel(m_Color)
                .zeichneYSteckerPVKabel(m_Color)
            End With
        End Sub

    End Class
End Namespace
