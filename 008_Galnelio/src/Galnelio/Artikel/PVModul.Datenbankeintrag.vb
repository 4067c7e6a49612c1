Namespace Galnelio.Artikel
    Partial Public Class PVModul
        ' Used by UserGestellsystemWelvotiaGarleren.vb: the module's entry of a maker database with
        ' the maker's extra data (a GarleRen module for GarleRen-framed modules); held, Nothing until a database sets it.
        Public Class DatenbankeintragModul
            Public Property Zusatzdaten As Object
        End Class

        Public Property Datenbankeintrag As New DatenbankeintragModul
    End Class
End Namespace

Namespace Galnelio.Artikel
    Partial Public Class PVModul
        ' Used by UserGestellsystemCalnoviaAuslastung.6.vb: the module's slant tilt in degrees for the
        ' carrier picture; a product value with no source here, held (0 until set).
        Public Property Schraeneigung As Decimal
    End Class
End Namespace
