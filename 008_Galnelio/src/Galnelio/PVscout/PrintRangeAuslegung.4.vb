' Draws a wiring diagram section for a configuration onto a print range, then the parts placed
' beneath it. Each routine fixes the diagram height to m_AuslegungSchaltbildHeight, hands the area
' to seIaqOfYCGoh2fm3jGm, and runs a fixed chain of helpers on this same instance. Label helpers
' with localized texts run only when p_verkabelungZeichnenDrucken is True. Afterwards the shared
' cursor fields move below the diagram. Then either a single cabling helper runs, or blocks are
' placed alternately in two columns, with each block's returned rectangle deciding where the next
' row starts.
Imports Galnelio.Artikel
Imports Galnelio.Berechnung.Netzteilung
Imports Galnelio.Druck.PrintingPage
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Practices
Imports Galnelio.Sprache.StandardSprache

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits PrintRange


    ''' <summary>
    ''' Runs the diagram helpers in a fixed order with per-call flags, then lays out the content
    ''' under the diagram. It ends with one block from O3odhseMXwOU1klqukm, fed the result of
    ''' vpFZ1afk59HtVRCvH8T.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndZweiMV(ByVal p_printingArea As RectangleF, _
                                                          ByVal p_verschaltung As Auslegung.Verschaltung, _
                                                          ByVal p_verkabelungZeichnenDrucken As Boolean)
        Dim spaltenBreite As Single
        Dim randRechts As Single
        Dim printingAreaSchaltbild As RectangleF
        Dim anzahl As Integer
        Dim rechteSpalte As Boolean
        Dim spaltenAbstand As Single
        Dim zeileOben As Single
        Dim top2 As Single
        Dim maxTop As Single
        Dim top1 As Single
        Dim schaltbild As PrintRangeAuslegung
        Dim gezeichneterBereich As RectangleF

        schaltbild = Me
        ' RectangleF is a structure passed ByVal, so this height change affects only the local
        ' copy; every column block below also gets this fixed height.
        p_printingArea.Height = m_AuslegungSchaltbildHeight
        seIaqOfYCGoh2fm3jGm(Me, p_printingArea)
        ' The cursor starts at the diagram's top edge before the helper chain runs.
        m_CursorY = p_printingArea.Top
        N3NmWIfu12I1U9ZTkpV(schaltbild, False, p_verschaltung)
        mfouxDfvoZDTR1a3tE7(schaltbild, False, p_verkabelungZeichnenDrucken)
        jajSrmfSFTM627F1sHS(schaltbild, False, p_verschaltung)
        wV17DZfEGNIGTRTKLJk(schaltbild, True, p_verkabelungZeichnenDrucken)
        ' Labels are added only for cabling output; each text is taken from ObjektSprache.
        If p_verkabelungZeichnenDrucken = True Then
            dktAtNeJMhD54KGYK5j(schaltbild, $"{ObjektSprache.ERGÄNZEN364}", p_verschaltung)
        End If
        AEmvwlfZIq4k10r8eJg(schaltbild, True, p_verschaltung)
        DGLybRf53eomibV9X8Y(schaltbild, True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken = True Then
            AmQnFieoPnSeWToFooN(schaltbild, $"{ObjektSprache.ERGÄNZEN362}", p_verschaltung)
        End If
        ddrXgafKOlcmJ0dR9Xj(schaltbild, True, p_verschaltung)
        iI1j6PfOJVDql4FDQEH(schaltbild, True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken = True Then
            GVqADverVpUg5gOlyU4(schaltbild, $"{ObjektSprache.ERGÄNZEN363}", p_verschaltung)
        End If
        B4U8YffTJPAsEj61T2m(schaltbild, False, p_verschaltung)
        X2jmWgfN8NTJ1snHVAE(schaltbild, False, p_verkabelungZeichnenDrucken)
        Dyg04xfPh0hyHn7AGBq(schaltbild, False)

        ' Adds the fixed diagram height plus a 2-unit gap to the current cursor and returns X to
        ' the left margin, so the following blocks start below the diagram.
        m_CursorY += m_AuslegungSchaltbildHeight + 2
        m_CursorX = m_randLinks
        randRechts = 4
        ' Two equal columns share the width minus a 4-unit gap; for a width of 204, each column is
        ' (204 - 4) / 2 = 100 and the right column starts 104 to the right.
        spaltenBreite = (p_printingArea.Width - randRechts) / 2

        ' With cabling output, one helper draws everything below the diagram and the column layout
        ' is skipped.
        If p_verkabelungZeichnenDrucken = True Then
            SXRCOpf36X0wLXArtV3(schaltbild, p_verschaltung)
        Else
            'Module in zwei Spalten nebeneinander zeichnen
            zeileOben = m_CursorY
            ' maxTop accumulates the largest returned top over all module blocks, not per row, so
            ' later rows start at least this low.
            maxTop = 0
            rechteSpalte = False
            spaltenAbstand = spaltenBreite + randRechts
            anzahl = 0
            For Each modul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                ' Right-column blocks are offset by column width plus gap; IIf returns Object, so
                ' the sum is converted back with CSng.
                printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
                ' One block is drawn per distinct key, each receiving that key's dictionary value.
                gezeichneterBereich = EuZ1wvffuyNx7sky63I(schaltbild, printingAreaSchaltbild, p_verschaltung, m_DictUnterschiedlichePVModule(modul), True, rechteSpalte)
                maxTop = Math.Max(gezeichneterBereich.Top, maxTop)
                rechteSpalte = Not rechteSpalte
                ' The first block keeps the start row. A new row begins only when the next block
                ' falls into the left column, no higher than the largest top reported so far.
                If anzahl > 0 AndAlso Not rechteSpalte Then
                    zeileOben = Math.Max(maxTop, zeileOben)
                End If
                anzahl += 1
            Next

            ' Three more blocks continue the same left/right alternation; with an empty dictionary
            ' the first of them lands in the left column at the starting row.
            printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
            gezeichneterBereich = iTwE0Afb4CwJ8mM3tCm(schaltbild, printingAreaSchaltbild, p_verschaltung, True, rechteSpalte)
            top1 = gezeichneterBereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                ' If this block closed a row in the right column, the next row starts below both
                ' it and every module block so far.
                zeileOben = Math.Max(maxTop, top1)
            End If

            printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
            gezeichneterBereich = sS6ng0e9wHFxBGW059r(schaltbild, printingAreaSchaltbild, XXf2yMfDpVNmkxkS1Ul(p_verschaltung), True, rechteSpalte)
            top2 = gezeichneterBereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                ' This compares only top1 and top2. For example, with no module blocks, those two
                ' sit side by side, and the last block opens a new row at the larger of the two
                ' tops.
                zeileOben = Math.Max(top1, top2)
            End If

            printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
            gezeichneterBereich = O3odhseMXwOU1klqukm(schaltbild, printingAreaSchaltbild, vpFZ1afk59HtVRCvH8T(p_verschaltung), True, rechteSpalte)
            Dim top3 As Single = gezeichneterBereich.Top
        End If

        schaltbild = Nothing
    End Sub

    ''' <summary>
    ''' Uses the same flow and column layout as the previous routine. The first helpers get
    ''' different flags, the labels use different helpers and positions, and the last block comes
    ''' from kNj7MVfsx5IMvBlaBf0.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndErstenMVUndYStecker(ByVal p_printingArea As RectangleF, _
                                                                       ByVal p_verschaltung As Auslegung.Verschaltung, _
                                                                       ByVal p_verkabelungZeichnenDrucken As Boolean)
        Dim spaltenBreite As Single
        Dim randRechts As Single
        Dim printingAreaSchaltbild As RectangleF
        Dim anzahl As Integer
        Dim rechteSpalte As Boolean
        Dim spaltenAbstand As Single
        Dim zeileOben As Single
        Dim top2 As Single
        Dim maxTop As Single
        Dim top1 As Single
        Dim schaltbild As PrintRangeAuslegung
        Dim gezeichneterBereich As RectangleF

        schaltbild = Me
        p_printingArea.Height = m_AuslegungSchaltbildHeight
        seIaqOfYCGoh2fm3jGm(Me, p_printingArea)
        m_CursorY = p_printingArea.Top
        ' Unlike the previous routine, the first two helpers are passed True here.
        N3NmWIfu12I1U9ZTkpV(schaltbild, True, p_verschaltung)
        mfouxDfvoZDTR1a3tE7(schaltbild, True, p_verkabelungZeichnenDrucken)
        ' This label is placed directly after the second helper, earlier than in the previous
        ' routine.
        If p_verkabelungZeichnenDrucken = True Then
            vklRdaejOYGwDIA1pRj(schaltbild, $"{ObjektSprache.ERGÄNZEN364}", p_verschaltung)
        End If
        jajSrmfSFTM627F1sHS(schaltbild, True, p_verschaltung)
        ' The flags for this helper and the next are inverted compared with the previous routine.
        wV17DZfEGNIGTRTKLJk(schaltbild, False, p_verkabelungZeichnenDrucken)
        AEmvwlfZIq4k10r8eJg(schaltbild, False, p_verschaltung)
        DGLybRf53eomibV9X8Y(schaltbild, True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken = True Then
            ' This label uses VWKeVWeIuRRD0V4iSnP where the previous routine uses
            ' AmQnFieoPnSeWToFooN.
            VWKeVWeIuRRD0V4iSnP(schaltbild, $"{ObjektSprache.ERGÄNZEN362}", p_verschaltung)
        End If
        ddrXgafKOlcmJ0dR9Xj(schaltbild, True, p_verschaltung)
        iI1j6PfOJVDql4FDQEH(schaltbild, True, p_verkabelungZeichnenDrucken)
        If p_verkabelungZeichnenDrucken = True Then
            GVqADverVpUg5gOlyU4(schaltbild, $"{ObjektSprache.ERGÄNZEN363}", p_verschaltung)
        End If
        B4U8YffTJPAsEj61T2m(schaltbild, False, p_verschaltung)
        X2jmWgfN8NTJ1snHVAE(schaltbild, False, p_verkabelungZeichnenDrucken)
        Dyg04xfPh0hyHn7AGBq(schaltbild, False)

        ' The cursor is advanced exactly as in the previous routine, so both variants start their
        ' lower content one gap below the diagram.
        m_CursorY += m_AuslegungSchaltbildHeight + 2
        m_CursorX = m_randLinks
        randRechts = 4
        spaltenBreite = (p_printingArea.Width - randRechts) / 2

        If p_verkabelungZeichnenDrucken = True Then
            SXRCOpf36X0wLXArtV3(schaltbild, p_verschaltung)
        Else
            'Module in zwei Spalten nebeneinander zeichnen
            zeileOben = m_CursorY
            maxTop = 0
            rechteSpalte = False
            spaltenAbstand = spaltenBreite + randRechts
            anzahl = 0
            ' The module loop is the same as in the previous routine; a new row starts only after
            ' a block has been placed in the right column.
            For Each modul As IPVModul In m_DictUnterschiedlichePVModule.Keys
                printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
                gezeichneterBereich = EuZ1wvffuyNx7sky63I(schaltbild, printingAreaSchaltbild, p_verschaltung, m_DictUnterschiedlichePVModule(modul), True, rechteSpalte)
                maxTop = Math.Max(gezeichneterBereich.Top, maxTop)
                rechteSpalte = Not rechteSpalte
                If anzahl > 0 AndAlso Not rechteSpalte Then
                    zeileOben = Math.Max(maxTop, zeileOben)
                End If
                anzahl += 1
            Next

            printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
            gezeichneterBereich = iTwE0Afb4CwJ8mM3tCm(schaltbild, printingAreaSchaltbild, p_verschaltung, True, rechteSpalte)
            top1 = gezeichneterBereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                ' A row closed here starts the next one below every module block and this block.
                zeileOben = Math.Max(maxTop, top1)
            End If

            printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
            gezeichneterBereich = sS6ng0e9wHFxBGW059r(schaltbild, printingAreaSchaltbild, XXf2yMfDpVNmkxkS1Ul(p_verschaltung), True, rechteSpalte)
            top2 = gezeichneterBereich.Top
            rechteSpalte = Not rechteSpalte
            If Not rechteSpalte Then
                zeileOben = Math.Max(top1, top2)
            End If

            printingAreaSchaltbild = New RectangleF(CSng(m_CursorX + IIf(rechteSpalte, spaltenAbstand, 0)), zeileOben, spaltenBreite, p_printingArea.Height)
            ' The last block differs from the previous routine: kNj7MVfsx5IMvBlaBf0 is fed the
            ' result of KO5UCkfcbuoByJL12rq.
            gezeichneterBereich = kNj7MVfsx5IMvBlaBf0(schaltbild, printingAreaSchaltbild, KO5UCkfcbuoByJL12rq(p_verschaltung), True, rechteSpalte)
            Dim top3 As Single = gezeichneterBereich.Top
        End If

        schaltbild = Nothing
    End Sub

End Class
End Namespace
