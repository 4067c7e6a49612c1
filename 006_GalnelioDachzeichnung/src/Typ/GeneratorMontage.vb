Namespace Typ

    ''' <summary>
    ''' Montage der Module: dachparallel oder aufgeständert.
    ''' </summary>
    Public Enum GeneratorMontage
        DACHPARALLEL
        AUFSTAENDERUNG
    End Enum

End Namespace
