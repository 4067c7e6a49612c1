Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Ein Kabel mit seinem Steckverbindersystem, der Steckerart und der Art der Strecke.
    ''' </summary>
    Public Interface IKabel
        Property Anschluss As Galnelio.Typ.Anschluss
        Property Stecker As Galnelio.Typ.Stecker
        Property StreckenTyp As Galnelio.Typ.Strecke
        ReadOnly Property Nennquerschnitt_mm2 As Decimal
    End Interface

End Namespace
