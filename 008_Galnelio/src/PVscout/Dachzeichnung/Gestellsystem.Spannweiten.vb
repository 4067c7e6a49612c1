Imports Galnelio.Interface.Gestellsystem

Namespace GUI.PVGenerator
    ' Written from the callers in GUI/PVGenerator/UserDachZeichnung.20.vb/.22.vb: the rack values they ask for under
    ' other names and units, each read from the rack's own interface members (mm and cm from its metres).
    Friend Module GestellsystemSpannweiten

        ' The module type the drawing passes: a Boolean is the portrait flag; any other value counts as landscape.
        Private Function istHochkant(ByVal p_Modultyp As Object) As Boolean
            Return TypeOf p_Modultyp Is Boolean AndAlso CBool(p_Modultyp)
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function ModulAbstandHorizontal_mm(ByVal p_Gestell As IGestellsystem, ByVal p_Modultyp As Object) As Decimal
            Return p_Gestell.HorizontalAbstand_m(istHochkant(p_Modultyp)) * 1000D
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function ModulAbstandVertikal_mm(ByVal p_Gestell As IGestellsystem, ByVal p_Modultyp As Object) As Decimal
            Return p_Gestell.VertikalAbstand_m(istHochkant(p_Modultyp)) * 1000D
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function BreiteSchiene_mm(ByVal p_Gestell As IEindimensionalesGestellsystem) As Decimal
            Return p_Gestell.SchienenbreiteEindimensional_m * 1000D
        End Function

        ' The largest span of the rails in cm: a one-layer rack's rails span between the roof fasteners.
        <System.Runtime.CompilerServices.Extension>
        Public Function MaxSpannweite(ByVal p_Gestell As IEindimensionalesGestellsystem, ByVal p_Hochkant As Boolean) As Decimal
            Return p_Gestell.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant) * 100D
        End Function

        ' Two layers: the upper (module) rails span between the lower rails (second dimension) ...
        <System.Runtime.CompilerServices.Extension>
        Public Function MaxSpannweite(ByVal p_Gestell As IZweidimensionalesGestell, ByVal p_Hochkant As Boolean) As Decimal
            Return p_Gestell.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant) * 100D
        End Function

        ' ... and the lower rails between the roof fasteners (first dimension).
        <System.Runtime.CompilerServices.Extension>
        Public Function MaxSpannweiteUnterschiene(ByVal p_Gestell As IZweidimensionalesGestell, ByVal p_Hochkant As Boolean) As Decimal
            Return p_Gestell.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant) * 100D
        End Function

    End Module
End Namespace
