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
    End Class

End Namespace
