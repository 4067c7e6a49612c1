Namespace PVscout.Gestellsystem.SelraRio

    ' Written from the caller (UserDachZeichnung.11 warns of the load above 2.4 m): the field length and
    ' width in m, held; 0 until the system's data sets them.
    Partial Public Class Miralux3AufstaenderungOstWest

        Public Property FeldLaenge As Decimal
        Public Property FeldBreite As Decimal

    End Class

End Namespace
