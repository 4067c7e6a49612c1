Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from the TRICF duo east-west field's rails (Zenlalio/Modulfeld/TRICFduoOstWestAufstaenderung.2.vb):
    ' the module mounting system it asks is this system, with its rail width, its gaps and the
    ' effective module size (across) under the names the field uses.
    Partial Public Class TRICFduoOstWestAufstaenderung
        Public ReadOnly Property Modulmontagesystem As TRICFduoOstWestAufstaenderung
            Get
                Return Me
            End Get
        End Property
        Public Function getHorizontalenAbstandUeberModuleSchiene_m(ByVal p_Hochkant As Boolean) As Decimal
            Return Me.SchienenbreiteEindimensional_m
        End Function
        Public ReadOnly Property VertikalerAbstand_m As Decimal
            Get
                Return Me.VertikalAbstand_m(False)
            End Get
        End Property
        Public Function getModulbreiteBreiteNachGestellung(ByVal p_Gestellsystem As TRICFduoOstWestAufstaenderung) As System.Drawing.SizeF
            Return p_Gestellsystem.ModulAbmessungEffektiv_m(False)
        End Function
        Public Function getSchienenbreiteZwischenModulenInM(ByVal p_Hochkant As Boolean) As Decimal
            Return Me.HorizontalAbstand_m(p_Hochkant)
        End Function

        ' The module width across in m, as the field's rails measure (Rail.Laenge), .3.
        Public ReadOnly Property PVModuleWidth As Double
            Get
                Return Me.ModulAbmessungEffektiv_m(False).Width
            End Get
        End Property
        ' The ballast inputs of the field's ballast (.3): no table of the system gives them, so they
        ' are held (0 until set); the ballast sets per module are the held value for every area.
        Public Property PoleDistance As Double
        Public Property Ballast_RandabstandNotwendigZuAeussersterStuetze As Double
        Public Property Ballast_maxWeightPerM2Wert As Decimal
        Public ReadOnly Property Ballast_maxWeightPerM2(ByVal p_mitZuschlag As Boolean) As Decimal
            Get
                Return Me.Ballast_maxWeightPerM2Wert
            End Get
        End Property
        Public Property BallastSetzenProModul As Double
        Public Function anzahlBallastSetzenProModul(ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_Gebaeudehoehe_m As Double, ByVal p_PoleDistance As Double, ByVal p_Randabstand As Double, ByVal p_Aufstellwinkel As Decimal) As Double
            Return Me.BallastSetzenProModul
        End Function
    End Class

End Namespace
