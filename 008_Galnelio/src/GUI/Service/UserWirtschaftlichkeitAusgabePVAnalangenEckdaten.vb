' Fills a panel of labels with an installation's key figures and localizes its child controls
' through the shared Sprache helper.
Imports Galnelio.Globals.Enums
Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitAusgabePVAnalangenEckdaten
    Inherits Galnelio.UserControl

#Region "Methods"

    Public Overrides Sub setLanguage()

        Galnelio.Sprache.Sprache.setLanguage(Me.Controls)

    End Sub

    Public Sub schreibeWerte(ByVal p_AnlagentypTextKey As String, ByVal p_Anlagengroesse_kWp As Decimal, ByVal p_SpezErtrag_kWh_kwp As Decimal, ByVal p_LeistungsverlustGesamt_prozent As Decimal, ByVal p_Inbetriebnamne As String, ByVal p_WirtschaftlicheNutzungsdauer As Integer, ByVal p_EinspeisungLautEEG_Euro_kWh As Decimal, ByVal p_EinspeisungNachDemEEG_Euro_kWh As Decimal)

        ' Unlike the other labels, the type label gets a key through TextKeyValue with UseTextKey
        ' enabled, not a literal TextValue.
        labAnlagentyp.UseTextKey = True
        labAnlagentyp.TextKeyValue = p_AnlagentypTextKey

        ' Decimal.ToString uses the current culture and keeps the value's scale, so 9.80D appears
        ' as "9,80" under a German culture.
        labAnlagengroesse_kWp.TextValue = p_Anlagengroesse_kWp.ToString
        labSpezErtrag_kWh_kwp.TextValue = p_SpezErtrag_kWh_kwp.ToString
        labLeistungsverlustGesamt_prozent.TextValue = p_LeistungsverlustGesamt_prozent.ToString

        ' The commissioning date arrives already formatted and is shown unchanged.
        labInbetriebnamne.TextValue = p_Inbetriebnamne
        labWirtschaftlicheNutzungsdauer.TextValue = p_WirtschaftlicheNutzungsdauer.ToString

        labEinspeisungLautEEG_Euro_kWh.TextValue = p_EinspeisungLautEEG_Euro_kWh.ToString
        labEinspeisungNachDemEEG_Euro_kWh.TextValue = p_EinspeisungNachDemEEG_Euro_kWh.ToString

    End Sub

#End Region

End Class
End Namespace
