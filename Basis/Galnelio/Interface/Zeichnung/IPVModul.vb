Namespace Galnelio.Interface.Zeichnung

    Public Interface IPVModul
        Inherits System.Xml.Serialization.IXmlSerializable

        ReadOnly Property Modulneigung_grad As Decimal
        ReadOnly Property Technologie As Galnelio.Typ.Zellen
        ReadOnly Property Zellenmaterial As Galnelio.Typ.Zellenmaterial
        ''' <summary>Abmessungen des Moduls hochkant: Breite waagrecht, Laenge in Fallrichtung.</summary>
        ReadOnly Property Laenge_mm As Decimal
        ReadOnly Property Breite_mm As Decimal
        ''' <summary>Hersteller und Typbezeichnung des Moduls.</summary>
        ReadOnly Property Hersteller As String
        ReadOnly Property Typ As String
        ''' <summary>Name, Nennleistung (W) und Abmessungen (mm, Laenge/Breite) des Moduls, wie die Projektdatei und der Modulvergleich sie lesen.</summary>
        Function getName() As String
        ReadOnly Property leistung As Decimal
        ReadOnly Property Peak As Decimal
        ReadOnly Property Length As Decimal
        ReadOnly Property Width As Decimal
    End Interface

End Namespace
