Namespace Galnelio.Artikel

    Partial Public Class Haken

        ''' <summary>
        ''' Die Art des Hakens (UserGestellsystemVelterex.6): gehaltene Werte; ein Haken gilt als Dachhaken
        ''' ohne Kreuzschiene, bis anderes gesetzt wird (keine Artikelliste nennt es).
        ''' </summary>
        Public Property Hakentyp As New Galnelio.Artikel.HakenTyp With {.istDachhaken = True}

    End Class

End Namespace
