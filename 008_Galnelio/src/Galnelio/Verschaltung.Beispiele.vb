Imports Datentypen

Namespace Galnelio
Partial Public Class Verschaltung

    ''' <summary>
    ''' Geschrieben nach den Aufrufern (VerschaltungTestBeispiele.vb): die Verschaltung aus allen
    ''' Teilen in der Reihenfolge des Kopier-Konstruktors (Y-Stecker-Stufe, Modul, Wechselrichter,
    ''' Zusatzartikel, Modulverteiler 1 und 2, ... Anschlussklemmen, Ertrag, Performance Ratio,
    ''' Solarleistung), an den Stellen seiner beiden Schalter aber Leistungsfaktor und Abregelung wie
    ''' der öffentliche Konstruktor (die Beispiele geben dort ihren Standard-cos-phi 1D). Modul,
    ''' Wechselrichter und Stufen werden wie dort kopiert, die Warnung zum cos phi dort gesetzt; ob
    ''' Y-Stecker da sind, folgt aus der Y-Stecker-Stufe (der letzte Schalter wird nicht gehalten).
    ''' </summary>
    Public Sub New(ByVal p_YStecker As Galnelio.Stufe.YStecker, ByVal p_PVModul As Artikel.PVModul, ByVal p_Wechselrichter As Global.PVscout.Artikel.Wechselrichter, _
                   ByVal p_EinspeisemgmZusatzartikel As Artikel.Artikel, ByVal p_ModulverteilerStufe1 As Galnelio.Stufe.Modulverteiler, _
                   ByVal p_ModulverteilerStufe2 As Galnelio.Stufe.Modulverteiler, ByVal p_LeistungsfaktorCosPhi_absolut As Decimal, ByVal p_Abriegelung_Wechselrichter_Prozent As Double, _
                   ByVal p_DCFreischalterStufe As Galnelio.Stufe.Freischalter, ByVal p_Verkabelung As Verkabelung, ByVal p_Reduzierungskasten As Galnelio.Stufe.Reduzierer, _
                   ByVal p_AdapterStufe As Galnelio.Stufe.Adapter, ByVal p_arrAnschlussklemmen As Anschlussklemmenliste, ByVal p_EnergieErtragUndedaempft As Decimal, _
                   ByVal p_PerformanceRatio_prozent As Decimal, ByVal p_SolarLeistung As Decimal, ByVal p_sindYSteckereVorhanden As Boolean)
        Me.New(p_PVModul, p_Wechselrichter, p_ModulverteilerStufe1, p_ModulverteilerStufe2, p_LeistungsfaktorCosPhi_absolut, p_Abriegelung_Wechselrichter_Prozent, _
               p_DCFreischalterStufe, p_Verkabelung, p_Reduzierungskasten, p_AdapterStufe, p_arrAnschlussklemmen)
        m_YSteckerStufe = p_YStecker
        m_EinspeisemgmZusatzartikel = p_EinspeisemgmZusatzartikel
        EnergieErtragUndedaempft = p_EnergieErtragUndedaempft
        PerformanceRatio_prozent = p_PerformanceRatio_prozent
        SolarLeistung = p_SolarLeistung
    End Sub

End Class
End Namespace
