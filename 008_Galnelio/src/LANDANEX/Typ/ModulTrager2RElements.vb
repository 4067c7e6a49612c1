Namespace LANDANEX.Typ

    ''' <summary>
    ''' Die Elemente eines Modulträgerfelds; die Namen der Lagen sind die Schlüssel der
    ''' LANDANEX-Gestellsysteme (LANDANEX.Typ.Gestellsystem).
    ''' </summary>
    Public Class ModulTrager2RElements

        Public Enum PVModulLayer
            SINGLE2R
            DOUBLE2R
            AufST2RSOUTH
            AufST2R
        End Enum

    End Class

End Namespace
