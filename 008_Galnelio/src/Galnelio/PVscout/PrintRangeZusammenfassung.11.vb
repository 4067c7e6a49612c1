' Prints the summary rows for the selected inverter combination into a shrinking print rectangle:
' specific and total yield when a yield exists, then performance ratio and corrected annual yield,
' then possibly a hatched warning line chosen by utilization band. Each doPrintKeyValueUnit call
' returns the remaining area, which feeds the next call, so the order of the calls is the order of
' the rows on the page.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Imports Galnelio.Auslegung
Imports Galnelio.Druck.PrintEngine
Imports Galnelio.Web.Project

Namespace Galnelio.PVscout
Partial Public Class PrintRangeZusammenfassung
    Inherits PrintRange

    ''' <summary>
    ''' Returns the area left after printing. The area is also passed ByRef, so the caller's
    ''' rectangle is overwritten with each row's result.
    ''' </summary>
    Private Function DruckeDatenNachWechselrichter(ByRef p_printingArea As RectangleF) As RectangleF
        ' Values column starts halfway across the current printing area.
        Dim left As Single = p_printingArea.Width / 2

        ' With no m_DDZ or no combination nothing is printed and the area comes back unchanged.
        If m_DDZ Is Nothing Then
            Return p_printingArea
        End If
        If m_Kombination Is Nothing Then
            Return p_printingArea
        End If

        If isErtragVorhanden() Then
            Dim spezErtrag As Decimal = 0

            ' The project's stored specific yield wins only when it is nonzero and differs from
            ' the computed one. Stored 950 against computed 980 prints 950; stored 0 prints the
            ' computed 980.
            If g_projekt.getErtragsvorgabe() IsNot Nothing AndAlso _
               g_projekt.getErtragsvorgabe().getWerte() IsNot Nothing AndAlso _
               g_projekt.getErtragsvorgabe().getWerte().getSpezifischerErtrag() <> _
                   ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW( _
                     m_Kombination, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), _
                     ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor() _
                   ) AndAlso _
               g_projekt.getErtragsvorgabe().getWerte().getSpezifischerErtrag() <> 0 Then

                spezErtrag = Math.Round(CDec(g_projekt.getErtragsvorgabe().getWerte().getSpezifischerErtrag()))
            Else
                spezErtrag = CDec(ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW( _
                      m_Kombination, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), _
                      ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor() _
                    ))
            End If

            p_printingArea = doPrintKeyValueUnit(p_printingArea, CStr(Me.PrintEngine.getText("") & " PR"), _
                    CStr(FormatiereWert(Math.Round(spezErtrag), "", Me.PrintEngine.getText(""))), left, "", 0.0F, False)

            ' Total yield is getLeistung(False) / 1000 * specific yield. For example, 10000 and
            ' 950 give 9500, which is rounded before formatting.
            p_printingArea = doPrintKeyValueUnit(p_printingArea, CStr(Me.PrintEngine.getText("") & " PR"), _
                    CStr(FormatiereWert(Math.Round(CDec(m_Kombination.getLeistung(False) / 1000 * CDbl(spezErtrag))), "", Me.PrintEngine.getText(""))), _
                    left, "", 0.0F, False)
        End If

        p_printingArea = doPrintKeyValueUnit(p_printingArea, CStr(Me.PrintEngine.getText("") & " PR"), _
                CStr(FormatiereWert(Math.Round(CDec(ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent( _
                      m_Kombination, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), _
                      ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor() _
                    ))), "", Me.PrintEngine.getText(""))), _
                left, "", 0.0F, False)

        ' Project correction value, passed as the factor into the annual yield calculation below.
        Dim faktor As Decimal = g_projekt.getKorrekturwert()

        p_printingArea = doPrintKeyValueUnit(p_printingArea, CStr(Me.PrintEngine.getText("") & " PR"), _
                CStr(FormatiereWert(Math.Round(CDec(m_Kombination.getJahresertrag_kWh(True, True, CDbl(faktor)))), "", Me.PrintEngine.getText(""))), _
                left, "", 0.0F, False)

        ' The warning band below is evaluated only when the utilization check is enabled.
        If Not isAuslastungPruefen() Then
            Return p_printingArea
        End If

        Dim auslastung As Double = getAuslastung()

        ' Bands are below 30, 30 up to under 100, and 100 or more. The lowest band is also skipped
        ' for exception projects. doPrintText's result is not reassigned, so only doAddSpace moves
        ' the area down, by 5.
        If auslastung < 30 AndAlso _
           g_projekt.getAnlagendaten().getTyp() = "" AndAlso _
           Not g_projekt.isAusnahme() Then

            Me.PrintEngine.doPrintText(Me.PrintEngine.getText(""), m_fontArial6Regular, _
                    New HatchBrush(getSchraffur(), getWarnfarbe(), getWarnfarbe()), p_printingArea, Alignment.Left)
            p_printingArea = doAddSpace(p_printingArea, 0.0F, 5.0F)

        ElseIf auslastung >= 30 AndAlso auslastung < 100 AndAlso _
           g_projekt.getAnlagendaten().getTyp() = "" Then

            Me.PrintEngine.doPrintText(Me.PrintEngine.getText(""), m_fontArial6Regular, _
                    New HatchBrush(getSchraffur(), getWarnfarbe(), getWarnfarbe()), p_printingArea, Alignment.Left)
            p_printingArea = doAddSpace(p_printingArea, 0.0F, 5.0F)

        ElseIf auslastung >= 100 AndAlso _
           g_projekt.getAnlagendaten().getTyp() = "" Then

            Me.PrintEngine.doPrintText(Me.PrintEngine.getText(""), m_fontArial6Regular, _
                    New HatchBrush(getSchraffur(), getWarnfarbe(), getWarnfarbe()), p_printingArea, Alignment.Left)
            p_printingArea = doAddSpace(p_printingArea, 0.0F, 5.0F)
        End If

        Return p_printingArea
    End Function
End Class
End Namespace
