' Shows a summary of one module/inverter combination by writing values from the passed
' Kombination.Data into the form's labels once, during construction, after the designer controls
' exist.
Partial Public Class FrmAuslegung
  Public Sub New(ByVal p_Parent As System.Windows.Forms.Form, ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_KombinationNummer As Integer)
    kombination = p_Kombination

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    labAnzahlWR.TextValue = kombination.getAnzahlWechselrichter
    labAnzahlModule.TextValue = kombination.getAnzahlPVModule(False)
    labLeistungsverhaeltnis.TextValue = kombination.getLeistungsverhaeltnis_prozent(False, True, -1)
    labPR.TextValue = kombination.getLeistungsverhaeltnis_prozent(False, True, -1)
    ' Converts watts to kilowatts, e.g. 5000 W gives 5.
    labGesamtLeistung.TextValue = kombination.getGesamtPVLeistung_W(False) / 1000
    ' Specific yield is total yield per kW of PV power, e.g. 4750 kWh / (5000 W / 1000) = 950.
    labSpezErtrag.TextValue = kombination.getGesamtErtrag_kWh(False) / (kombination.getGesamtPVLeistung_W(False) / 1000)
  End Sub
End Class
