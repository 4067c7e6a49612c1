Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from its caller (Zenlalio/Modulfeld/TRICFboxOstWestAufstaenderung.3.vb, setzeModulschienen):
    ' the clamp point of the modules of several-module units; held.
    Partial Public Class TRICFboxOstWestAufstaenderung
        Public Property MehrfachModulAnklemPunkt As ModulAnklemPunkt
        ' The ballast inputs of the field's ballast (.4): roof slope, roof height and length of the
        ' building; no table of the system gives the ballast per m2, so it is the held value for every area.
        Public Property Rooftilt As Double
        Public Property HeightROFW As Double
        Public Property WidthROFL As Double
        Public Property BallastProM2 As Double
        ' The highest ballast per area, with and without slope optimisation, as the field raises them (.4).
        Public Property MaxBallastEckNeigungsoptimiert As Double
        Public Property MaxBallastEckNichtNeigungsoptimiert As Double
        Public Property MaxBallastRandNeigungsoptimiert As Double
        Public Property MaxBallastRandNichtNeigungsoptimiert As Double
        Public Property MaxBallastStoerNeigungsoptimiert As Double
        Public Property MaxBallastStoerNichtNeigungsoptimiert As Double
        Public Property MaxBallastNormalNeigungsoptimiert As Double
        Public Property MaxBallastNormalNichtNeigungsoptimiert As Double
        Public Function berechneBallastProM2(ByVal p_Lastbereich As BasisGestellZenlalio.Bereich, ByVal p_NichtNeigungsoptimiert As Boolean, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Rooftilt As Double, ByVal p_HeightROFW As Double, ByVal p_WidthROFL As Double, ByVal p_AnzahlStuetzen As Integer, ByVal p_AnzahlLastbereiche As Integer) As Double
            Return Me.BallastProM2
        End Function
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
