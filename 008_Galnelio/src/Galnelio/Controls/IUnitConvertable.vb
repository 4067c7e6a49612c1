Namespace Galnelio.Controls

    ''' <summary>
    ''' Ein Control mit Einheitenumrechner, das seine Anzeige auf ein anderes Einheitensystem
    ''' umstellen kann.
    ''' </summary>
    Public Interface IUnitConvertable
        Sub SetDisplayUnitToChosenSystem(ByVal p_ZielEinheitensystem As Galnelio.Typ.Einheitensystem)
    End Interface

End Namespace
