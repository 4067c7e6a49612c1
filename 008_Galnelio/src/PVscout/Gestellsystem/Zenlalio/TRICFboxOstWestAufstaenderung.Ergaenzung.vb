Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from its caller (Zenlalio/Modulfeld/TRICFboxOstWestAufstaenderung.3.vb, setzeModulschienen):
    ' the clamp point of the modules of several-module units; held.
    Partial Public Class TRICFboxOstWestAufstaenderung
        Public Property MehrfachModulAnklemPunkt As ModulAnklemPunkt
        Public Function getMehrfachModulAnklemPunkt() As ModulAnklemPunkt
            Return Me.MehrfachModulAnklemPunkt
        End Function
    End Class

End Namespace
