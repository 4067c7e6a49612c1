' Builds the design-limits dialog from the project values passed in. The constructor first runs
' the designer's InitializeComponent, then copies each value into its check box or text box, and
' finally stacks all fields in one panel. Decimal values become text through CStr, so they follow
' the current culture's number format. The filter reads them back from these same Friend fields
' after OK. The one flag without a control is kept in a private field.
Partial Public Class FrmAuslegungsgrenzen

    ' Die Auslegungsgrenzen des Wechselrichterfilters (GUI/UserFilterWechselrichter): der Dialog
    ' zeigt die Werte des Projekts, der Filter liest sie nach OK aus diesen Feldern zurück.

    Friend WithEvents panGrenzwerte As New System.Windows.Forms.FlowLayoutPanel
    ''' <summary>
    ''' The fields are created by their initializers before the constructor body runs, so they
    ''' already exist when InitializeComponent and the value assignments reach them.
    ''' </summary>
    Friend WithEvents chkUeberschreitung As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbAuslegungsfaktor_NennLeistungWr_pro_kWp As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAuslegungsfaktor_kVA_pro_kWp As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents chkMaxWR_nicht_kleiner_als_Pv_Anlage As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbUeberlastfaktor_kurzzeitig_WR_Nennleistung_zu_Erreichung_PV_Anl_Nennleist As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbFaktor_Zusammenfasssung_AC_Kabel As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents chkNSR_UeberlastBetrieb As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbNSR_Max_Begrenzungszeit As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents chkNSR_Beachten As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkBevorzugeWCneuerWR As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbFaktorWR_Bevorzugen As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbFaktorAusnutzungWR_Bevorzugen As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbSchrittweiteWR_Bevorzugen As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents auslegungsdiff As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents aufrunden As New Galnelio.Controls.TextBoxDescValueUnitLanguage

    ''' <summary>Ob die PV-Anlage größer als die Trägerleistung sein darf (der Filter liest es nicht zurück).</summary>
    Private m_PvAnlageGroesserTraegerLeistungVerboten As Boolean

    ''' <summary>Der Dialog mit den Auslegungsgrenzen des Projekts, in der Reihenfolge des Filters.</summary>
    Public Sub New(ByVal p_UeberschreitungBeruecksichtigen As Boolean, ByVal p_NennLeistungWr_pro_kWp As Decimal, ByVal p_kVA_pro_kWp As Decimal,
                   ByVal p_MaxWRNichtKleinerAlsPvAnlage As Boolean, ByVal p_PvAnlageGroesserTraegerLeistungVerboten As Boolean,
                   ByVal p_Ueberlastfaktor As Decimal, ByVal p_FaktorZusammenfassungACKabel As Decimal, ByVal p_NSRUeberlastBetrieb As Object,
                   ByVal p_NSRMaxBegrenzungszeit As Decimal, ByVal p_NSRBeachten As Boolean, ByVal p_FaktorAusnutzungTrafoleistung As Decimal,
                   ByVal p_Schrittweite As Decimal, ByVal p_FaktorUeberschreitungTrafoZuPV As Decimal, ByVal p_Auslegungsdiff As Decimal,
                   ByVal p_Aufrunden As Decimal)

        InitializeComponent()

        ' Values are written only after InitializeComponent, so nothing the designer code sets on
        ' these controls can reset them.
        chkUeberschreitung.Checked = p_UeberschreitungBeruecksichtigen
        ' CStr uses the current culture, e.g. 1.25D shows as "1,25" under a German culture.
        tbAuslegungsfaktor_NennLeistungWr_pro_kWp.Value = CStr(p_NennLeistungWr_pro_kWp)
        tbAuslegungsfaktor_kVA_pro_kWp.Value = CStr(p_kVA_pro_kWp)
        chkMaxWR_nicht_kleiner_als_Pv_Anlage.Checked = p_MaxWRNichtKleinerAlsPvAnlage
        m_PvAnlageGroesserTraegerLeistungVerboten = p_PvAnlageGroesserTraegerLeistungVerboten
        tbUeberlastfaktor_kurzzeitig_WR_Nennleistung_zu_Erreichung_PV_Anl_Nennleist.Value = CStr(p_Ueberlastfaktor)
        tbFaktor_Zusammenfasssung_AC_Kabel.Value = CStr(p_FaktorZusammenfassungACKabel)
        ' The overload flag arrives as Object; CBool turns Nothing into False and throws
        ' InvalidCastException for values it cannot convert, such as a non-Boolean string.
        chkNSR_UeberlastBetrieb.Checked = CBool(p_NSRUeberlastBetrieb)
        tbNSR_Max_Begrenzungszeit.Value = CStr(p_NSRMaxBegrenzungszeit)
        chkNSR_Beachten.Checked = p_NSRBeachten
        ' The preference boxes are filled by parameter name, not by parameter order: the overshoot
        ' factor goes to tbFaktorWR_Bevorzugen, the utilisation factor to
        ' tbFaktorAusnutzungWR_Bevorzugen.
        tbFaktorWR_Bevorzugen.Value = CStr(p_FaktorUeberschreitungTrafoZuPV)
        tbFaktorAusnutzungWR_Bevorzugen.Value = CStr(p_FaktorAusnutzungTrafoleistung)
        tbSchrittweiteWR_Bevorzugen.Value = CStr(p_Schrittweite)
        auslegungsdiff.Value = CStr(p_Auslegungsdiff)
        aufrunden.Value = CStr(p_Aufrunden)

        ' Layout comes last; it only arranges the controls and changes no value.
        legeGrenzwerteAn()
    End Sub

    ''' <summary>Die Felder untereinander am Fuß des Dialogs.</summary>
    Private Sub legeGrenzwerteAn()
        ' TopDown with AutoSize stacks the fields in one column and lets the panel grow to their
        ' total height instead of clipping them.
        panGrenzwerte.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        panGrenzwerte.AutoSize = True
        ' Docked to the bottom, the panel spans the form's full width along its lower edge.
        panGrenzwerte.Dock = System.Windows.Forms.DockStyle.Bottom
        ' This is the on-screen order, which differs from the field order: chkNSR_Beachten comes
        ' before chkNSR_UeberlastBetrieb.
        panGrenzwerte.Controls.AddRange(New System.Windows.Forms.Control() {chkUeberschreitung, tbAuslegungsfaktor_NennLeistungWr_pro_kWp, tbAuslegungsfaktor_kVA_pro_kWp,
            chkMaxWR_nicht_kleiner_als_Pv_Anlage, tbUeberlastfaktor_kurzzeitig_WR_Nennleistung_zu_Erreichung_PV_Anl_Nennleist, tbFaktor_Zusammenfasssung_AC_Kabel,
            chkNSR_Beachten, chkNSR_UeberlastBetrieb, tbNSR_Max_Begrenzungszeit, chkBevorzugeWCneuerWR, tbFaktorWR_Bevorzugen, tbFaktorAusnutzungWR_Bevorzugen, tbSchrittweiteWR_Bevorzugen,
            auslegungsdiff, aufrunden})
        ' The fields belong to no container until the panel is added here.
        Me.Controls.Add(panGrenzwerte)
    End Sub

End Class
