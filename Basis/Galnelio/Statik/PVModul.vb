' Holds the module data the load calculation uses (size, weight, mounting orientation and tilt)
' and stores it as attributes of one XML element. WriteXml and ReadXml use the same five attribute
' names. Dicke_mm exists only in memory: it is not written, not read, not compared in Equals and
' not hashed.
Imports System.Xml

Namespace Galnelio.Statik

    ''' <summary>
    ''' Ein PV-Modul mit den Angaben für die Lastberechnung. ReadXml liest nur die Attribute des
    ''' aktuellen Elements und lässt den Leser dort stehen; der Aufrufer liest weiter.
    ''' </summary>
    <Serializable()>
    Public Class PVModul
        Implements Galnelio.Interface.Statik.IPVModul
        Implements System.Xml.Serialization.IXmlSerializable
        Implements ICloneable

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor to create the module before ReadXml
        ''' fills it.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>Ein Modul für die Lastberechnung mit Gewicht und Abmessungen (DatenDachzeichnung.getModul).</summary>
        Public Sub New(ByVal p_Gewicht_Kg As Decimal, ByVal p_Breite_mm As Decimal, ByVal p_Laenge_mm As Decimal)
            ' istHochkantMontage, Neigung_Grad and Dicke_mm keep their defaults here (False, 0 and
            ' 0).
            Me.Gewicht_Kg = p_Gewicht_Kg
            Me.Breite_mm = p_Breite_mm
            Me.Laenge_mm = p_Laenge_mm
        End Sub

        ''' <summary>Die Dicke (Rahmenhöhe) des Moduls in mm.</summary>
        Public Property Dicke_mm As Decimal

        Public Property Laenge_mm As Decimal Implements Galnelio.Interface.Statik.IPVModul.Laenge_mm
        Public Property Breite_mm As Decimal Implements Galnelio.Interface.Statik.IPVModul.Breite_mm
        Public Property Gewicht_Kg As Decimal Implements Galnelio.Interface.Statik.IPVModul.Gewicht_Kg
        Public Property istHochkantMontage As Boolean Implements Galnelio.Interface.Statik.IPVModul.istHochkantMontage
        Public Property Neigung_Grad As Decimal Implements Galnelio.Interface.Statik.IPVModul.Neigung_Grad

        ''' <summary>
        ''' All properties are Decimal or Boolean values, so MemberwiseClone yields a copy that
        ''' shares nothing with the original, Dicke_mm included.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As PVModul = TryCast(obj, PVModul)
            If other Is Nothing Then Return False
            ' Compares the five serialized properties, so two modules that differ only in Dicke_mm
            ' count as equal.
            Return Laenge_mm = other.Laenge_mm AndAlso Breite_mm = other.Breite_mm AndAlso Gewicht_Kg = other.Gewicht_Kg AndAlso
                   istHochkantMontage = other.istHochkantMontage AndAlso Neigung_Grad = other.Neigung_Grad
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XOR ignores order, so a module of 1700 x 1000 mm and one with Laenge_mm and
            ' Breite_mm swapped get the same hash. Equals separates them, and equal modules always
            ' share a hash because all three values are compared there.
            Return Laenge_mm.GetHashCode() Xor Breite_mm.GetHashCode() Xor Gewicht_Kg.GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            Return "PVModul(Laenge_mm=" & CStr(Laenge_mm) & ", Breite_mm=" & CStr(Breite_mm) & ", Gewicht_Kg=" &
                   CStr(Gewicht_Kg) & ", Neigung_Grad=" & CStr(Neigung_Grad) & ")"
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Laenge_mm = XmlConvert.ToDecimal(p_reader.GetAttribute("Laenge_mm"))
            Breite_mm = XmlConvert.ToDecimal(p_reader.GetAttribute("Breite_mm"))
            Gewicht_Kg = XmlConvert.ToDecimal(p_reader.GetAttribute("Gewicht_Kg"))
            ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0", and WriteXml writes the
            ' lowercase words. A missing attribute arrives as Nothing and makes the conversion
            ' throw.
            istHochkantMontage = XmlConvert.ToBoolean(p_reader.GetAttribute("istHochkantMontage"))
            Neigung_Grad = XmlConvert.ToDecimal(p_reader.GetAttribute("Neigung_Grad"))
        End Sub

        Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            p_writer.WriteAttributeString("Laenge_mm", XmlConvert.ToString(Laenge_mm))
            p_writer.WriteAttributeString("Breite_mm", XmlConvert.ToString(Breite_mm))
            p_writer.WriteAttributeString("Gewicht_Kg", XmlConvert.ToString(Gewicht_Kg))
            p_writer.WriteAttributeString("istHochkantMontage", XmlConvert.ToString(istHochkantMontage))
            p_writer.WriteAttributeString("Neigung_Grad", XmlConvert.ToString(Neigung_Grad))
        End Sub

    End Class

End Namespace
