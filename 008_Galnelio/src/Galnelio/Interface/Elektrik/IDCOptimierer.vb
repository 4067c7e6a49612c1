Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Kennwerte eines DC-Optimierers (Leistungsoptimierer am Modul), wie die Optimierersuche
    ''' (ModPVscout.DCOptimierer) und die Auslegungszeile sie lesen: Grenzen am Modul (Leistung,
    ''' Spannung), die Ausgangsspannung zum Wechselrichter und die Zahl der Module je Strang bei
    ''' ein- und dreiphasigen Wechselrichtern.
    ''' </summary>
    Public Interface IDCOptimierer
        ReadOnly Property Hersteller As String
        ReadOnly Property Typ As String
        ReadOnly Property MaxEingangsleistung_W As Double
        ReadOnly Property MaxEingangsspannung_V As Double
        ReadOnly Property MaxAusgangsspannung_V As Double
        ReadOnly Property MinAnzahlModule_Einphasig As Integer
        ReadOnly Property MaxAnzahlModule_Einphasig As Integer
        ReadOnly Property MinAnzahlModule_Dreiphasig As Integer
        ReadOnly Property MaxAnzahlModule_Dreiphasig As Integer
    End Interface

End Namespace
