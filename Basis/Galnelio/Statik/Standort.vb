' Holds the site values the load calculation works with and stores them as attributes of one XML
' element. WriteXml and ReadXml use the same eight attribute names. One of them,
' istNordDeutscheTiefebene, is not a constructor parameter and must be set afterwards. Equals
' compares all eight values, GetHashCode uses four, and Clone copies them all.
Imports System.Xml

Namespace Galnelio.Statik

    ''' <summary>
    ''' Ein Standort mit den Angaben für die Lastberechnung. ReadXml liest nur die Attribute des
    ''' aktuellen Elements und lässt den Leser dort stehen; der Aufrufer liest weiter.
    ''' </summary>
    <Serializable()>
    Public Class Standort
        Implements Galnelio.Interface.Statik.IStandort
        Implements System.Xml.Serialization.IXmlSerializable
        Implements ICloneable

        ''' <summary>
        ''' Creates an empty site for XmlSerializer, which then calls ReadXml to fill every
        ''' property.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sets seven of the eight properties; istNordDeutscheTiefebene stays False until it is
        ''' assigned.
        ''' </summary>
        Public Sub New(ByVal p_GelaendeKategorie As Integer, ByVal p_HNN_m As Decimal, ByVal p_Kuestenabstand_km As Decimal,
                       ByVal p_SchneelastZone As Integer, ByVal p_WindlastZone As Integer, ByVal p_GeoBreite_Grad As Decimal,
                       ByVal p_SpezielleLasteingabe As Boolean)
            GelaendeKategorie = p_GelaendeKategorie
            HNN_m = p_HNN_m
            Kuestenabstand_km = p_Kuestenabstand_km
            SchneelastZone = p_SchneelastZone
            WindlastZone = p_WindlastZone
            GeoBreite_Grad = p_GeoBreite_Grad
            SpezielleLasteingabe = p_SpezielleLasteingabe
        End Sub

        Public Property GelaendeKategorie As Integer Implements Galnelio.Interface.Statik.IStandort.GelaendeKategorie
        Public Property HNN_m As Decimal Implements Galnelio.Interface.Statik.IStandort.HNN_m
        Public Property Kuestenabstand_km As Decimal Implements Galnelio.Interface.Statik.IStandort.Kuestenabstand_km
        Public Property SchneelastZone As Integer Implements Galnelio.Interface.Statik.IStandort.SchneelastZone
        Public Property WindlastZone As Integer Implements Galnelio.Interface.Statik.IStandort.WindlastZone
        Public Property GeoBreite_Grad As Decimal Implements Galnelio.Interface.Statik.IStandort.GeoBreite_Grad
        Public Property SpezielleLasteingabe As Boolean Implements Galnelio.Interface.Statik.IStandort.SpezielleLasteingabe

        ''' <summary>
        ''' Liegt der Standort im Norddeutschen Tiefland (erhöhte Schneelast in Deutschland).
        ''' </summary>
        Public Property istNordDeutscheTiefebene As Boolean

        ''' <summary>
        ''' Every property is an Integer, Decimal or Boolean, so MemberwiseClone gives a copy that
        ''' shares no state with the original.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As Standort = TryCast(obj, Standort)
            If other Is Nothing Then Return False
            ' All eight properties must match, the istNordDeutscheTiefebene flag included. A
            ' Nothing argument or an object that is not a Standort gives False.
            Return GelaendeKategorie = other.GelaendeKategorie AndAlso HNN_m = other.HNN_m AndAlso
                   Kuestenabstand_km = other.Kuestenabstand_km AndAlso SchneelastZone = other.SchneelastZone AndAlso
                   WindlastZone = other.WindlastZone AndAlso GeoBreite_Grad = other.GeoBreite_Grad AndAlso
                   SpezielleLasteingabe = other.SpezielleLasteingabe AndAlso istNordDeutscheTiefebene = other.istNordDeutscheTiefebene
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' The Integers are XORed directly, without GetHashCode, so equal numbers cancel out.
            ' SchneelastZone 2 with WindlastZone 2 contributes 0, just like zones 0 and 0, and
            ' zones 1/2 hash the same as 2/1. Equals still separates these sites, and equal sites
            ' always share a hash because all four values are compared there.
            Return GelaendeKategorie Xor HNN_m.GetHashCode() Xor SchneelastZone Xor WindlastZone
        End Function

        Public Overrides Function ToString() As String
            ' CStr formats HNN_m in the current culture, so this text is meant for display and
            ' logs, not for reading back.
            Return "Standort(HNN_m=" & CStr(HNN_m) & ", SchneelastZone=" & CStr(SchneelastZone) & ", WindlastZone=" &
                   CStr(WindlastZone) & ", GelaendeKategorie=" & CStr(GelaendeKategorie) & ")"
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' XmlConvert.ToInt32 throws on a missing attribute (Nothing) and on text that is not
            ' an integer, such as "2a". Every one of the eight attributes therefore has to be
            ' present and well formed.
            GelaendeKategorie = XmlConvert.ToInt32(p_reader.GetAttribute("GelaendeKategorie"))
            HNN_m = XmlConvert.ToDecimal(p_reader.GetAttribute("HNN_m"))
            Kuestenabstand_km = XmlConvert.ToDecimal(p_reader.GetAttribute("Kuestenabstand_km"))
            SchneelastZone = XmlConvert.ToInt32(p_reader.GetAttribute("SchneelastZone"))
            WindlastZone = XmlConvert.ToInt32(p_reader.GetAttribute("WindlastZone"))
            GeoBreite_Grad = XmlConvert.ToDecimal(p_reader.GetAttribute("GeoBreite_Grad"))
            SpezielleLasteingabe = XmlConvert.ToBoolean(p_reader.GetAttribute("SpezielleLasteingabe"))
            ' GetAttribute finds attributes by name, so their order in the element does not
            ' matter. Only the names must match what WriteXml writes.
            istNordDeutscheTiefebene = XmlConvert.ToBoolean(p_reader.GetAttribute("istNordDeutscheTiefebene"))
        End Sub

        Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' XmlConvert writes culture-neutral text, for example HNN_m 512.5 as "512.5" and a
            ' Boolean as "true", which the XmlConvert readers in ReadXml parse back unchanged.
            p_writer.WriteAttributeString("GelaendeKategorie", XmlConvert.ToString(GelaendeKategorie))
            p_writer.WriteAttributeString("HNN_m", XmlConvert.ToString(HNN_m))
            p_writer.WriteAttributeString("Kuestenabstand_km", XmlConvert.ToString(Kuestenabstand_km))
            p_writer.WriteAttributeString("SchneelastZone", XmlConvert.ToString(SchneelastZone))
            p_writer.WriteAttributeString("WindlastZone", XmlConvert.ToString(WindlastZone))
            p_writer.WriteAttributeString("GeoBreite_Grad", XmlConvert.ToString(GeoBreite_Grad))
            p_writer.WriteAttributeString("SpezielleLasteingabe", XmlConvert.ToString(SpezielleLasteingabe))
            p_writer.WriteAttributeString("istNordDeutscheTiefebene", XmlConvert.ToString(istNordDeutscheTiefebene))
        End Sub

    End Class

End Namespace
