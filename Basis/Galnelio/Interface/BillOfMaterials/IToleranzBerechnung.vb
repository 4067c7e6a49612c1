Namespace Galnelio.Interface.BillOfMaterials

    ''' <summary>
    ''' Toleranz, die beim Zuschnitt der Schienen zugegeben wird.
    ''' </summary>
    Public Interface IToleranzBerechnung
        ReadOnly Property Toleranz_m As Decimal
    End Interface

End Namespace
