' Draws one of three layouts of symbols on this user control, each with generator, picWR, DC
' switch, their lines, MV1 and picPV, differing in whether YStecker or MV2 is added. Each variant
' calls the same zeichne methods in the same order, passing m_Color and True/False flags that
' separate the layouts. It then positions the symbols, refreshes the labels, shows the lines that
' layout uses and sets the tooltips. Last, it disables the menu items that don't fit the layout
' and, when asked, wires click and hover handlers to the pictures of the parts drawn.
Namespace GUI.Auslegung
Partial Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Layout with MV1, where MV2 and YStecker get False. Only linie4, linie1, linie5 and linie3
    ''' are made visible, and the MV2 and YStecker items are disabled. No sub here sets a line's
    ''' Visible to False, so lines not listed keep whatever value they had before.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndErstenMV(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            .zeichneGenerator(m_Color)
            .zeichneWechselrichter(m_Color)
            .zeichneDCTrennschalter(True, m_Color)
            .zeichneLeitungGenerator(m_Color)
            .zeichneLeitungDCF(True, m_Color)
            .zeichneLeitungWR(m_Color)
            .zeichneMV2(False, m_Color)
            .zeichneMV1(m_Color)
            .zeichneYStecker(False, m_Color)
            .zeichneLeitungYStecker(False, m_Color)
            .zeichnePV(m_Color)
            ' In all three variants these two calls follow the last zeichne call. Keep that order
            ' when adding a part to a layout.
            .positioniereSymbole()
            .aktualisiereBeschriftung()

            .linie4.Visible = True
            .linie1.Visible = True
            .linie5.Visible = True
            .linie3.Visible = True

            .setzeToolTips()
            .m_MV2Item.Enabled = False
            .m_YSteckerItem.Enabled = False

            ' Each AddHandler adds one more subscription. If this sub is called again with True,
            ' every click or hover runs its handler once more per call, so pass False when only a
            ' redraw is needed and the handlers are already attached.
            If p_addhandlerFlag Then
            AddHandler .picWR.Click, AddressOf openVerkabelungWR_click
            AddHandler .picWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
            AddHandler .picWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave

            AddHandler .picDCTrennschalter.Click, AddressOf openVerkabelungDCTrennschalter_click
            AddHandler .picDCTrennschalter.MouseEnter, AddressOf openVerkabelungDCTrennschalter_MouseEnter
            AddHandler .picDCTrennschalter.MouseLeave, AddressOf openVerkabelungDCTrennschalter_MouseLeave

            AddHandler .picMV1.Click, AddressOf openVerkabelungMV1_click
            AddHandler .picMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
            AddHandler .picMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave

            AddHandler .picPV.Click, AddressOf openVerkabelungPV_click
            AddHandler .picPV.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
            AddHandler .picPV.MouseLeave, AddressOf openVerkabelungPV_MouseLeave
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as the previous layout except that YStecker and its line get True and linie2 is also
    ''' shown. Only the MV2 item is disabled, and picYStecker is wired as well.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndErstenMVUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            .zeichneGenerator(m_Color)
            .zeichneWechselrichter(m_Color)
            .zeichneDCTrennschalter(True, m_Color)
            .zeichneLeitungGenerator(m_Color)
            .zeichneLeitungDCF(True, m_Color)
            .zeichneLeitungWR(m_Color)
            .zeichneMV2(False, m_Color)
            .zeichneMV1(m_Color)
            .zeichneYStecker(True, m_Color)
            .zeichneLeitungYStecker(True, m_Color)
            .zeichnePV(m_Color)
            .positioniereSymbole()
            .aktualisiereBeschriftung()

            .linie4.Visible = True
            .linie1.Visible = True
            .linie5.Visible = True
            .linie2.Visible = True
            .linie3.Visible = True

            .setzeToolTips()
            .m_MV2Item.Enabled = False

            If p_addhandlerFlag Then
            AddHandler .picWR.Click, AddressOf openVerkabelungWR_click
            AddHandler .picWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
            AddHandler .picWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave

            AddHandler .picDCTrennschalter.Click, AddressOf openVerkabelungDCTrennschalter_click
            AddHandler .picDCTrennschalter.MouseEnter, AddressOf openVerkabelungDCTrennschalter_MouseEnter
            AddHandler .picDCTrennschalter.MouseLeave, AddressOf openVerkabelungDCTrennschalter_MouseLeave

            AddHandler .picMV1.Click, AddressOf openVerkabelungMV1_click
            AddHandler .picMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
            AddHandler .picMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave

            ' picYStecker is wired only in this variant, matching the True passed to
            ' zeichneYStecker above.
            AddHandler .picYStecker.Click, AddressOf openVerkabelungYStecker_click
            AddHandler .picYStecker.MouseEnter, AddressOf openVerkabelungYStecker_MouseEnter
            AddHandler .picYStecker.MouseLeave, AddressOf openVerkabelungYStecker_MouseLeave

            AddHandler .picPV.Click, AddressOf openVerkabelungPV_click
            AddHandler .picPV.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
            AddHandler .picPV.MouseLeave, AddressOf openVerkabelungPV_MouseLeave
            End If
        End With
    End Sub


    ''' <summary>
    ''' Layout with MV2 passed True and YStecker False. linie6 is shown where the YStecker layout
    ''' shows linie2, and both the YStecker and DCF items are disabled, although
    ''' zeichneDCTrennschalter and zeichneLeitungDCF still get True.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndZweiMV(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            .zeichneGenerator(m_Color)
            .zeichneWechselrichter(m_Color)
            .zeichneDCTrennschalter(True, m_Color)
            .zeichneLeitungGenerator(m_Color)
            .zeichneLeitungDCF(True, m_Color)
            .zeichneLeitungWR(m_Color)
            .zeichneMV2(True, m_Color)
            .zeichneMV1(m_Color)
            .zeichneYStecker(False, m_Color)
            .zeichneLeitungYStecker(False, m_Color)
            .zeichnePV(m_Color)
            .positioniereSymbole()
            .aktualisiereBeschriftung()

            .linie4.Visible = True
            .linie1.Visible = True
            .linie5.Visible = True
            .linie6.Visible = True
            .linie3.Visible = True

            .setzeToolTips()
            .m_YSteckerItem.Enabled = False
            .m_DCFItem.Enabled = False

            If p_addhandlerFlag Then
            AddHandler .picWR.Click, AddressOf openVerkabelungWR_click
            AddHandler .picWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
            AddHandler .picWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave

            AddHandler .picDCTrennschalter.Click, AddressOf openVerkabelungDCTrennschalter_click
            AddHandler .picDCTrennschalter.MouseEnter, AddressOf openVerkabelungDCTrennschalter_MouseEnter
            AddHandler .picDCTrennschalter.MouseLeave, AddressOf openVerkabelungDCTrennschalter_MouseLeave

            AddHandler .picMV1.Click, AddressOf openVerkabelungMV1_click
            AddHandler .picMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
            AddHandler .picMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave
            ' Only this variant wires picMV2, matching the True passed to zeichneMV2. picYStecker
            ' gets no handlers here.
            AddHandler .picMV2.Click, AddressOf openVerkabelungMV2_click
            AddHandler .picMV2.MouseEnter, AddressOf openVerkabelungMV2_MouseEnter
            AddHandler .picMV2.MouseLeave, AddressOf openVerkabelungMV2_MouseLeave

            AddHandler .picPV.Click, AddressOf openVerkabelungPV_click
            AddHandler .picPV.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
            AddHandler .picPV.MouseLeave, AddressOf openVerkabelungPV_MouseLeave
            End If
        End With
    End Sub


End Class
End Namespace
