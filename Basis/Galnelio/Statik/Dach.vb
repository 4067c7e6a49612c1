' Holds the roof values the load calculation works with and stores them as attributes of the
' single XML element that XmlSerializer hands to WriteXml and ReadXml. WriteXml writes eleven
' properties and ReadXml reads the same eleven names back, so a property added to one has to be
' added to the other. Equals compares all eleven values, GetHashCode mixes only four of them, and
' Clone produces a copy carrying the same values.
Imports System.Xml

Namespace Galnelio.Statik

    ''' <summary>
    ''' Ein Dach mit den Angaben für die Lastberechnung. ReadXml liest nur die Attribute des
    ''' aktuellen Elements und lässt den Leser dort stehen; der Aufrufer liest weiter.
    ''' </summary>
    <Serializable()>
    Public Class Dach
        Implements Galnelio.Interface.Statik.IDach
        Implements System.Xml.Serialization.IXmlSerializable
        Implements ICloneable

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor to create the roof before it calls
        ''' ReadXml to fill every property.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sets nine of the eleven properties. Konstruktionstyp and DachbalkenAbstand_mm keep their
        ''' default values (the zero value of the type and 0.0) until they are assigned separately.
        ''' </summary>
        Public Sub New(ByVal p_Neigung_Grad As Decimal, ByVal p_Laenge_m As Decimal, ByVal p_Breite_m As Decimal,
                       ByVal p_GOK_m As Decimal, ByVal p_Gradzahl_Grad As Decimal, ByVal p_AttikaHoehe_m As Decimal,
                       ByVal p_Dachtyp As Galnelio.Typ.Statik.Dachtyp, ByVal p_Einflussflaeche_m2 As Decimal,
                       ByVal p_TraufbereichTyp As Galnelio.Typ.Statik.TraufbereichTyp)
            Neigung_Grad = p_Neigung_Grad
            Laenge_m = p_Laenge_m
            Breite_m = p_Breite_m
            GOK_m = p_GOK_m
            Gradzahl_Grad = p_Gradzahl_Grad
            AttikaHoehe_m = p_AttikaHoehe_m
            Dachtyp = p_Dachtyp
            Einflussflaeche_m2 = p_Einflussflaeche_m2
            TraufbereichTyp = p_TraufbereichTyp
        End Sub

        Public Property Laenge_m As Decimal Implements Galnelio.Interface.Statik.IDach.Laenge_m
        Public Property Breite_m As Decimal Implements Galnelio.Interface.Statik.IDach.Breite_m
        Public Property GOK_m As Decimal Implements Galnelio.Interface.Statik.IDach.GOK_m
        Public Property Neigung_Grad As Decimal Implements Galnelio.Interface.Statik.IDach.Neigung_Grad
        Public Property Gradzahl_Grad As Decimal Implements Galnelio.Interface.Statik.IDach.Gradzahl_Grad
        Public Property AttikaHoehe_m As Decimal Implements Galnelio.Interface.Statik.IDach.AttikaHoehe_m
        Public Property Einflussflaeche_m2 As Decimal Implements Galnelio.Interface.Statik.IDach.Einflussflaeche_m2
        Public Property Dachtyp As Galnelio.Typ.Statik.Dachtyp Implements Galnelio.Interface.Statik.IDach.Dachtyp
        Public Property TraufbereichTyp As Galnelio.Typ.Statik.TraufbereichTyp Implements Galnelio.Interface.Statik.IDach.TraufbereichTyp
        Public Property Konstruktionstyp As Galnelio.Typ.Statik.Dachkonstruktion Implements Galnelio.Interface.Statik.IDach.Konstruktionstyp
        ''' <summary>
        ''' This is the only Double among otherwise Decimal values, so WriteXml and ReadXml use the
        ''' Double overloads of XmlConvert for it.
        ''' </summary>
        Public Property DachbalkenAbstand_mm As Double Implements Galnelio.Interface.Statik.IDach.DachbalkenAbstand_mm

        ''' <summary>
        ''' MemberwiseClone copies the backing field of every auto-property, so the copy carries all
        ''' eleven values of the original.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function

        ''' <summary>
        ''' Two roofs are equal only if all eleven properties match. A Nothing argument or an object
        ''' that is not a Dach gives False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As Dach = TryCast(obj, Dach)
            If other Is Nothing Then Return False
            Return Laenge_m = other.Laenge_m AndAlso Breite_m = other.Breite_m AndAlso GOK_m = other.GOK_m AndAlso
                   Neigung_Grad = other.Neigung_Grad AndAlso Gradzahl_Grad = other.Gradzahl_Grad AndAlso
                   AttikaHoehe_m = other.AttikaHoehe_m AndAlso Einflussflaeche_m2 = other.Einflussflaeche_m2 AndAlso
                   Dachtyp = other.Dachtyp AndAlso TraufbereichTyp = other.TraufbereichTyp AndAlso
                   Konstruktionstyp = other.Konstruktionstyp AndAlso DachbalkenAbstand_mm = other.DachbalkenAbstand_mm
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Only the four dimension values go into the hash, which still agrees with Equals
            ' because equal roofs share these four values. Roofs that differ only in Dachtyp or
            ' TraufbereichTyp get the same hash, and Equals tells them apart.
            Return Laenge_m.GetHashCode() Xor Breite_m.GetHashCode() Xor GOK_m.GetHashCode() Xor Neigung_Grad.GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            ' CStr formats the Decimals in the current culture, so a length of 12.5 reads "12,5"
            ' under de-DE. This text is for display and is not the XML form.
            Return "Dach(" & Dachtyp.ToString() & ", Laenge_m=" & CStr(Laenge_m) & ", Breite_m=" & CStr(Breite_m) &
                   ", GOK_m=" & CStr(GOK_m) & ", Neigung_Grad=" & CStr(Neigung_Grad) & ")"
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' Every attribute must be present. GetAttribute returns Nothing for a missing name,
            ' and XmlConvert.ToDecimal then throws, so an element that lacks any of these names
            ' cannot be read.
            Laenge_m = XmlConvert.ToDecimal(p_reader.GetAttribute("Laenge_m"))
            Breite_m = XmlConvert.ToDecimal(p_reader.GetAttribute("Breite_m"))
            GOK_m = XmlConvert.ToDecimal(p_reader.GetAttribute("GOK_m"))
            Neigung_Grad = XmlConvert.ToDecimal(p_reader.GetAttribute("Neigung_Grad"))
            Gradzahl_Grad = XmlConvert.ToDecimal(p_reader.GetAttribute("Gradzahl_Grad"))
            AttikaHoehe_m = XmlConvert.ToDecimal(p_reader.GetAttribute("AttikaHoehe_m"))
            Einflussflaeche_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute("Einflussflaeche_m2"))
            ' Enum.Parse expects the name that WriteXml wrote with ToString and matches it
            ' case-sensitively. A name that the type no longer has makes it throw.
            Dachtyp = CType([Enum].Parse(GetType(Galnelio.Typ.Statik.Dachtyp), p_reader.GetAttribute("Dachtyp")), Galnelio.Typ.Statik.Dachtyp)
            TraufbereichTyp = CType([Enum].Parse(GetType(Galnelio.Typ.Statik.TraufbereichTyp), p_reader.GetAttribute("TraufbereichTyp")), Galnelio.Typ.Statik.TraufbereichTyp)
            Konstruktionstyp = CType([Enum].Parse(GetType(Galnelio.Typ.Statik.Dachkonstruktion), p_reader.GetAttribute("Konstruktionstyp")), Galnelio.Typ.Statik.Dachkonstruktion)
            DachbalkenAbstand_mm = XmlConvert.ToDouble(p_reader.GetAttribute("DachbalkenAbstand_mm"))
        End Sub

        Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' XmlConvert writes numbers in invariant form regardless of the UI culture, for
            ' example 12.5 as "12.5", which is the form XmlConvert.ToDecimal in ReadXml expects.
            p_writer.WriteAttributeString("Laenge_m", XmlConvert.ToString(Laenge_m))
            p_writer.WriteAttributeString("Breite_m", XmlConvert.ToString(Breite_m))
            p_writer.WriteAttributeString("GOK_m", XmlConvert.ToString(GOK_m))
            p_writer.WriteAttributeString("Neigung_Grad", XmlConvert.ToString(Neigung_Grad))
            p_writer.WriteAttributeString("Gradzahl_Grad", XmlConvert.ToString(Gradzahl_Grad))
            p_writer.WriteAttributeString("AttikaHoehe_m", XmlConvert.ToString(AttikaHoehe_m))
            p_writer.WriteAttributeString("Einflussflaeche_m2", XmlConvert.ToString(Einflussflaeche_m2))
            p_writer.WriteAttributeString("Dachtyp", Dachtyp.ToString())
            p_writer.WriteAttributeString("TraufbereichTyp", TraufbereichTyp.ToString())
            p_writer.WriteAttributeString("Konstruktionstyp", Konstruktionstyp.ToString())
            p_writer.WriteAttributeString("DachbalkenAbstand_mm", XmlConvert.ToString(DachbalkenAbstand_mm))
        End Sub

    End Class

End Namespace
