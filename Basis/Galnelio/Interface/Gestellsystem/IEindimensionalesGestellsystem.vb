' Extends IGestellsystem with the values of a rail system running in one direction, plus the
' cutting tolerance from IToleranzBerechnung.
Namespace Galnelio.Interface.Gestellsystem

    ''' <summary>
    ''' Ein Gestellsystem mit Schienen in einer Richtung.
    ''' </summary>
    Public Interface IEindimensionalesGestellsystem
        Inherits IGestellsystem, Galnelio.Interface.BillOfMaterials.IToleranzBerechnung

        ReadOnly Property EndklemmAbstand_m As Decimal
        ReadOnly Property HakenProQm As Decimal
        ReadOnly Property KragarmEindimensional_m As Decimal
        ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal
        ''' <summary>
        ''' Overload of the line above that also takes p_MaxDKAbstand_m and p_DK_Vertikal; both
        ''' depend on p_Hochkant, so callers must pass the module orientation.
        ''' </summary>
        ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal
        ReadOnly Property MaximaleSchienenlaenge_m As Decimal
        ReadOnly Property SchienenbreiteEindimensional_m As Decimal
    End Interface

End Namespace
