' Describes how strings connect to an inverter: its terminals, the inverter itself, total PV power
' and its ratio to maximum DC power, and the assignment of string blocks to MPP-tracker terminals.
Namespace Galnelio.Interface.Strangverschaltung

    ''' <summary>
    ''' Die Verschaltung der Stränge an einem Wechselrichter.
    ''' </summary>
    Public Interface IVerschaltung
        ReadOnly Property Anschlussklemmen As Anschlussklemme.IDataList
        ReadOnly Property Wechselrichter As IWechselrichter
        Function calcGesamtPVLeistung_W() As Decimal
        ''' <summary>
        ''' Callers that omit the power factor pass cosφ = 1.
        ''' </summary>
        Function calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(Optional ByVal p_Leistungsfaktor_CosPhi As Decimal = 1D) As Decimal
        ''' <summary>
        ''' Returns String, not Integer, and has the same parameters as Object.GetHashCode, so an
        ''' implementing class must map it to a method with another name.
        ''' </summary>
        Function GetHashCode() As String
        Function setStringBlockZuKlemmenDesMppTracker(ByVal p_MPPTrackerIndex As Integer, ByVal p_AnzStringsAmMPPTracker As Integer, ByVal p_AnzStringLaengeAmMPPTracker As Integer) As Boolean
        Function getAnzahlAnschlussklemen(ByVal p_MPPTrackerIndex As Integer) As Integer
    End Interface

End Namespace
