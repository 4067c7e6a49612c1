Namespace Galnelio.Interface.Zeichnung

    Public Interface IPVModul
        Inherits System.Xml.Serialization.IXmlSerializable

        ReadOnly Property Modulneigung_grad As Decimal
        ReadOnly Property Technologie As Galnelio.Typ.Zellen
        ReadOnly Property Zellenmaterial As Galnelio.Typ.Zellenmaterial
    End Interface

End Namespace
