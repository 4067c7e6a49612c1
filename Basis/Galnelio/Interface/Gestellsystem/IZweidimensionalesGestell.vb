' Adds the second-direction counterparts of the one-dimensional values: cantilever, maximum
' fastener spacing and rail width. A two-dimensional system therefore answers every
' IEindimensionalesGestellsystem query as well.
Namespace Galnelio.Interface.Gestellsystem

    ''' <summary>
    ''' Ein Gestellsystem mit Grund- und Modulträgerschienen (zwei Richtungen).
    ''' </summary>
    Public Interface IZweidimensionalesGestell
        Inherits IEindimensionalesGestellsystem

        ReadOnly Property KragarmZweidimensional_m As Decimal
        ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal
        ''' <summary>
        ''' Same overload pair as the first dimension, with the same extra parameters.
        ''' </summary>
        ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal
        ReadOnly Property SchienenbreiteZweindimensional_m As Decimal
    End Interface

End Namespace
