' Prints the "Anlagendaten" section of the summary printout. It prints a headline, then one block
' per roof in m_DDZ (optional roof name, module count, module type and its kWp), then a
' whole-system block with total output, flat-roof hints, load values and edge distances. The
' printing area is passed ByRef, and each printed row moves its top down, so the caller gets back
' the space that remains. When fewer than 80 units remain it returns False, and m_lastDachIndex
' lets a later call resume where it stopped, with the headline printed again.
#Region "Imports"

Imports Galnelio.Artikel
Imports Galnelio.Druck.PrintEngine
Imports PVscout.Dachzeichnung

#End Region

Namespace Galnelio.PVscout
Partial Public Class PrintRangeZusammenfassung
    Inherits Galnelio.PVscout.PrintRange

#Region "Member"

#End Region


#Region "Methoden"
#Region "Anlagendaten"
    ''' <summary>
    ''' Druckt Anlagendaten, die mehrere Dachfächen vereinen können und nur einmal. 
    ''' </summary>
    ''' <returns>False, wenn der Platz auf der Seite nicht ausreicht</returns>
    Private Function druckeAnlagendaten(ByRef p_printingArea As RectangleF) As Boolean

        Dim DachzeichnungsOverview As PVModul
        Dim pmodule As Integer
        Dim hoehe As Double
        Dim leistungGesamt As Decimal
        Dim abstandEingefuegt As Boolean

        Dim dachZeilenHoehe As Single       'Höhe der zuletzt gedruckten Textzeile
        Dim Text As String              'Text der eine Zeile füllt
        Dim column As Single            'Breite der Spalte für die Werte
        Dim metaHeight As Single        'diese Höhe wird für die Tabellenüberschrift "Anlagendaten" vorgesehen
        Dim textGroesse As SizeF
        Dim gedruckteGroesse As SizeF

        ' Half the page width is the value column handed to every doPrintKeyValueUnit call, so
        ' keys and values line up across roofs and the whole-system block.
        column = p_printingArea.Width / 2
        metaHeight = 0.0F

        ' metaHeight is still 0 here, so this only asks for 80 free units before anything,
        ' including the headline, is printed.
        If p_printingArea.Bottom < p_printingArea.Top + metaHeight + 80 Then Return False

        ' doPrintHeadlineSub returns the height it used, and doNewLine then moves the area below
        ' it.
        metaHeight = Me.PrintEngine.doPrintHeadlineSub(True, p_printingArea, Me.PrintEngine.GetText("Anlagendaten"))
        p_printingArea = Me.doNewLine(p_printingArea, 0.0F, metaHeight)

        dachZeilenHoehe = 0.0F
        ' Starting at m_lastDachIndex instead of 0 lets a call after a page break skip the roofs
        ' already printed.
        For s As Integer = m_lastDachIndex To m_DDZ.Count - 1
            ' The index is stored before the space check, so a roof that does not fit is printed
            ' first on the next call.
            m_lastDachIndex = s

            ' Each roof needs at least 80 units below Top, as the other blocks do.
            If p_printingArea.Bottom < p_printingArea.Top + 80 Then Return False

            Dim dz = m_DDZ.Item(s)

            'Dachbezeichnung
            Text = String.Empty
            ' With roof names switched off, the empty string is still measured and printed, and
            ' its returned height still advances the area.
            If DachnamenDrucken() Then
                Text = CStr(Lokalisieren(dz.Dachname, False))
            End If
            textGroesse = Me.PrintEngine.MeasureString(Text, m_fontsKey)
            ' The text rectangle is only as wide as the measured text plus 5, but gets the full
            ' remaining height; the printed height, not the measured one, decides how far to move
            ' down.
            gedruckteGroesse = Me.PrintEngine.doPrintTextAndMeasure(Text, m_fontsKey, Brushes.Black, New RectangleF(p_printingArea.X, p_printingArea.Y, textGroesse.Width + 5, p_printingArea.Height), Alignment.Left)
            dachZeilenHoehe = gedruckteGroesse.Height
            p_printingArea = Me.doNewLine(p_printingArea, 0.0F, dachZeilenHoehe)

            'Anzahl Module
            pmodule = dz.AnzahlModule
            p_printingArea = Me.doPrintKeyValueUnit(p_printingArea,
                                                Me.PrintEngine.GetText("AnzahlModule") & ":",
                                                CStr(pmodule) & " " & Me.PrintEngine.GetText("Stück"),
                                                column, "", 0.0F, False)

            ' CType yields Nothing when the roof has no module, and the module rows below are then
            ' left out.
            DachzeichnungsOverview = CType(dz.Modul, PVModul)

            ' Output is module count times Nennleistung divided by 1000, e.g. 20 modules with
            ' Nennleistung 300 give 6000 / 1000 = 6, printed with the "KWp" unit.
            If DachzeichnungsOverview IsNot Nothing Then
                'Modultyp
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea,
                                                    Me.PrintEngine.GetText("Modul") & ":",
                                                    DachzeichnungsOverview.Hersteller & " - " & DachzeichnungsOverview.Bezeichnung.getArtikelText(),
                                                    column, "", 0.0F, False)

                'Leistung in kWp
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea,
                                                    Me.PrintEngine.GetText("StückKWP") & ":",
                                                    CStr(CDec(pmodule) * DachzeichnungsOverview.Nennleistung / 1000D) & " " & Me.PrintEngine.GetText("KWp"),
                                                    column, "", 0.0F, False)
            End If

            p_printingArea = Me.doNewLine(p_printingArea, 0.0F, 0.0F)
        Next

        ' Setting the index to the roof count makes a resumed call skip the loop entirely and go
        ' straight to the whole-system block.
        m_lastDachIndex = m_DDZ.Count

        If p_printingArea.Bottom < p_printingArea.Top + 80 Then Return False

        '-----------------------------------------
        '   Gesamtanlage
        '-----------------------------------------
        textGroesse = Me.PrintEngine.MeasureString(Me.PrintEngine.GetText("Gesamtanlage"), m_fontsKey)
        gedruckteGroesse = Me.PrintEngine.doPrintTextAndMeasure(Me.PrintEngine.GetText("Gesamtanlage"), m_fontsKey, Brushes.Black, New RectangleF(p_printingArea.X, p_printingArea.Y, textGroesse.Width + 5, p_printingArea.Height), Alignment.Left)
        dachZeilenHoehe = gedruckteGroesse.Height
        p_printingArea = Me.doNewLine(p_printingArea, 0.0F, dachZeilenHoehe)

        ' The total comes from g_projekt rather than from summing the per-roof values above, and
        ' is printed with an empty unit.
        leistungGesamt = g_projekt.Gesamtleistung
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.GetText("Gesamtleistung") & ":", CStr(leistungGesamt), column, "", 0.0F, False)

        abstandEingefuegt = False

        'Hinweis zum Ballast
        If g_projekt.Dach IsNot Nothing AndAlso
           g_projekt.Ballaststeine IsNot Nothing AndAlso
           g_projekt.Dach.Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso
           g_projekt.Ballaststeine(0) IsNot Nothing AndAlso
           g_projekt.MaxAuflast > CDec(g_projekt.Ballaststeine(0).GetGewicht(False) / 1000) Then
            ' The hint is printed as a key with no value, only for flat roofs whose MaxAuflast
            ' exceeds the first ballast stone's weight divided by 1000, e.g. a weight of 25000
            ' gives 25, so MaxAuflast 30 prints it.
            p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.GetText("HinweisBallast"), "", column, "", 0.0F, False)
        End If

        'Gebäudehöhe in m
        hoehe = 0.0
        If g_projekt.Gebaeude IsNot Nothing Then
            ' Building, parapet and base heights are added and divided by 1000, e.g. 28000 + 1500
            ' + 600 gives 30.1, which reaches the threshold of 30 below.
            hoehe = CDbl((g_projekt.Gebaeude.Gebaeudehoehe + g_projekt.Gebaeude.Attikahoehe + g_projekt.Gebaeude.Sockelhoehe) / 1000)
        End If

        'Hinweis zur Gebäudehöhe
        If g_projekt.Dach IsNot Nothing AndAlso
           g_projekt.Dach.Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso
           g_projekt.Gebaeude IsNot Nothing AndAlso
           Not g_projekt.Gebaeude.Bodenmontage AndAlso
           hoehe >= 30 Then
            ' Without a building object the height stays 0, so this hint appears only for flat
            ' roofs that are not ground-mounted and whose height is at least 30.
            p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.GetText("HinweisGebaeudehoehe"), "", column, "", 0.0F, False)
        ElseIf abstandEingefuegt Then
            p_printingArea.Y = p_printingArea.Y + 5.0F
            p_printingArea.Height = p_printingArea.Height - 5.0F
        End If

        '-------------------------------------------
        '---- Lastwerte
        '-------------------------------------------
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea,
                                            Me.PrintEngine.GetText("Lastwerte") & ":",
                                            GetWertMinimum().ToString("0.00") & " " & Me.PrintEngine.GetText("EinheitLast") & " / " &
                                            GetWertMaximum().ToString("0.00") & " " & Me.PrintEngine.GetText("EinheitLast") & " (" &
                                            GetWertMittel().ToString("0.00") & " " & Me.PrintEngine.GetText("EinheitLast") & ")",
                                            column, "", 0.0F, False)

        '-------------------------------------------
        '---- Randabstände
        '-------------------------------------------
        p_printingArea = Me.doPrintKeyValueUnit(p_printingArea,
                                            Me.PrintEngine.GetText("Randabstaende") & ":",
                                            GetAbstandMinimum().ToString("0.00") & " " & Me.PrintEngine.GetText("EinheitAbstand") & " / " &
                                            GetAbstandMaximum().ToString("0.00") & " " & Me.PrintEngine.GetText("EinheitAbstand"),
                                            column, "", 0.0F, False)

        ' After the check before the whole-system block, the load values and edge distances print
        ' without further space checks, with minimum and maximum formatted to two decimals and the
        ' mean load in brackets.
        Return True
    End Function

#End Region

#End Region


End Class
End Namespace
