Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Kennwerte eines DC-Freischalters, wie Auslegung und Druck sie lesen.
    ''' </summary>
    Public Interface IFreischalter
        ReadOnly Property Bezeichnung As String
        ReadOnly Property Anschluss As Galnelio.Typ.Anschluss
        ReadOnly Property AnzahlEingaenge As Integer
        ReadOnly Property Schaltvermoegen As Decimal
    End Interface

End Namespace
