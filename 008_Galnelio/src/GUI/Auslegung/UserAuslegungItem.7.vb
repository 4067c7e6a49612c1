' Draws one of four layouts of this control, each built from frame, generator, WR, MV1 and PV,
' with or without MV2 and YStecker, all in m_Color. Every variant runs the same drawing sequence,
' positions the symbols, refreshes the texts, shows the labels of the parts it includes and
' rebuilds the menu. It then disables m_DCFItem plus the menu items for whichever of MV2 and
' YStecker it leaves out, and can optionally attach mouse handlers to the pictures it includes.
' Across the four variants, only the flags given to zeichneMV2, zeichneYSteckerVerbindung and
' zeichneYStecker, the labels shown, the items disabled and the handlers attached differ.
Namespace GUI.Auslegung
Partial Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Variant without MV2 and without YStecker. p_addhandlerFlag defaults to True. AddHandler adds
    ''' a new subscription on each call, so calling this twice with True makes each click or hover
    ''' run its handler twice; redraws of an already wired control pass False.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndErstenMV(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            ' Every draw call takes m_Color, so changing that field before calling recolours the
            ' whole layout.
            .zeichneRahmen(m_Color)
            .zeichneGenerator(m_Color)
            .zeichneGeneratorVerbindung(False, m_Color)
            .zeichneWR(m_Color)
            .zeichneWRVerbindung(True, m_Color)
            .zeichneMV1(m_Color)
            ' Here zeichneMV2 and both YStecker calls get False; in each variant these flags match
            ' which of lblMV2 and lblYStecker are made visible.
            .zeichneMV2(False, m_Color)
            .zeichnePV(m_Color)
            .zeichneYSteckerVerbindung(False, m_Color)
            .zeichneYStecker(False, m_Color)
            .zeichneBeschriftung(m_Color)
            ' Positioning and text refresh run only after all parts are drawn, and the labels are
            ' made visible only after aktualisiereTexte.
            .positioniereSymbole()
            .aktualisiereTexte()
            ' Labels are only ever set visible, never hidden; lblMV2 and lblYStecker keep whatever
            ' visibility they already had.
            .lblWR.Visible = True
            .lblMV1.Visible = True
            .lblPV.Visible = True
            ' aktualisiereMenue runs before the Enabled assignments below, so those assignments
            ' override whatever state it gives these three items.
            .aktualisiereMenue()
            ' MV2 and YStecker are absent in this variant, so their items are disabled along with
            ' m_DCFItem, which no variant enables.
            .m_MV2Item.Enabled = False
            .m_YSteckerItem.Enabled = False
            .m_DCFItem.Enabled = False
            ' Only the three drawn pictures get handlers; picMV2 and picYStecker stay unwired
            ' here.
            If p_addhandlerFlag Then
                AddHandler .picWR.Click, AddressOf openVerkabelungWR_click
                AddHandler .picWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
                AddHandler .picWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave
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
    ''' Variant with YStecker but without MV2; same sequence and same duplicate-handler rule as the
    ''' variant above.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndErstenMVUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            .zeichneRahmen(m_Color)
            .zeichneGenerator(m_Color)
            .zeichneGeneratorVerbindung(False, m_Color)
            .zeichneWR(m_Color)
            .zeichneWRVerbindung(True, m_Color)
            .zeichneMV1(m_Color)
            .zeichneMV2(False, m_Color)
            .zeichnePV(m_Color)
            ' True for both YStecker calls, matching lblYStecker being shown below.
            .zeichneYSteckerVerbindung(True, m_Color)
            .zeichneYStecker(True, m_Color)
            .zeichneBeschriftung(m_Color)
            .positioniereSymbole()
            .aktualisiereTexte()
            .lblWR.Visible = True
            .lblMV1.Visible = True
            .lblYStecker.Visible = True
            .lblPV.Visible = True
            ' Only m_MV2Item and m_DCFItem are disabled, leaving m_YSteckerItem as
            ' aktualisiereMenue set it.
            .aktualisiereMenue()
            .m_MV2Item.Enabled = False
            .m_DCFItem.Enabled = False
            If p_addhandlerFlag Then
                AddHandler .picWR.Click, AddressOf openVerkabelungWR_click
                AddHandler .picWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
                AddHandler .picWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave
                AddHandler .picMV1.Click, AddressOf openVerkabelungMV1_click
                AddHandler .picMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
                AddHandler .picMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave
                ' The YStecker picture gets its click and hover handlers because it is drawn in
                ' this variant.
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
    ''' Variant with MV2 but without YStecker; same sequence and same duplicate-handler rule as the
    ''' first variant.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndZweiMV(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            .zeichneRahmen(m_Color)
            .zeichneGenerator(m_Color)
            .zeichneGeneratorVerbindung(False, m_Color)
            .zeichneWR(m_Color)
            .zeichneWRVerbindung(True, m_Color)
            .zeichneMV1(m_Color)
            ' zeichneMV2 gets True here while both YStecker calls get False, matching lblMV2 shown
            ' and lblYStecker untouched.
            .zeichneMV2(True, m_Color)
            .zeichnePV(m_Color)
            .zeichneYSteckerVerbindung(False, m_Color)
            .zeichneYStecker(False, m_Color)
            .zeichneBeschriftung(m_Color)
            .positioniereSymbole()
            .aktualisiereTexte()
            .lblWR.Visible = True
            .lblMV1.Visible = True
            .lblMV2.Visible = True
            .lblPV.Visible = True
            .aktualisiereMenue()
            ' m_MV2Item is not disabled here because MV2 is part of this layout.
            .m_YSteckerItem.Enabled = False
            .m_DCFItem.Enabled = False
            If p_addhandlerFlag Then
                AddHandler .picWR.Click, AddressOf openVerkabelungWR_click
                AddHandler .picWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
                AddHandler .picWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave
                AddHandler .picMV1.Click, AddressOf openVerkabelungMV1_click
                AddHandler .picMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
                AddHandler .picMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave
                ' picMV2 is wired only in the two variants that pass True to zeichneMV2.
                AddHandler .picMV2.Click, AddressOf openVerkabelungMV2_click
                AddHandler .picMV2.MouseEnter, AddressOf openVerkabelungMV2_MouseEnter
                AddHandler .picMV2.MouseLeave, AddressOf openVerkabelungMV2_MouseLeave
                AddHandler .picPV.Click, AddressOf openVerkabelungPV_click
                AddHandler .picPV.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
                AddHandler .picPV.MouseLeave, AddressOf openVerkabelungPV_MouseLeave
            End If
        End With
    End Sub

    ''' <summary>
    ''' Variant with both MV2 and YStecker; every optional flag is True and every label and picture
    ''' handler is set.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndZweiMVYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            .zeichneRahmen(m_Color)
            .zeichneGenerator(m_Color)
            .zeichneGeneratorVerbindung(False, m_Color)
            .zeichneWR(m_Color)
            .zeichneWRVerbindung(True, m_Color)
            .zeichneMV1(m_Color)
            .zeichneMV2(True, m_Color)
            .zeichnePV(m_Color)
            .zeichneYSteckerVerbindung(True, m_Color)
            .zeichneYStecker(True, m_Color)
            .zeichneBeschriftung(m_Color)
            .positioniereSymbole()
            .aktualisiereTexte()
            .lblWR.Visible = True
            .lblMV1.Visible = True
            .lblMV2.Visible = True
            .lblYStecker.Visible = True
            .lblPV.Visible = True
            .aktualisiereMenue()
            ' m_DCFItem is the only item disabled in this variant, since both MV2 and YStecker are
            ' present.
            .m_DCFItem.Enabled = False
            ' All five pictures receive handlers here, the largest set among the four variants.
            If p_addhandlerFlag Then
                AddHandler .picWR.Click, AddressOf openVerkabelungWR_click
                AddHandler .picWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
                AddHandler .picWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave
                AddHandler .picMV1.Click, AddressOf openVerkabelungMV1_click
                AddHandler .picMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
                AddHandler .picMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave
                AddHandler .picMV2.Click, AddressOf openVerkabelungMV2_click
                AddHandler .picMV2.MouseEnter, AddressOf openVerkabelungMV2_MouseEnter
                AddHandler .picMV2.MouseLeave, AddressOf openVerkabelungMV2_MouseLeave
                AddHandler .picYStecker.Click, AddressOf openVerkabelungYStecker_click
                AddHandler .picYStecker.MouseEnter, AddressOf openVerkabelungYStecker_MouseEnter
                AddHandler .picYStecker.MouseLeave, AddressOf openVerkabelungYStecker_MouseLeave
                AddHandler .picPV.Click, AddressOf openVerkabelungPV_click
                AddHandler .picPV.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
                AddHandler .picPV.MouseLeave, AddressOf openVerkabelungPV_MouseLeave
            End If
        End With
    End Sub

End Class
End Namespace
