Namespace Galnelio.Interface.Gestellsystem

    Public Interface IGestellsystem
        Inherits System.Xml.Serialization.IXmlSerializable

        ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        ReadOnly Property NeigungWinkel_Grad As Integer
        ReadOnly Property GesamtHoehe_mm As Double
        ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
        ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal

        ''' <summary>Lays the modules onto the roof drawing (passed as Object, it lies above Basis).</summary>
        Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef roofElemente As Object) As Boolean
    End Interface

End Namespace
