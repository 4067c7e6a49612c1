Namespace Calnovia.Artikel

    ' Written from its callers (ModDatenbankCalnovia.hakenTest): the wood thickness a hook is made for in
    ' on-roof mounting (mm). A product value with no source here: held, Nothing until the database sets it.
    Partial Public Class Haken

        Public Property AufdachmontageHolzerDicke_mm As Decimal?

    End Class

End Namespace
