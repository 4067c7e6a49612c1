Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Kennwerte eines DC-Freischalters, wie Auslegung und Druck sie lesen.
    ''' </summary>
    Public Interface IFreischalter
        ReadOnly Property Bezeichnung As String
        ReadOnly Property Anschluss As Galnelio.Typ.Anschluss
        ReadOnly Property AnzahlEingaenge As Integer
        ReadOnly Property Schaltvermoegen As Decimal
        ''' <summary>Größte DC-Spannung (V) und größter Strom (A), die der Ausdruck der Auslegung druckt (PrintRangeAuslegung.13).</summary>
        ReadOnly Property MaxSpannung As Decimal
        ReadOnly Property MaxStrom As Decimal
    End Interface

End Namespace
