' Lists an inverter's DC and AC ratings as read-only Decimals, its MPP trackers, and lookups that
' take a tracker index or a power factor. KombinierbarePvSpeicher is the only settable member.
Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Elektrische Kennwerte eines Wechselrichters, wie die Auslegung sie liest.
    ''' </summary>
    Public Interface IWechselrichter
        ReadOnly Property UdcMax_V As Decimal
        ReadOnly Property UmppMin_V As Decimal
        ReadOnly Property UmppMax_V As Decimal
        ReadOnly Property PacNenn_VA As Decimal
        ReadOnly Property PacMax_VA As Decimal
        ReadOnly Property PdcNenn_W As Decimal
        ReadOnly Property NennleistungAC As Decimal
        ReadOnly Property EtaEuro_Absolute As Decimal
        Property KombinierbarePvSpeicher As List(Of String)
        ReadOnly Property AnzahlMppTracker As Integer
        ReadOnly Property AnzahlEinspeisephasen As Integer
        ReadOnly Property ListMPPTracker As List(Of IMPPTracker)
        Function istStrangWechselrichter() As Boolean
        ''' <summary>
        ''' The optional index defaults to -1, which is outside any list index.
        ''' getAnzahlAnschlussklemmen splits the same choice into a no-index overload and a
        ''' per-tracker overload.
        ''' </summary>
        Function getIdcMax_A(Optional ByVal p_IndexMPPTracker As Integer = -1) As Decimal
        Function getPdcMax_W(ByVal p_LeistungsfaktorCosPhi_absolut As Decimal) As Decimal
        Function getAnzahlAnschlussklemmen() As Integer
        Function getAnzahlAnschlussklemmen(ByVal p_IndexMPPTracker As Integer) As Integer
    End Interface

End Namespace
