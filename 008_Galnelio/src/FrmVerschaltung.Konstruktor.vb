Partial Public Class FrmVerschaltung

    ''' <summary>
    ''' Die Übersicht einer Verschaltung, wie die Auslegungs- und die Verkabelungszeile sie öffnen:
    ''' PV-Leistung (W), ihr Verhältnis zur DC-Nennleistung des Wechselrichters (%), Performance
    ''' Ratio (%) und die größte Strangleistung (Module je Strang mal Pmpp, W). p_Parent ist der
    ''' Besitzer des Fensters.
    ''' </summary>
    Public Sub New(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_KombinationNummer As Integer, ByVal p_VerschaltungsNummer As Integer, ByVal p_Parent As System.Windows.Forms.Form)
        Me.New()
        Me.Owner = p_Parent
        If p_Verschaltung Is Nothing Then Return

        Dim pvLeistung_W As Decimal = p_Verschaltung.getGesamtPVLeistung_W()
        labGesamtLeistung.TextValue = pvLeistung_W.ToString()
        labPR.TextValue = p_Verschaltung.PerformanceRatio_prozent.ToString()

        ' 10 kWp an 8 kW DC-Nennleistung geben 125 %.
        If p_Verschaltung.Wechselrichter IsNot Nothing AndAlso p_Verschaltung.Wechselrichter.PdcNenn_W > 0 Then
            labLeistungsverhaeltnis.TextValue = (pvLeistung_W / p_Verschaltung.Wechselrichter.PdcNenn_W * 100D).ToString()
        End If

        Dim maxStrang_W As Decimal = 0D
        If p_Verschaltung.Wechselrichter IsNot Nothing Then
            For mppt As Integer = 0 To p_Verschaltung.Wechselrichter.AnzahlMppTracker - 1
                Dim modul As Galnelio.Artikel.PVModul = p_Verschaltung.getPVModulAnMPPT(mppt)
                If modul IsNot Nothing Then maxStrang_W = Math.Max(maxStrang_W, p_Verschaltung.getModuleProStringAmMPPT(mppt) * modul.Pmpp_W)
            Next
        End If
        labMaxStrangLeistung.TextValue = maxStrang_W.ToString()
    End Sub

End Class
