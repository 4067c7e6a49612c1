Imports System.Runtime.CompilerServices
Imports Galnelio.Interface.Gestellsystem

''' <summary>
''' The rack values that the roof drawing's rail checks (GUI/PVGenerator/UserDachZeichnung.20/.22) read
''' under other names and units, joined to the rack interfaces' own members, so that each rack answers
''' with its own values: module gaps in mm (HorizontalAbstand_m/VertikalAbstand_m), rail width in mm
''' (SchienenbreiteEindimensional_m) and the longest spans in cm between fixings
''' (MaximalerBefestigungsMittelabstandErsteDimension_m / ...ZweiteDimension_m for the lower rails).
''' </summary>
Public Module GestellsystemAbmessungen

    <Extension()>
    Public Function ModulAbstandHorizontal_mm(ByVal p_Gestell As IGestellsystem, ByVal p_Hochkant As Boolean) As Decimal
        Return p_Gestell.HorizontalAbstand_m(p_Hochkant) * 1000D
    End Function

    <Extension()>
    Public Function ModulAbstandVertikal_mm(ByVal p_Gestell As IGestellsystem, ByVal p_Hochkant As Boolean) As Decimal
        Return p_Gestell.VertikalAbstand_m(p_Hochkant) * 1000D
    End Function

    <Extension()>
    Public Function BreiteSchiene_mm(ByVal p_Gestell As IEindimensionalesGestellsystem) As Decimal
        Return p_Gestell.SchienenbreiteEindimensional_m * 1000D
    End Function

    <Extension()>
    Public Function MaxSpannweite(ByVal p_Gestell As IEindimensionalesGestellsystem, ByVal p_Hochkant As Boolean) As Decimal
        Return p_Gestell.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant) * 100D
    End Function

    <Extension()>
    Public Function MaxSpannweiteUnterschiene(ByVal p_Gestell As IZweidimensionalesGestell, ByVal p_Hochkant As Boolean) As Decimal
        Return p_Gestell.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant) * 100D
    End Function

End Module
