' Gives read-only module ratings as Decimal values, with units in the names (W, V, A, square
' metres). Four getters return voltage and current for a given temperature and irradiance.
Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Elektrische Kennwerte eines PV-Moduls, wie die Auslegung sie liest.
    ''' </summary>
    Public Interface IPVModul
        ReadOnly Property Pmpp_W As Decimal
        ReadOnly Property UmaxSystem_V As Decimal
        ReadOnly Property Uoc_V As Decimal
        ReadOnly Property Isc_A As Decimal
        ReadOnly Property Umpp_V As Decimal
        ReadOnly Property Impp_A As Decimal
        ReadOnly Property Nennleistung As Decimal
        ReadOnly Property Flaeche_qm As Decimal
        ReadOnly Property ETA_STC_absolut As Decimal
        ReadOnly Property Typ As String
        ReadOnly Property Anschluss As Galnelio.Typ.Anschluss
        ''' <summary>
        ''' Uoc, Umpp, Impp and Isc each also come as a function of temperature in degrees and
        ''' irradiance in W per square metre. The optional third argument is False when a caller
        ''' leaves it out.
        ''' </summary>
        Function getUoc_V(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
        Function getUmpp_V(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
        Function getIMpp_A(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
        Function getIsc_A(ByVal p_Temperatur_grad As Decimal, ByVal p_Einstrahlung_W_pro_qm As Decimal, Optional ByVal p_Einstrahlungsabhaengig As Boolean = False) As Decimal
    End Interface

End Namespace
