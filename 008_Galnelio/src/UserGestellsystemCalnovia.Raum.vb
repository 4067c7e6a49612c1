Namespace Galnelio

    ' Used by UserGestellsystemCalnovia.vb(105): the active room of the program and the roof maker
    ' chosen in it (held; Nothing selects no maker in the rack maker list).
    Public Class Raum
        Public Shared Property AktiverRaum As New Raum
        Public Property Dachhersteller As Object
    End Class

    ' Used by UserGestellsystemCalnovia.vb(329): the standard roof tilt used when no roof is drawn,
    ' a value with no source here, held (0 until set).
    Public NotInheritable Class Rapportmass
        Public Shared STANDARDNEIGUNG As Decimal
    End Class

End Namespace
