' Prints the consumption-data block of the PVscout summary printout for the current module
' combination. The block shows load-profile source, year and total consumption, optional storage
' details, coverage and autarky, and annual energy flows. Every row goes through
' doPrintKeyValueUnit, which takes the current printing area and returns the area used for the
' next row. Shading taken from the project horizon becomes a proportional reduction that scales
' the yield and direct-consumption figures.
Imports Galnelio.Auslegung
Imports Galnelio.Helper
Imports Galnelio.PVscout

Namespace Galnelio.PVscout
Partial Public Class PrintRangeZusammenfassung
    Inherits PrintRange


#Region "Member"
    'Zusammenfassung

#End Region

    ''' <summary>
    ''' Draws the rows top to bottom, feeding each call's returned rectangle into the next. Because
    ''' the parameter is ByRef, the caller's rectangle also ends up at the final position, and the
    ''' same value is returned.
    ''' </summary>
    Private Function DruckeVerbrauchsdaten(ByRef p_printingArea As System.Drawing.RectangleF) As Drawing.RectangleF

        Dim right_spalte As Single
        Dim hoehe_ueberschrift As Single
        Dim PropotionaleAbnahme As Double
        Dim SpezErtrag_ohne_Verschattungen_kWh As Double

        ' The sub-headline is printed only when the wiring index is not zero, so for index 0 the
        ' rows start directly at the given area.
        If m_AktuellerVerschaltungIndex <> 0 Then
            hoehe_ueberschrift = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("string_zusammenfassung_verbrauchsdaten"))
            p_printingArea = VerschiebeBereich(p_printingArea, 0, hoehe_ueberschrift)
        End If

        ' Value column offset is half the area width, so keys sit in the left half and values
        ' start in the right half.
        right_spalte = p_printingArea.Width / 2

        ' With no combination only the heading (if any) and the trailing 5-unit gap are printed.
        If Not m_Kombination Is Nothing Then

            ' An imported load profile prints a fixed label instead of the chosen profile name,
            ' and the standard-profile row is left out.
            If m_LastprofilImported Then
                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_gesamtverbrauch") & " " & PrintEngine.getText("string_zusammenfassung_lastprofile") & ":", m_fontsKey, PrintEngine.getText("string_zusammenfassung_importierte_lastprofile"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)
            Else
                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_gesamtverbrauch") & " " & PrintEngine.getText("string_zusammenfassung_lastprofile") & ":", m_fontsKey, PrintEngine.getText(m_LastprofilGewaehlt), right_spalte, m_fontsValue, "", 0, Nothing, False, False)

                'Standardlastprofil
                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_standardlastprofile") & ":", m_fontsKey, m_LastprofilStandardGewaehlt, right_spalte, m_fontsValue, "", 0, Nothing, False, False)
            End If

            ' The year and total-consumption rows are printed for both profile sources; the total
            ' is formatted with thousands separators and no decimals ("N0").
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_jahr") & ":", m_fontsKey, m_LastprofilJahr, right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            'Lastprofil Gesamt
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_importierte_lastprofile_gesamt") & ":", m_fontsKey, m_LastprofilGesamtleistung_kWh.ToString("N0") & " " & PrintEngine.getText("string_unit_kWhProjahr"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            ' A row with a blank key and empty value serves as a vertical spacer between groups.
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, " ", m_fontsValue, String.Empty, right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            'Speicher
            If Not m_Kombination.Speicher Is Nothing AndAlso m_Kombination.Speicher.Kapazitaet > 0.0 Then
                ' Storage rows appear only when a storage exists with capacity above zero; the
                ' same test later decides whether the with-storage energy rows are printed.
                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_anderer_speicher") & ":", m_fontsKey, m_Kombination.Speicher.Bezeichnung, right_spalte, m_fontsValue, "", 0, Nothing, False, False)

                ' The capacity row can additionally be suppressed by SpeicherdetailsAnzeigen, even
                ' when storage is present.
                If SpeicherdetailsAnzeigen() Then
                    p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_speicherkapazitaet") & ":", m_fontsKey, m_Kombination.Speicher.Kapazitaet.ToString("0.0"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)
                End If
            End If

            ' Zero means no shading reduction, so the scaled figures below print unchanged unless
            ' the horizon check replaces it.
            PropotionaleAbnahme = 0.0

            ' Specific yield without shading in kWh per kW, taken from the arrays returned by
            ' getEinstrahlungsHaeufigkeitenarray and getTemperatrurarray plus the optimal-tilt
            ' irradiation.
            SpezErtrag_ohne_Verschattungen_kWh = Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(m_Kombination, getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), Einstrahlung_optimalerNeigung())

            ' Only a present horizon yield that is nonzero and differs from the unshaded value
            ' produces a reduction.
            If Not g_projekt.horizont Is Nothing AndAlso Not g_projekt.horizont.Ertrag Is Nothing AndAlso g_projekt.horizont.Ertrag.Jahreswert <> SpezErtrag_ohne_Verschattungen_kWh AndAlso g_projekt.horizont.Ertrag.Jahreswert <> 0.0 Then
                ' Equals (unshaded − horizon) / unshaded. Example: 1000 and 900 give 100 / 10 /
                ' 100 = 0.1, so the scaled values are multiplied by 0.9. A horizon value above the
                ' unshaded one gives a negative fraction and raises them.
                PropotionaleAbnahme = (SpezErtrag_ohne_Verschattungen_kWh - g_projekt.horizont.Ertrag.Jahreswert) / (SpezErtrag_ohne_Verschattungen_kWh / 100.0) / 100.0 'der Anteil
            End If

            'Stromverbrauchsdeckung
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_deckungsgrad"), m_fontsKey, g_projekt.Stromverbrauchsdeckung.ToString("0.0") & " % / " & (m_Kombination.AutakieGrad_Absolut * 100.0).ToString("0.0") & " %", right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            'Autarkie
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_autarkie"), m_fontsKey, g_projekt.Autarkiewunsch.ToString("0.0") & " % / " & (m_Kombination.getAutarkieGrad * 100.0).ToString("0.0") & " %", right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            ' Spacer separating the percentage rows from the energy rows.
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, " ", m_fontsValue, String.Empty, right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            ' Annual yield of the combination, reduced by the shading fraction.
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_stromverbrauch_nach_wunsch"), m_fontsKey, (m_Kombination.JahresErtrag_kWh(False) * (1.0 - PropotionaleAbnahme)).ToString("N0") & " " & PrintEngine.getText("string_unit_kWhProjahr"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            ' Direct consumption without storage, scaled by the same factor; the feed-in row that
            ' follows is printed unscaled.
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_gesamtVerbrauchDenn"), m_fontsKey, (m_Kombination.DirektVerbrauchOhnePVSpeicher_kWh * (1.0 - PropotionaleAbnahme)).ToString("N0") & " " & PrintEngine.getText("string_unit_kWhProjahr"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            'Einspeisung ins Netz
            p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_importierte_lastprofile_einspeisung"), m_fontsKey, m_Kombination.EingespeisstNetzOhnePVSpeicher_kWh.ToString("N0") & " " & PrintEngine.getText("string_unit_kWhProjahr"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)

            ' Repeats the storage test from above to add the with-storage comparison rows.
            If Not m_Kombination.Speicher Is Nothing AndAlso m_Kombination.Speicher.Kapazitaet > 0.0 Then

                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, " ", m_fontsValue, String.Empty, right_spalte, m_fontsValue, "", 0, Nothing, False, False)

                ' Prints the same shading-reduced annual yield as the row without storage, so both
                ' groups show it.
                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_stromverbrauch_nach_wunsch_speicher"), m_fontsKey, (m_Kombination.JahresErtrag_kWh(False) * (1.0 - PropotionaleAbnahme)).ToString("N0") & " " & PrintEngine.getText("string_unit_kWhProjahr"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)

                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_direktverbrauch_speicher"), m_fontsKey, (m_Kombination.DirektVerbrauch_kWh * (1.0 - PropotionaleAbnahme)).ToString("N0") & " " & PrintEngine.getText("string_unit_kWhProjahr"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)

                ' Feed-in with storage, printed without the shading factor.
                p_printingArea = CType(PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("string_zusammenfassung_einspeisung_speicher"), m_fontsKey, m_Kombination.EingespeistNetz_kWh.ToString("N0") & " " & PrintEngine.getText("string_unit_kWhProjahr"), right_spalte, m_fontsValue, "", 0, Nothing, False, False)
            End If

        End If

        ' Leaves a 5-unit gap below the block before handing the area back.
        p_printingArea = VerschiebeBereich(p_printingArea, 0, 5.0F)

        ' Returned rectangle marks where the next block of the printout begins.
        Return p_printingArea

    End Function


End Class
End Namespace
