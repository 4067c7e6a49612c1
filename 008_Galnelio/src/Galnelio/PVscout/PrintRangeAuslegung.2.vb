' Lays out a wiring diagram of an inverter with its PV generator, in two variants: one ending in
' generator/inverter connections, the other in WR/DCF connections with a label. Both reset
' m_CursorY to the top of the printing area, draw the inverter part and the field supplement, then
' walk the module groups in m_DictUnterschiedlichePVModule twice. The first pass places each group
' and the second prints its strings and colour combinations. Each group's rectangle starts at the
' Top returned by the previous draw call, so the groups stack. A parity flag flips after every
' draw and is handed to each helper.
Imports System.Drawing.Imaging
Imports Galnelio.PVscout
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung
Imports Galnelio.Inhalt
Imports Galnelio.Interface
Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits PrintRange


    '-------------------------------
    'Schaltbild WR/Generator/Ystecker

    Public Overridable Sub zeichneWrMitGeneratorUndYStecker(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)

        Dim schaltbildBereich As RectangleF
        ' Flipped after each drawing step and passed to every helper, so consecutive parts
        ' alternate.
        Dim printIstGerade As Boolean = True
        Dim bereinigt As Boolean = True


        ' Fixed width given to every group rectangle in both loops.
        Dim stringbreite As Single = 4
        Dim stringbreiteFeldErgänzung As Single
        Dim anzahlUnterschiedlicherPVModule As Integer = 0
        Dim xPositionFeldMitte As Single


        Me.m_CursorY = p_printingArea.Top

        Dim xPosFeldUmrandungsRect As Single
        Dim yPositionFeld As Single
        Dim xPosFeldRandRechts As Single
        Dim yPositionFeldMaxBottom As Single
        Dim modulAuslegungModulGruppeBereichPrintRange As RectangleF

        Dim _PrintRangeFeld As PrintRangeAuslegung
        _PrintRangeFeld = Me

        ' The returned height is stored in m_AuslegungSchaltbildHeight, which the cursor advance
        ' below reads.
        m_AuslegungSchaltbildHeight = _PrintRangeFeld.zeichneSchaltungWR(p_printingArea, p_verschaltung, False)

        ' Moves the cursor below the inverter diagram with a gap of 2; for example, top 10 and
        ' height 50 give 62.
        m_CursorY = m_CursorY + Me.m_AuslegungSchaltbildHeight + 2

        ' The flag is already False when the field supplement is drawn.
        printIstGerade = Not printIstGerade

        _PrintRangeFeld = Me

        ' The returned width is only used for xPosFeldRandRechts.
        stringbreiteFeldErgänzung = _PrintRangeFeld.zeichneFeldmitErgänzung(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, printIstGerade, stringbreite)

        Dim printrectfeldUmrandung As RectangleF

        'FALL: Die Verschaltung enthält unterschiedliche PV-Modul

        If bereinigt Then
            For Each pvModul As IPVModul In Me.m_DictUnterschiedlichePVModule.Keys

                anzahlUnterschiedlicherPVModule += 1

                xPosFeldRandRechts = xPositionFeldMitte + stringbreiteFeldErgänzung
                ' Despite its name, yPositionFeld holds m_CursorX and is used as the X of every
                ' group rectangle.
                yPositionFeld = m_CursorX

                ' Only the first group starts at the cursor below the inverter. Later groups start
                ' where the previous border reported its Top.
                If anzahlUnterschiedlicherPVModule = 1 Then
                    xPosFeldUmrandungsRect = Me.m_CursorY
                End If

                If yPositionFeldMaxBottom = 0 Then
                    yPositionFeldMaxBottom = Me.m_CursorY
                End If

                If anzahlUnterschiedlicherPVModule > 0 Then

                    ' The group border starts below the previous one (the first at the cursor), is
                    ' stringbreite wide and spans the full printing height.
                    modulAuslegungModulGruppeBereichPrintRange = New RectangleF(yPositionFeld, xPosFeldUmrandungsRect, stringbreite, p_printingArea.Height)

                    ' The Top of the drawn border becomes the start of the next group's rectangle.
                    printrectfeldUmrandung = _PrintRangeFeld.zeichneUmrandungsRectangle(modulAuslegungModulGruppeBereichPrintRange, p_verschaltung, True, printIstGerade)

                    xPosFeldUmrandungsRect = printrectfeldUmrandung.Top

                    If yPositionFeldMaxBottom < xPosFeldUmrandungsRect Then
                        yPositionFeldMaxBottom = xPosFeldUmrandungsRect
                    End If

                    ' One flip per group in this pass.
                    printIstGerade = Not printIstGerade

                End If
            Next
        End If


        ' Every group is printed here; with no groups, schaltbildBereich stays an empty rectangle
        ' at 0,0.
        For gruppenI As Integer = 0 To Me.m_DictUnterschiedlichePVModule.Keys.Count - 1
            ' Starts where the border pass ended, not at m_CursorY, so the printed groups continue
            ' below the borders.
            modulAuslegungModulGruppeBereichPrintRange = New RectangleF(yPositionFeld, xPosFeldUmrandungsRect, stringbreite, p_printingArea.Height)

            schaltbildBereich = _PrintRangeFeld.drucktStringInModulGruppe(modulAuslegungModulGruppeBereichPrintRange, p_verschaltung, Me.m_DictUnterschiedlichePVModule.Values(gruppenI), True, printIstGerade)

            xPosFeldUmrandungsRect = schaltbildBereich.Top

            _PrintRangeFeld = Me
            ' Colour combinations are drawn into the area this group's strings were just printed
            ' in.
            _PrintRangeFeld.zeichneStringFarbrechtekKombiZuGruppe(schaltbildBereich, p_verkabelungZeichnenDrucken, p_verschaltung)

            ' Each key flips the flag once here and once in the border pass. The final
            ' zeichneFeldmitErgänzung therefore gets the same value as the first one (False); with
            ' 3 keys that is 6 flips.
            printIstGerade = Not printIstGerade
        Next


        ' Connections are drawn only when wiring is requested, into the rectangle of the last
        ' printed group.
        If p_verkabelungZeichnenDrucken Then
            _PrintRangeFeld = Me
            _PrintRangeFeld.zeichneGeneratorWechselrichterAnschluesse(schaltbildBereich, p_verkabelungZeichnenDrucken, p_verschaltung)
        End If

        _PrintRangeFeld = Me
        ' Same arguments as the earlier call except the current flag; the returned width is
        ' discarded.
        _PrintRangeFeld.zeichneFeldmitErgänzung(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, printIstGerade, stringbreite)


    End Sub

    ''' <summary>
    ''' Instead of chaining through borders, this variant places groups at a fixed X from the left
    ''' margin and draws the field border and infix once before the groups.
    ''' </summary>
    Public Overridable Sub zeichneWrMitGeneratorUndDCF(ByVal p_printingArea As RectangleF, ByVal p_verschaltung As Verschaltung, ByVal p_verkabelungZeichnenDrucken As Boolean)

        Dim modulAuslegungFeldBereich As RectangleF
        Dim druckeLinksMitte As Boolean = True
        Dim bereinigt As Boolean = True

        Dim stringBreiteRechtsTypFeldprintFa As Single = 4
        Dim feldBreiteRechtsTypGeneratorWrNachModul As Single
        Dim anzahlStrangGruppen As Integer = 0

        Me.m_CursorY = p_printingArea.Top

        Dim feldUmrandungRectXPos As Single
        Dim feldYStrangGruppen As Single
        Dim strangGroupDrinxPosEnd As Single
        Dim yPosmaxRand As Single
        Dim modulAuslegungModulGruppenBereich As RectangleF
        Dim strangGruppenBereich As RectangleF

        Dim _PrintRangeFeld As PrintRangeAuslegung

        _PrintRangeFeld = Me
        ' No height is returned here, unlike zeichneSchaltungWR in the other variant.
        _PrintRangeFeld.zeichneWechselrichterWween(p_printingArea, p_verschaltung)


        _PrintRangeFeld = Me
        ' Called while druckeLinksMitte is still True. The returned width offsets every group from
        ' m_randLinks.
        feldBreiteRechtsTypGeneratorWrNachModul = _PrintRangeFeld.zeichneFeldErgänzung(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, druckeLinksMitte, stringBreiteRechtsTypFeldprintFa)

        ' Reads m_AuslegungSchaltbildHeight, which this method does not set, so the advance uses
        ' whatever value the field already holds.
        Me.m_CursorY += Me.m_AuslegungSchaltbildHeight + 2

        druckeLinksMitte = Not druckeLinksMitte

        _PrintRangeFeld = Me
        ' Border and infix are drawn with the flag already flipped to False.
        _PrintRangeFeld.zeichneFeldumrandung(p_verkabelungZeichnenDrucken, druckeLinksMitte)
        _PrintRangeFeld.zeichneStringmodulInfix(False)

        'FALL: Die Verschaltung enthält unterschiedliche PV-Modul
        Dim pvModulFeldGruppe As IPVModul
        If bereinigt Then
            For Each pvModulFeldGruppe In Me.m_DictUnterschiedlichePVModule.Keys

                anzahlStrangGruppen += 1
                feldUmrandungRectXPos = Me.m_CursorX
                strangGroupDrinxPosEnd = Me.m_CursorY
                ' X of every group rectangle; for example, m_randLinks 20 plus a width of 35 gives
                ' 55.
                feldYStrangGruppen = m_randLinks + feldBreiteRechtsTypGeneratorWrNachModul

                ' Zero only before the first pass, so the first group's area starts at the current
                ' m_CursorY.
                If anzahlStrangGruppen = 1 Then yPosmaxRand = 0

                If yPosmaxRand = 0 Then
                    yPosmaxRand = Me.m_CursorY
                End If

                If anzahlStrangGruppen > 0 Then
                    modulAuslegungFeldBereich = New RectangleF(feldYStrangGruppen, yPosmaxRand, stringBreiteRechtsTypFeldprintFa, p_printingArea.Height)

                    _PrintRangeFeld = Me

                    modulAuslegungModulGruppenBereich = _PrintRangeFeld.drucktStringInModulGruppe(modulAuslegungFeldBereich, p_verschaltung, Me.m_DictUnterschiedlichePVModule.Item(pvModulFeldGruppe), True, druckeLinksMitte)

                    ' The next group's rectangle starts at the Top returned for this one.
                    feldUmrandungRectXPos = modulAuslegungModulGruppenBereich.Top
                    yPosmaxRand = feldUmrandungRectXPos

                    druckeLinksMitte = Not druckeLinksMitte

                End If
            Next
        End If


        ' Every group is printed by its own index, each below the one before.
        For strGruppeDrin As Integer = 0 To Me.m_DictUnterschiedlichePVModule.Keys.Count - 1
            ' Continues from the Y the first pass ended at.
            modulAuslegungFeldBereich = New RectangleF(feldYStrangGruppen, yPosmaxRand, stringBreiteRechtsTypFeldprintFa, p_printingArea.Height)

            _PrintRangeFeld = Me
            strangGruppenBereich = _PrintRangeFeld.drucktStringInModulGruppe(modulAuslegungFeldBereich, p_verschaltung, Me.m_DictUnterschiedlichePVModule.Values(strGruppeDrin), True, druckeLinksMitte)

            feldUmrandungRectXPos = strangGruppenBereich.Top
            yPosmaxRand = feldUmrandungRectXPos

            _PrintRangeFeld = Me
            _PrintRangeFeld.zeichneStringFarbrechtekKombiZuGruppe(strangGruppenBereich, p_verkabelungZeichnenDrucken, p_verschaltung)

            ' After both passes the flips are even in number, so the closing zeichneFeldErgänzung
            ' gets False, whereas the first call got True.
            druckeLinksMitte = Not druckeLinksMitte
        Next

        _PrintRangeFeld = Me
        ' With no groups, strangGruppenBereich is still an empty rectangle here.
        _PrintRangeFeld.zeichneWRDCFanschlüsseUndLabel(strangGruppenBereich, p_verkabelungZeichnenDrucken, p_verschaltung)

        _PrintRangeFeld = Me
        ' The returned width is discarded here.
        _PrintRangeFeld.zeichneFeldErgänzung(p_printingArea, p_verschaltung, p_verkabelungZeichnenDrucken, druckeLinksMitte, stringBreiteRechtsTypFeldprintFa)

    End Sub

End Class
End Namespace
