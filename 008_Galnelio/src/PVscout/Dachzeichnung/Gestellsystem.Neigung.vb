Namespace PVscout.Gestellsystem
    Partial Public Class BasisGestellsystem
        ' Written from the callers in DatenDachzeichnung.3.vb(143/219/223): the factor the rack puts on the module tilt
        ' (1 leaves the roof's tilt as it is) and whether the roof members under the rack run vertically; held values.
        Public Property ModulNeigungGestellFaktor As Decimal = 1
        Public Property DachKonstruktionenAusrichtungVertikal As Boolean
    End Class
End Namespace

Namespace PVscout.Dachzeichnung
    ' The drawing holds its rack as IGestellsystem; the racks of the drawing are BasisGestellsystem (as DatenDachzeichnung
    ' casts them elsewhere): these read the rack's own values, other racks give the neutral value.
    Friend Module GestellsystemWerte
        <System.Runtime.CompilerServices.Extension>
        Public Function ModulNeigungGestellFaktor(ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem) As Decimal
            Dim g As PVscout.Gestellsystem.BasisGestellsystem = TryCast(p_Gestellsystem, PVscout.Gestellsystem.BasisGestellsystem)
            If g Is Nothing Then Return 1
            Return g.ModulNeigungGestellFaktor
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function DachKonstruktionenAusrichtungVertikal(ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem) As Boolean
            Dim g As PVscout.Gestellsystem.BasisGestellsystem = TryCast(p_Gestellsystem, PVscout.Gestellsystem.BasisGestellsystem)
            Return g IsNot Nothing AndAlso g.DachKonstruktionenAusrichtungVertikal
        End Function
    End Module
End Namespace
