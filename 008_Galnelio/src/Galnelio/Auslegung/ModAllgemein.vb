' Derives sizing limits for wiring PV modules to an inverter: how many modules fit in one string,
' and how many strings fit in parallel, from voltage and current limits at the two extreme
' temperatures. It also derives how many modules in total fit a chosen DC power ratio. Both
' routines return results only through ByRef parameters and keep no state, so they can be called
' in any order.
Imports Galnelio.Interface.Elektrik
Namespace Galnelio.Auslegung
Public Module ModAllgemein


	Enum AuslegungsVarianten
		ALLGEMEIN
		SMA
	End Enum


	''' <summary>
	''' The upper module count uses voltages at the minimum temperature, and the lower count uses
	''' the MPP voltage at the maximum temperature. For example, UdcMax 1000 V over an open-circuit
	''' voltage of 45 V gives floor(22.2) = 22 modules, while UmppMin 300 V over an MPP voltage of
	''' 30 V gives ceil(10) = 10.
	''' </summary>
	Sub calcTechnischeGrenzenDerVerschaltung(ByVal p_PVModul As IPVModul, _
											ByVal p_Wechselrichter As IWechselrichter, _
											ByVal p_Einstrahlung_W_pro_qm As Decimal, _
											ByVal p_minTemperatur_grad As Decimal, _
											ByVal p_maxTemperatur_grad As Decimal, _
											ByRef r_minAnzStrings As Integer, _
											ByRef r_maxAnzStrings As Integer, _
											ByRef r_maxAnzStringsProMPPTracker As Integer, _
											ByVal p_MPPEingangeGebrueckt As Boolean, _
											ByRef r_minAnzModuleProString As Integer, _
											ByRef r_maxAnzModuleProString As Integer, _
											ByVal p_MaxUmppPlus20VbeiSunnyMiniCentralOkay As Boolean _
											)

		Dim anzParallelStrings As Integer = 0

		' The lower string count is fixed at one, whatever the inputs.
		r_minAnzStrings = 1

		'r_maxAnzModuleProString bestimmen (Leerlaufspannung bei Tmin)
		r_maxAnzModuleProString = Math.Floor(p_Wechselrichter.UdcMax_V / p_PVModul.getUoc_V(p_minTemperatur_grad, p_Einstrahlung_W_pro_qm, False))
		' Each further Math.Min can only lower the count. The module system voltage is checked
		' against the same cold open-circuit voltage, then the inverter's upper MPP voltage (plus
		' 20 V when the flag is set) against the cold MPP voltage.
		r_maxAnzModuleProString = Math.Min(r_maxAnzModuleProString, CInt(Math.Floor(p_PVModul.UmaxSystem_V / p_PVModul.getUoc_V(p_minTemperatur_grad, p_Einstrahlung_W_pro_qm, False))))

		'Upmp immer bei Tmin:
		r_maxAnzModuleProString = Math.Min(r_maxAnzModuleProString, CInt(Math.Floor((p_Wechselrichter.UmppMax_V + If(p_MaxUmppPlus20VbeiSunnyMiniCentralOkay, 20D, 0D)) / p_PVModul.getUmpp_V(p_minTemperatur_grad, p_Einstrahlung_W_pro_qm, False))))

		'r_minAnzModuleProString bestimmen
		r_minAnzModuleProString = Math.Ceiling(p_Wechselrichter.UmppMin_V / p_PVModul.getUmpp_V(p_maxTemperatur_grad, p_Einstrahlung_W_pro_qm, False))

		'max anzahl strings ergibt sich aus dem max. Eingangsstrom geteilt durch den Modulstrom
		r_maxAnzStrings = Math.Floor(p_Wechselrichter.getIdcMax_A(CInt(p_MPPEingangeGebrueckt)) / p_PVModul.getIMpp_A(p_maxTemperatur_grad, p_Einstrahlung_W_pro_qm, False))

		' Unterscheidung, ob MPP-Eingänge gebrückt oder nicht
		If p_MPPEingangeGebrueckt Then
			' With bridged inputs the per-tracker limit is the same as the overall string limit.
			r_maxAnzStringsProMPPTracker = r_maxAnzStrings
		ElseIf p_Wechselrichter.AnzahlMppTracker > 1 AndAlso p_Wechselrichter.ListMPPTracker(0) IsNot Nothing Then
			' Only the first tracker's current limit is divided by the module MPP current at
			' maximum temperature.
			r_maxAnzStringsProMPPTracker = Math.Floor(p_Wechselrichter.ListMPPTracker(0).IdcMax_A / p_PVModul.getIMpp_A(p_maxTemperatur_grad, p_Einstrahlung_W_pro_qm, False))
		Else
			r_maxAnzStringsProMPPTracker = r_maxAnzStrings
		End If

	End Sub

	''' <summary>
	'''  aktuell die Leistungsegrenzen aufgrund des Leistungsverhältnisses
	''' jedoch nur überschlägig!
	''' </summary>
	''' <param name="p_PVModul"></param>
	''' <param name="p_Wechselrichter"></param>
	''' <param name="p_LeistungsfaktorCosPhi_absolut"></param>
	''' <param name="p_minAuslegung_prozent"></param>
	''' <param name="p_maxAuslegung_prozent"></param>
	''' <param name="r_minAnz"></param>
	''' <param name="r_maxAnz"></param>
	Sub calcGrenzenAufgrundDesLeistungsverhaeltnisses(ByVal p_PVModul As IPVModul, ByVal p_Wechselrichter As IWechselrichter, ByVal p_LeistungsfaktorCosPhi_absolut As Decimal, ByVal p_minAuslegung_prozent As Decimal, ByVal p_maxAuslegung_prozent As Decimal, ByRef r_minAnz As Integer, ByRef r_maxAnz As Integer)

		' Rounding up for the minimum and down for the maximum keeps both counts inside the
		' percentage band. For example, 5000 W DC maximum, a band of 80 % to 120 % and 250 W
		' modules give 16 to 24 modules.
		r_minAnz = Math.Ceiling(p_Wechselrichter.getPdcMax_W(p_LeistungsfaktorCosPhi_absolut) * p_minAuslegung_prozent / 100 / p_PVModul.Pmpp_W)
		r_maxAnz = Math.Floor(p_Wechselrichter.getPdcMax_W(p_LeistungsfaktorCosPhi_absolut) * p_maxAuslegung_prozent / 100 / p_PVModul.Pmpp_W)

	End Sub


End Module
End Namespace
