' Extends the base layout item's three drawing variants so that each also shows its cable segments
' and makes them clickable. Every override runs the base drawing with its flag set to False, calls
' initKabelStrecken, and makes its two or three segment items visible. It then routes Click,
' MouseEnter and, on labels, MouseLeave of the segment items and info labels to the handlers of
' one segment. Last, it draws each segment in m_Color, starting at the WR end. The variants differ
' only in which segments exist and which labels belong to which segment.
Namespace GUI.Auslegung
    Partial Public Class UserVerkabelungitem
        Inherits GUI.Auslegung.UserAuslegungItem

        ''' <summary>
        ''' Two-segment variant: segment 1 runs WRbisDCTrennschalter, segment 2 runs
        ''' DCTrennschalterbisPV. Only labWRInfo belongs to segment 1. labKabelInfo, labDCFInfo, all
        ''' four MPP string infos and labPVModuleInfo open segment 2.
        ''' </summary>
        Public Overrides Sub zeichneWrMitGeneratorUndDCF(Optional ByVal p_addhandlerFlag As Boolean = True)
            ' The base drawing always gets False, whatever the caller passed for p_addhandlerFlag.
            ' All the handler wiring for this layout is then done below.
            MyBase.zeichneWrMitGeneratorUndDCF(False)
            With Me
                ' initKabelStrecken runs before any segment item is touched, so visibility and
                ' handlers are applied to the items as they stand after that call.
                .initKabelStrecken()
                .m_kabelStrecke1Item.Visible = True
                .m_kabelStrecke2Item.Visible = True
                ' Segment items receive Click and MouseEnter but no MouseLeave handler, unlike the
                ' labels below, which get all three.
                AddHandler .m_kabelStrecke1Item.Click, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_click)
                AddHandler .m_kabelStrecke1Item.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_MouseEnter)
                AddHandler .m_kabelStrecke2Item.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .m_kabelStrecke2Item.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                ' AddHandler never checks for an existing subscription. On a label that survives
                ' between calls, each further call of this method adds one more handler, so a
                ' click then runs the handler once per call made.
                AddHandler .labWRInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_click)
                AddHandler .labWRInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_MouseEnter)
                AddHandler .labWRInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_MouseLeave)
                AddHandler .labKabelInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .labKabelInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                AddHandler .labKabelInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseLeave)
                AddHandler .labDCFInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .labDCFInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                AddHandler .labDCFInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseLeave)
                ' The string infos m_infostrangMpp1 to m_infostrangMpp4 are all wired to the same
                ' segment-2 handlers, so any of them opens the DCTrennschalterbisPV cabling.
                AddHandler .m_infostrangMpp1.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .m_infostrangMpp1.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                AddHandler .m_infostrangMpp1.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseLeave)
                AddHandler .m_infostrangMpp2.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .m_infostrangMpp2.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                AddHandler .m_infostrangMpp2.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseLeave)
                AddHandler .m_infostrangMpp3.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .m_infostrangMpp3.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                AddHandler .m_infostrangMpp3.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseLeave)
                AddHandler .m_infostrangMpp4.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .m_infostrangMpp4.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                AddHandler .m_infostrangMpp4.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseLeave)
                AddHandler .labPVModuleInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_click)
                AddHandler .labPVModuleInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseEnter)
                AddHandler .labPVModuleInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisPV_MouseLeave)
                ' Drawing comes after all wiring, one segment at a time starting at the WR end.
                ' Both segments use the same m_Color.
                .zeichneWRtoDCKabel(m_Color)
                .zeichneDCtoPVKabel(m_Color)
            End With
        End Sub

        ''' <summary>
        ''' Three-segment variant with a YStecker between the DCTrennschalter and PV. labKabelInfo,
        ''' labDCFInfo and MPP strings 1 to 3 open segment 2. labPVModuleInfo opens segment 3.
        ''' m_infostrangMpp4 gets no handler in this variant.
        ''' </summary>
        Public Overrides Sub zeichneWrMitGeneratorUndDCFUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
            ' As in the other overrides, the base is called with False regardless of the argument
            ' received.
            MyBase.zeichneWrMitGeneratorUndDCFUndYStecker(False)
            With Me
                .initKabelStrecken()
                .m_kabelStrecke1Item.Visible = True
                .m_kabelStrecke2Item.Visible = True
                ' Only this variant makes m_kabelStrecke3Item visible. The other two overrides
                ' leave its Visible as initKabelStrecken set it.
                .m_kabelStrecke3Item.Visible = True
                AddHandler .m_kabelStrecke1Item.Click, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_click)
                AddHandler .m_kabelStrecke1Item.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_MouseEnter)
                ' Segment 2 here ends at the YStecker rather than at PV. Its item therefore opens
                ' DCTrennschalterbisYStecker instead of DCTrennschalterbisPV.
                AddHandler .m_kabelStrecke2Item.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_click)
                AddHandler .m_kabelStrecke2Item.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseEnter)
                ' The third segment item opens the YSteckerbisPV cabling and, like the other
                ' segment items, has no MouseLeave handler.
                AddHandler .m_kabelStrecke3Item.Click, New System.EventHandler(AddressOf Me.openVerkabelungYSteckerbisPV_click)
                AddHandler .m_kabelStrecke3Item.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungYSteckerbisPV_MouseEnter)
                AddHandler .labWRInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_click)
                AddHandler .labWRInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_MouseEnter)
                AddHandler .labWRInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungWRbisDCTrennschalter_MouseLeave)
                AddHandler .labKabelInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_click)
                AddHandler .labKabelInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseEnter)
                AddHandler .labKabelInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseLeave)
                AddHandler .labDCFInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_click)
                AddHandler .labDCFInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseEnter)
                AddHandler .labDCFInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseLeave)
                ' Only MPP strings 1 to 3 are wired here; the fourth string info is left without
                ' handlers.
                AddHandler .m_infostrangMpp1.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_click)
                AddHandler .m_infostrangMpp1.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseEnter)
                AddHandler .m_infostrangMpp1.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseLeave)
                AddHandler .m_infostrangMpp2.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_click)
                AddHandler .m_infostrangMpp2.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseEnter)
                AddHandler .m_infostrangMpp2.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseLeave)
                AddHandler .m_infostrangMpp3.Click, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_click)
                AddHandler .m_infostrangMpp3.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseEnter)
                AddHandler .m_infostrangMpp3.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungDCTrennschalterbisYStecker_MouseLeave)
                ' labPVModuleInfo moves to segment 3 because, in this layout, the PV end is
                ' reached from the YStecker.
                AddHandler .labPVModuleInfo.Click, New System.EventHandler(AddressOf Me.openVerkabelungYSteckerbisPV_click)
                AddHandler .labPVModuleInfo.MouseEnter, New System.EventHandler(AddressOf Me.openVerkabelungYSteckerbisPV_MouseEnter)
                AddHandler .labPVModuleInfo.MouseLeave, New System.EventHandler(AddressOf Me.openVerkabelungYSteckerbisPV_MouseLeave)
                ' Three draw calls in WR-to-PV order, all in m_Color, one for each visible segment
                ' item.
                .zeichneWRtoDCKabel(m_Color)
                .zeichneDCtoYSteckerKabel(m_Color)
                .zeichneYSteckerPVKabel(m_Color)
            End With
        End Sub

        ''' <summary>
        ''' MV1 variant: segment 1 runs WRbisMV1 and segment 2 runs MV1bisPV. labWRInfo, labMV1Info
        ''' and labKabelInfo all open segment 1. In the DC variants, labKabelInfo instead opens the
        ''' segment after the DCTrennschalter. No labDCFInfo handlers are attached here.
        ''' </summary>
        Public Overrides Sub zeichneWrMitGeneratorUndErstenMV(Optional ByVal p_addhandlerFlag As Boolean = True)
            MyBase.zeichneWrMitGeneratorUndErstenMV(False)
            With Me
                ' initKabelStrecken again precedes the visibility and handler steps, so the two
                ' segment items are set up after that call.
                .initKabelStrecken()
                .m_kabelStrecke1Item.Visible = True
                .m_kabelStrecke2Item.Visible = True
                ' EventHandler is the same delegate type as the System.EventHandler written out in
                ' full in the other two overrides.
                AddHandler .m_kabelStrecke1Item.Click, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_click)
                AddHandler .m_kabelStrecke1Item.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_MouseEnter)
                AddHandler .m_kabelStrecke2Item.Click, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_click)
                AddHandler .m_kabelStrecke2Item.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseEnter)
                AddHandler .labWRInfo.Click, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_click)
                AddHandler .labWRInfo.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_MouseEnter)
                AddHandler .labWRInfo.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_MouseLeave)
                ' labMV1Info is wired only in this variant and groups with segment 1, since it
                ' sits at the end of the WRbisMV1 cable.
                AddHandler .labMV1Info.Click, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_click)
                AddHandler .labMV1Info.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_MouseEnter)
                AddHandler .labMV1Info.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_MouseLeave)
                AddHandler .labKabelInfo.Click, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_click)
                AddHandler .labKabelInfo.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_MouseEnter)
                AddHandler .labKabelInfo.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungWRbisMV1_MouseLeave)
                ' All four MPP string infos and labPVModuleInfo open the MV1bisPV cabling.
                AddHandler .m_infostrangMpp1.Click, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_click)
                AddHandler .m_infostrangMpp1.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseEnter)
                AddHandler .m_infostrangMpp1.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseLeave)
                AddHandler .m_infostrangMpp2.Click, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_click)
                AddHandler .m_infostrangMpp2.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseEnter)
                AddHandler .m_infostrangMpp2.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseLeave)
                AddHandler .m_infostrangMpp3.Click, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_click)
                AddHandler .m_infostrangMpp3.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseEnter)
                AddHandler .m_infostrangMpp3.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseLeave)
                AddHandler .m_infostrangMpp4.Click, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_click)
                AddHandler .m_infostrangMpp4.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseEnter)
                AddHandler .m_infostrangMpp4.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseLeave)
                AddHandler .labPVModuleInfo.Click, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_click)
                AddHandler .labPVModuleInfo.MouseEnter, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseEnter)
                AddHandler .labPVModuleInfo.MouseLeave, New EventHandler(AddressOf Me.openVerkabelungMV1bisPV_MouseLeave)
                ' The WR-to-MV1 segment is drawn first, then MV1 to PV, both in m_Color.
                .zeichneWRtoMV1Kabel(m_Color)
                .zeichneMV1toPVKabel(m_Color)
            End With
        End Sub

    End Class
End Namespace
