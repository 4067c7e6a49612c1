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

Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from its caller (Zenlalio/Modulfeld/TRICFboxSuedAufstaenderung.8.vb, storm areas): the depth
    ' of the stud bolts' fixing area in m; held.
    Partial Public Class TRICFboxSuedAufstaenderung
        Public Property dBefestigungsbereichStehbolzen As Double
    End Class

End Namespace
