' Builds tooltip texts for a Modulverteiler and a Y connector, and redraws the inverter view of
' this design item in four variants: plain, with Y connector, with DCF, or with both. Each variant
' runs the same fixed sequence of drawing calls in the shared colour m_Color, passing True only to
' the connection drawers of the parts it contains. It then arranges the elements, refreshes
' tooltips, shows the matching panels and resets the menu. Sub-items for absent parts and both MV
' items are hidden, and an optional flag decides whether the picture boxes get their
' openVerkabelung click and hover handlers.
Imports System.Windows.Forms
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports ImportSonnendatenDatenbank.Db
Imports Galnelio.Verschattung
Imports Galnelio.Constants
Imports Galnelio.Berechnung
Imports Galnelio.Auslegung.Stufe
Imports Calnovia.Montagesysteme


Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits UserControl

#Region "Membervariablen"
#End Region


#Region "Klassenfunktionen"

    Protected Function getMVToolTippText(p_Modulverteiler As Galnelio.Artikel.Modulverteiler) As String
        ' A Nothing Modulverteiler returns String.Empty instead of a text, so the tooltip is
        ' simply left blank.
        If (p_Modulverteiler Is Nothing = False) Then
            ' The text has three parts: the row count and module count on separate lines, then a
            ' blank line from the doubled vbNewLine, then the click hint. CInt turns each count
            ' into a whole number before ToString; if a count were fractional, CInt rounds half to
            ' even, so 2.5 would show as 2.
            Return "Anzahl Modulreihen pro Modulverteiler: " + CInt(p_Modulverteiler.Anzahl_Modulreihen_Pro_MV).ToString + vbNewLine +
                "Anzahl Module pro Modulverteiler: " + CInt(p_Modulverteiler.Anzahl_Module_Pro_MV).ToString + vbNewLine + vbNewLine +
                "Klicken Sie auf den Modulverteiler um ihn zu konfigurieren"
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' The argument is used without a Nothing check, so callers must pass an existing YStecker.
    ''' </summary>
    Protected Function getYSTToolTippText(p_YSteckerBuchse As YStecker) As String
        Dim msg As String = String.Empty
        ' The tooltip holds only the MPP tracker count, converted with CInt as in the
        ' Modulverteiler text.
        msg = "Anzahl der MPP-Tracker: " + CInt(p_YSteckerBuchse.Anz_MPP_Tracker).ToString()
        Return msg
    End Function


#Region "Zeichnen mit Wechselrichter"

    ''' <summary>
    ''' Zeichnet den Wechselrichter (ohne Beschriftungslayer) im Auslegungsfenster.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGenerator(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            ' Background is drawn first and the frame last. The Boolean arguments are True only
            ' for the connection drawers of parts the variant contains, so this plain variant
            ' passes False everywhere. AC and grid connections get False in all four variants.
            .zeichneHintergrund(.m_Color)
            .zeichneGenerator(.m_Color)
            .zeichneDCFVerbindung(False, .m_Color)
            .zeichneWechselrichter(.m_Color)
            .zeichneACVerbindung(False, .m_Color)
            .zeichneWRSymbol(.m_Color)
            .zeichneNetzVerbindung(False, .m_Color)
            .zeichneStrangleitung(.m_Color)
            .zeichneYSteckerVerbindung(False, .m_Color)
            .zeichneGeneratorVerbindung(False, .m_Color)
            .zeichneRahmen(.m_Color)
            ' Arrangement and tooltip refresh come after all drawing calls, in the same order in
            ' every variant.
            .ordneElementeAn()
            .aktualisiereToolTips()

            ' Only the inverter and generator panels are shown; the panels of the other parts are
            ' not touched here.
            .pnlWechselrichter.Visible = True
            .pnlGenerator.Visible = True

            ' The menu is reset after the panels are made visible, as in every variant.
            .setzeMenueZurueck()

            ' This variant contains neither Y connector nor DCF, so all four sub-items are hidden.
            .m_MV1Item.Visible = False
            .m_MV2Item.Visible = False
            .m_YSteckerItem.Visible = False
            .m_DCFItem.Visible = False

            ' Pass False to redraw without changing the event wiring of the picture boxes.
            If p_addhandlerFlag Then
                ' RemoveHandler does nothing when the handler is not attached. Removing first and
                ' then adding leaves exactly one subscription, so repeated calls do not make one
                ' click fire the handler several times.
                RemoveHandler .picWechselrichter.Click, AddressOf .openVerkabelungWR_click
                RemoveHandler .picWechselrichter.MouseEnter, AddressOf .openVerkabelungWR_MouseEnter
                RemoveHandler .picWechselrichter.MouseLeave, AddressOf .openVerkabelungWR_MouseLeave
                AddHandler .picWechselrichter.Click, AddressOf .openVerkabelungWR_click
                AddHandler .picWechselrichter.MouseEnter, AddressOf .openVerkabelungWR_MouseEnter
                AddHandler .picWechselrichter.MouseLeave, AddressOf .openVerkabelungWR_MouseLeave

                ' The generator picture gets the same remove-then-add treatment for its three
                ' events.
                RemoveHandler .picPVGenerator.Click, AddressOf .openVerkabelungPV_click
                RemoveHandler .picPVGenerator.MouseEnter, AddressOf .openVerkabelungPV_MouseEnter
                RemoveHandler .picPVGenerator.MouseLeave, AddressOf .openVerkabelungPV_MouseLeave
                AddHandler .picPVGenerator.Click, AddressOf .openVerkabelungPV_click
                AddHandler .picPVGenerator.MouseEnter, AddressOf .openVerkabelungPV_MouseEnter
                AddHandler .picPVGenerator.MouseLeave, AddressOf .openVerkabelungPV_MouseLeave
            End If
        End With
    End Sub

    ''' <summary>
    ''' Zeichnet den Wechselrichter mit zugehoerigem Ystecker (ohne Beschriftungslayer) im Auslegungsfenster.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
        With Me
            .zeichneHintergrund(.m_Color)
            .zeichneGenerator(.m_Color)
            .zeichneDCFVerbindung(False, .m_Color)
            .zeichneWechselrichter(.m_Color)
            .zeichneACVerbindung(False, .m_Color)
            .zeichneWRSymbol(.m_Color)
            .zeichneNetzVerbindung(False, .m_Color)
            .zeichneStrangleitung(.m_Color)
            ' With a Y connector, the Y connector and generator connection drawers receive True;
            ' the DCF connection stays False.
            .zeichneYSteckerVerbindung(True, .m_Color)
            .zeichneGeneratorVerbindung(True, .m_Color)
            .zeichneRahmen(.m_Color)
            .ordneElementeAn()
            .aktualisiereToolTips()

            .pnlWechselrichter.Visible = True
            ' The Y connector panel is shown in addition to the inverter and generator panels.
            .pnlYStecker.Visible = True
            .pnlGenerator.Visible = True

            .setzeMenueZurueck()

            ' The Y connector item is not hidden here because this variant includes it; only the
            ' MV and DCF items are hidden.
            .m_MV1Item.Visible = False
            .m_MV2Item.Visible = False
            .m_DCFItem.Visible = False

            ' Handlers are wired for three picture boxes: inverter, Y connector and generator.
            If p_addhandlerFlag Then
            AddHandler .picWechselrichter.Click, AddressOf .openVerkabelungWR_click
            AddHandler .picWechselrichter.MouseEnter, AddressOf .openVerkabelungWR_MouseEnter
            AddHandler .picWechselrichter.MouseLeave, AddressOf .openVerkabelungWR_MouseLeave

            ' The Y connector picture gets its own click, enter and leave handlers.
            AddHandler .picYStecker.Click, AddressOf .openVerkabelungYStecker_click
            AddHandler .picYStecker.MouseEnter, AddressOf .openVerkabelungYStecker_MouseEnter
            AddHandler .picYStecker.MouseLeave, AddressOf .openVerkabelungYStecker_MouseLeave

            AddHandler .picPVGenerator.Click, AddressOf .openVerkabelungPV_click
            AddHandler .picPVGenerator.MouseEnter, AddressOf .openVerkabelungPV_MouseEnter
            AddHandler .picPVGenerator.MouseLeave, AddressOf .openVerkabelungPV_MouseLeave
            End If
        End With
    End Sub

    ''' <summary>
    ''' Zeichnet den Wechselrichter mit zugehoerigem DCF (ohne Beschriftungslayer) im Auslegungsfenster.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCF(Optional ByVal p_addhandlerFlag As Boolean = True)

        With Me
            .zeichneHintergrund(.m_Color)
            .zeichneGenerator(.m_Color)
            ' With a DCF, only the DCF connection drawer receives True; the Y connector and
            ' generator connections stay False.
            .zeichneDCFVerbindung(True, .m_Color)
            .zeichneWechselrichter(.m_Color)
            .zeichneACVerbindung(False, .m_Color)
            .zeichneWRSymbol(.m_Color)
            .zeichneNetzVerbindung(False, .m_Color)
            .zeichneStrangleitung(.m_Color)
            .zeichneYSteckerVerbindung(False, .m_Color)
            .zeichneGeneratorVerbindung(False, .m_Color)
            .zeichneRahmen(.m_Color)
            .ordneElementeAn()
            .aktualisiereToolTips()

            .pnlWechselrichter.Visible = True
            ' The DCF panel is shown alongside the inverter and generator panels.
            .pnlDCF.Visible = True
            .pnlGenerator.Visible = True

            .setzeMenueZurueck()

            .m_MV1Item.Visible = False
            .m_MV2Item.Visible = False
            ' The Y connector item is hidden and the DCF item is left as it is, mirroring the Y
            ' connector variant.
            .m_YSteckerItem.Visible = False

            If p_addhandlerFlag Then
            ' Handlers are wired for inverter, DC disconnect and generator pictures.
            AddHandler .picWechselrichter.Click, AddressOf .openVerkabelungWR_click
            AddHandler .picWechselrichter.MouseEnter, AddressOf .openVerkabelungWR_MouseEnter
            AddHandler .picWechselrichter.MouseLeave, AddressOf .openVerkabelungWR_MouseLeave

            'DCFLastverteiler konfigurieren/anzeigen
            AddHandler .picDCTrennschalter.Click, AddressOf .openVerkabelungDCTrennschalter_click
            ' Enter and leave handlers on the DC disconnect picture complete its set of three
            ' events, as for the other pictures.
            AddHandler .picDCTrennschalter.MouseEnter, AddressOf .openVerkabelungDCTrennschalter_MouseEnter
            AddHandler .picDCTrennschalter.MouseLeave, AddressOf .openVerkabelungDCTrennschalter_MouseLeave

            AddHandler .picPVGenerator.Click, AddressOf .openVerkabelungPV_click
            AddHandler .picPVGenerator.MouseEnter, AddressOf .openVerkabelungPV_MouseEnter
            AddHandler .picPVGenerator.MouseLeave, AddressOf .openVerkabelungPV_MouseLeave
            End If
        End With


    End Sub


    ''' <summary>
    ''' Zeichnet den Wechselrichter mit DCF und Ystecker (ohne Beschriftungslayer) im Auslegungsfenster.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCFUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)

        With Me
            .zeichneHintergrund(.m_Color)
            .zeichneGenerator(.m_Color)
            ' Both parts are present, so the DCF, Y connector and generator connection drawers all
            ' receive True.
            .zeichneDCFVerbindung(True, .m_Color)
            .zeichneWechselrichter(.m_Color)
            .zeichneACVerbindung(False, .m_Color)
            .zeichneWRSymbol(.m_Color)
            .zeichneNetzVerbindung(False, .m_Color)
            .zeichneStrangleitung(.m_Color)
            .zeichneYSteckerVerbindung(True, .m_Color)
            .zeichneGeneratorVerbindung(True, .m_Color)
            .zeichneRahmen(.m_Color)
            .ordneElementeAn()
            .aktualisiereToolTips()

            ' All four panels are made visible in this combined variant.
            .pnlWechselrichter.Visible = True
            .pnlDCF.Visible = True
            .pnlYStecker.Visible = True
            .pnlGenerator.Visible = True

            .setzeMenueZurueck()

            ' Only the two MV items are hidden; the Y connector and DCF items stay as they are.
            .m_MV1Item.Visible = False
            .m_MV2Item.Visible = False

            If p_addhandlerFlag Then
            ' Handlers are wired for all four picture boxes: inverter, DC disconnect, Y connector
            ' and generator.
            AddHandler .picWechselrichter.Click, AddressOf .openVerkabelungWR_click
            AddHandler .picWechselrichter.MouseEnter, AddressOf .openVerkabelungWR_MouseEnter
            AddHandler .picWechselrichter.MouseLeave, AddressOf .openVerkabelungWR_MouseLeave

            'DCFLastverteiler konfigurieren/anzeigen
            AddHandler .picDCTrennschalter.Click, AddressOf .openVerkabelungDCTrennschalter_click
            AddHandler .picDCTrennschalter.MouseEnter, AddressOf .openVerkabelungDCTrennschalter_MouseEnter
            AddHandler .picDCTrennschalter.MouseLeave, AddressOf .openVerkabelungDCTrennschalter_MouseLeave

            ' The Y connector handlers follow the DC disconnect ones; the order of the AddHandler
            ' blocks does not affect behaviour.
            AddHandler .picYStecker.Click, AddressOf .openVerkabelungYStecker_click
            AddHandler .picYStecker.MouseEnter, AddressOf .openVerkabelungYStecker_MouseEnter
            AddHandler .picYStecker.MouseLeave, AddressOf .openVerkabelungYStecker_MouseLeave

            AddHandler .picPVGenerator.Click, AddressOf .openVerkabelungPV_click
            AddHandler .picPVGenerator.MouseEnter, AddressOf .openVerkabelungPV_MouseEnter
            AddHandler .picPVGenerator.MouseLeave, AddressOf .openVerkabelungPV_MouseLeave
            End If
        End With

    End Sub

#End Region


#End Region

End Class
End Namespace
