' Holds the limits of one DC input: current, power, voltage windows, terminals and string counts.
' Every member is settable.
Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Ein MPP-Tracker (DC-Eingang) eines Wechselrichters.
    ''' </summary>
    Public Interface IMPPTracker
        Property AnzahlAnschlussklemmen As Integer
        Property IdcMax_A As Decimal
        Property PdcMax_W As Decimal
        Property MaxKurzschlussstrom As Decimal
        ''' <summary>
        ''' The MPP voltage window comes twice, one min/max pair for full load and one for partial
        ''' load.
        ''' </summary>
        Property UMppMinVolllast As Decimal
        Property UMppMaxVolllast As Decimal
        Property UMppMinTeillast As Decimal
        Property UMppMaxTeillast As Decimal
        Property MaxAnzahlStrings As Integer
        Property AnzahlStringsangeschlossen As Integer
        Property MaximaleEffizienzACDC As Decimal()
    End Interface

End Namespace
