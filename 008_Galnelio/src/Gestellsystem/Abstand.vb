' Holds twelve millimetre distances for a mounting system. Four are clamp distances: left, right,
' top and bottom. Eight are module grid spacings, one for each mix of direction (top/bottom or
' left/right), module orientation (Hochkant or Quer) and layer count (Einlagig or Zweilagig).
' WriteXml stores every value as an attribute on the current element, and ReadXml reads them back
' by the same attribute names. Equality compares all twelve fields exactly, and Clone copies them
' one by one. Adding or renaming a field therefore means changing ReadXml, WriteXml, Equals and
' Clone together, or they fall out of step.
Namespace Gestellsystem
    ''' <summary>
    ''' Klasse für Klemmabstände und Modulabstände
    ''' </summary>
    Public Class Abstand
        Implements System.Xml.Serialization.IXmlSerializable
        Implements System.ICloneable

#Region "Umsetzung Interface IXmlSerializable"

        ''' <summary>
        ''' Returns Nothing, so no schema is offered; the XML shape is set only by the attribute
        ''' names that ReadXml and WriteXml agree on.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function
        ''' <summary>
        ''' Reads only attributes of the element the reader is positioned on and makes no call that
        ''' moves the reader. Each field is set in turn, passing 0.0 as the fallback to the helper.
        ''' Any exception is caught and discarded. If one step fails, the fields before it keep
        ''' their new values and the ones after it keep what they held before the call.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' Each attribute name is the ToString of a Language.Tag member. Renaming such a
                ' member renames the XML attribute, and XML written under the old name no longer
                ' maps onto this field.
                Me.m_KlemmabstandLinks_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.KlemmabstandLinks.ToString),
                    0.0R)
                Me.m_KlemmabstandRechts_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.KlemmabstandRechts.ToString),
                    0.0R)
                ' The tag here is KlemmAbstandObenMM, not a name matching the field. WriteXml uses
                ' the same tag, and the two must stay identical for the top clamp distance to
                ' round-trip.
                Me.m_KlemmAbstandOben_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.KlemmAbstandObenMM.ToString),
                    0.0R)
                Me.m_KlemmAbstandUnten_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.KlemmAbstandUnten.ToString),
                    0.0R)
                ' The eight module spacings are read in a fixed order: top/bottom then left/right,
                ' Hochkant then Quer, single layer then double layer. Each tag name matches its
                ' field name.
                Me.m_ModulAbstandObenUntenHochkantMontageEinlagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandObenUntenHochkantMontageEinlagig.ToString),
                    0.0R)
                Me.m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandLinksRechtsHochkantMontageEinlagig.ToString),
                    0.0R)
                Me.m_ModulAbstandObenUntenQuerMontageEinlagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandObenUntenQuerMontageEinlagig.ToString),
                    0.0R)
                Me.m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandLinksRechtsQuerMontageEinlagig.ToString),
                    0.0R)
                Me.m_ModulAbstandObenUntenHochkantMontageZweilagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandObenUntenHochkantMontageZweilagig.ToString),
                    0.0R)
                Me.m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandLinksRechtsHochkantMontageZweilagig.ToString),
                    0.0R)
                Me.m_ModulAbstandObenUntenQuerMontageZweilagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandObenUntenQuerMontageZweilagig.ToString),
                    0.0R)
                Me.m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm = Galnelio.Helper.XML.XMLStringToDouble(
                    reader.GetAttribute(Language.Tag.ModulAbstandLinksRechtsQuerMontageZweilagig.ToString),
                    0.0R)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Writes attributes only. For IXmlSerializable the enclosing element is written by the
        ''' serializer, not here. XmlConvert.ToString formats each Double with the invariant
        ''' culture, so a value of 12.5 is always written as "12.5", whatever the machine's decimal
        ''' separator.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteAttributeString(Language.Tag.KlemmabstandLinks.ToString, System.Xml.XmlConvert.ToString(Me.m_KlemmabstandLinks_mm))
            writer.WriteAttributeString(Language.Tag.KlemmabstandRechts.ToString, System.Xml.XmlConvert.ToString(Me.m_KlemmabstandRechts_mm))
            ' Uses the same KlemmAbstandObenMM tag that ReadXml looks up for the top clamp
            ' distance.
            writer.WriteAttributeString(Language.Tag.KlemmAbstandObenMM.ToString, System.Xml.XmlConvert.ToString(Me.m_KlemmAbstandOben_mm))
            writer.WriteAttributeString(Language.Tag.KlemmAbstandUnten.ToString, System.Xml.XmlConvert.ToString(Me.m_KlemmAbstandUnten_mm))
            ' The module spacings are written in the same order that ReadXml reads them. Attribute
            ' order does not matter to XML, but keeping the two lists parallel makes a missing
            ' entry easy to spot.
            writer.WriteAttributeString(Language.Tag.ModulAbstandObenUntenHochkantMontageEinlagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandObenUntenHochkantMontageEinlagig_mm))
            writer.WriteAttributeString(Language.Tag.ModulAbstandLinksRechtsHochkantMontageEinlagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm))
            writer.WriteAttributeString(Language.Tag.ModulAbstandObenUntenQuerMontageEinlagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandObenUntenQuerMontageEinlagig_mm))
            writer.WriteAttributeString(Language.Tag.ModulAbstandLinksRechtsQuerMontageEinlagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm))
            writer.WriteAttributeString(Language.Tag.ModulAbstandObenUntenHochkantMontageZweilagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandObenUntenHochkantMontageZweilagig_mm))
            writer.WriteAttributeString(Language.Tag.ModulAbstandLinksRechtsHochkantMontageZweilagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm))
            writer.WriteAttributeString(Language.Tag.ModulAbstandObenUntenQuerMontageZweilagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandObenUntenQuerMontageZweilagig_mm))
            writer.WriteAttributeString(Language.Tag.ModulAbstandLinksRechtsQuerMontageZweilagig.ToString, System.Xml.XmlConvert.ToString(Me.m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm))
        End Sub

#End Region

        ''' <summary>
        ''' Shared comparison that hides Object.Equals(Object, Object) when called through Abstand.
        ''' Two Nothing values are equal, while exactly one Nothing gives False. If either argument
        ''' is not an Abstand, the result is False. Otherwise the twelve fields are compared with
        ''' &lt;&gt; and the first difference returns False.
        ''' </summary>
        Public Shared Shadows Function Equals(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean
            If p_ObjA Is Nothing AndAlso p_ObjB Is Nothing Then
                Return True
            End If
            If p_ObjA IsNot Nothing AndAlso p_ObjB Is Nothing Then
                Return False
            End If
            If p_ObjA Is Nothing AndAlso p_ObjB IsNot Nothing Then
                Return False
            End If
            ' Runs only after both arguments are known to be non-Nothing, so TypeOf is never
            ' tested on Nothing. Passing any other type, such as a Double, gives False rather than
            ' an exception.
            If Not TypeOf p_ObjA Is Abstand Then
                Return False
            End If
            If Not TypeOf p_ObjB Is Abstand Then
                Return False
            End If
            ' DirectCast is valid here because both TypeOf checks above passed.
            Dim objA As Abstand = DirectCast(p_ObjA, Abstand)
            Dim objB As Abstand = DirectCast(p_ObjB, Abstand)
            ' The comparison is exact, with no tolerance. For example, 10.0 and 10.0000001 count
            ' as different, so values that differ only by rounding make two instances unequal. A
            ' NaN field also makes an instance unequal even to itself, because NaN <> NaN is True.
            If objA.m_KlemmabstandLinks_mm <> objB.m_KlemmabstandLinks_mm Then
                Return False
            End If
            If objA.m_KlemmAbstandOben_mm <> objB.m_KlemmAbstandOben_mm Then
                Return False
            End If
            If objA.m_KlemmabstandRechts_mm <> objB.m_KlemmabstandRechts_mm Then
                Return False
            End If
            If objA.m_KlemmAbstandUnten_mm <> objB.m_KlemmAbstandUnten_mm Then
                Return False
            End If
            ' The order of the field checks does not change the result; it only decides which
            ' mismatch ends the comparison first.
            If objA.m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm <> objB.m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm Then
                Return False
            End If
            If objA.m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm <> objB.m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm Then
                Return False
            End If
            If objA.m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm <> objB.m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm Then
                Return False
            End If
            If objA.m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm <> objB.m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm Then
                Return False
            End If
            If objA.m_ModulAbstandObenUntenHochkantMontageEinlagig_mm <> objB.m_ModulAbstandObenUntenHochkantMontageEinlagig_mm Then
                Return False
            End If
            If objA.m_ModulAbstandObenUntenHochkantMontageZweilagig_mm <> objB.m_ModulAbstandObenUntenHochkantMontageZweilagig_mm Then
                Return False
            End If
            If objA.m_ModulAbstandObenUntenQuerMontageEinlagig_mm <> objB.m_ModulAbstandObenUntenQuerMontageEinlagig_mm Then
                Return False
            End If
            If objA.m_ModulAbstandObenUntenQuerMontageZweilagig_mm <> objB.m_ModulAbstandObenUntenQuerMontageZweilagig_mm Then
                Return False
            End If
            ' Reached only when all twelve fields matched.
            Return True
        End Function
        ''' <summary>
        ''' Delegates to the shared comparison, with Me as the second argument. The comparison is
        ''' symmetric, so the order does not matter. Passing Nothing returns False, because Me is
        ''' never Nothing. Code that holds the object as Object still reaches Object.Equals, which
        ''' is not overridden here and compares references.
        ''' </summary>
        Public Shadows Function Equals(ByVal p_Obj As Abstand) As Boolean
            Return Equals(p_Obj, Me)
        End Function
        ''' <summary>
        ''' Routes through the shared Equals, so two Nothing references compare equal and Nothing
        ''' compared with an instance gives False, without a NullReferenceException.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_ObjA As Abstand, ByVal p_ObjB As Abstand) As Boolean
            Return Equals(p_ObjA, p_ObjB)
        End Operator
        ''' <summary>
        ''' Defined as the exact negation of =, so the two operators cannot disagree.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal p_ObjA As Abstand, ByVal p_ObjB As Abstand) As Boolean
            Return Not (p_ObjA = p_ObjB)
        End Operator

#Region "Member und Properties"

        ''' <summary>
        ''' Every field starts at 0.0, the Double default, because the constructor sets nothing. A
        ''' fresh instance and one read from an element with no matching attributes can therefore
        ''' look the same. The _mm suffix marks millimetres throughout.
        ''' </summary>
        Private m_KlemmabstandLinks_mm As Double
        Private m_KlemmabstandRechts_mm As Double
        Private m_KlemmAbstandOben_mm As Double
        Private m_KlemmAbstandUnten_mm As Double
        ''' <summary>
        ''' The eight module spacings are independent values. Nothing in this class derives one from
        ''' another or checks that they are consistent with each other.
        ''' </summary>
        Private m_ModulAbstandObenUntenHochkantMontageEinlagig_mm As Double
        Private m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm As Double
        Private m_ModulAbstandObenUntenQuerMontageEinlagig_mm As Double
        Private m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm As Double
        Private m_ModulAbstandObenUntenHochkantMontageZweilagig_mm As Double
        Private m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm As Double
        Private m_ModulAbstandObenUntenQuerMontageZweilagig_mm As Double
        Private m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm As Double

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Abstand der Module zu den Klemmen an der linken Seite 0 mm
        ''' </summary>
        ''' <remarks>Wird zur Stringdimensionierung, Angebotsausgabe und Materialliste beötigt</remarks>
        Public Property KlemmabstandLinks_mm() As Double
            Get
                Return m_KlemmabstandLinks_mm
            End Get
            Set(ByVal value As Double)
                ' The setter stores the value unchecked. Negative, zero or NaN values pass
                ' straight through to Equals, Clone and WriteXml.
                m_KlemmabstandLinks_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module zu den Klemmen an der rechten Seite 
        ''' </summary>
        ''' <remarks>Wird zur Stringdimensionierung, Angebotsausgabe und Materialliste beötigt</remarks>
        Public Property KlemmabstandRechts_mm() As Double
            Get
                Return m_KlemmabstandRechts_mm
            End Get
            Set(ByVal value As Double)
                m_KlemmabstandRechts_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module zu den Klemmen oben 0 mm
        ''' </summary>
        ''' <remarks>Wird zur Stringdimensionierung, Angebotsausgabe und Materialliste beötigt</remarks>
        Public Property KlemmAbstandOben_mm() As Double
            Get
                Return m_KlemmAbstandOben_mm
            End Get
            Set(ByVal value As Double)
                ' The property name ends in _mm, while the XML tag used for this field is
                ' KlemmAbstandObenMM. Only the tag matters for serialization.
                m_KlemmAbstandOben_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module zu den Klemmen unten 0 mm
        ''' </summary>
        ''' <remarks>Wird zur Dimensionierung, Angebotsausgabe und Materialliste beötigt</remarks>
        Public Property KlemmAbstandUnten_mm() As Double
            Get
                Return m_KlemmAbstandUnten_mm
            End Get
            Set(ByVal value As Double)
                m_KlemmAbstandUnten_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module im Raster oben unten bei hochkant Modulen, wenn ein Modul eingelagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandObenUntenHochkantMontageEinlagig_mm() As Double
            Get
                ' This value applies to Hochkant modules in single-layer mounting. Its
                ' double-layer counterpart is a separate field, and no fallback links the two.
                Return m_ModulAbstandObenUntenHochkantMontageEinlagig_mm
            End Get
            Set(ByVal value As Double)
                m_ModulAbstandObenUntenHochkantMontageEinlagig_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module im Raster links rechts bei hochkant Modulen, wenn ein Modul eingelagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandLinksRechtsHochkantMontageEinlagig_mm() As Double
            Get
                Return m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm
            End Get
            Set(ByVal value As Double)
                m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module im Raster oben unten bei quer Modulen, wenn ein Modul eingelagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandObenUntenQuerMontageEinlagig_mm() As Double
            Get
                Return m_ModulAbstandObenUntenQuerMontageEinlagig_mm
            End Get
            Set(ByVal value As Double)
                ' The Quer single-layer value is stored apart from the Hochkant one. Setting one
                ' leaves the other at whatever it held, 0.0 by default.
                m_ModulAbstandObenUntenQuerMontageEinlagig_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module im Raster links rechts bei quer Modulen, wenn ein Modul eingelagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandLinksRechtsQuerMontageEinlagig_mm() As Double
            Get
                Return m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm
            End Get
            Set(ByVal value As Double)
                m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm = value
            End Set
        End Property


        ''' <summary>
        ''' Abstand der Module im Raster oben unten bei hochkant Modulen, wenn ein Modul zweilagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandObenUntenHochkantMontageZweilagig_mm() As Double
            Get
                Return m_ModulAbstandObenUntenHochkantMontageZweilagig_mm
            End Get
            Set(ByVal value As Double)
                ' The double-layer values follow the same pattern as the single-layer ones and are
                ' read, written, compared and cloned in the same way.
                m_ModulAbstandObenUntenHochkantMontageZweilagig_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module im Raster links rechts bei hochkant Modulen, wenn ein Modul zweilagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandLinksRechtsHochkantMontageZweilagig_mm() As Double
            Get
                Return m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm
            End Get
            Set(ByVal value As Double)
                m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module im Raster oben unten bei quer Modulen, wenn ein Modul zweilagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandObenUntenQuerMontageZweilagig_mm() As Double
            Get
                Return m_ModulAbstandObenUntenQuerMontageZweilagig_mm
            End Get
            Set(ByVal value As Double)
                m_ModulAbstandObenUntenQuerMontageZweilagig_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der Module im Raster links rechts bei quer Modulen, wenn ein Modul zweilagig montiert ist
        ''' </summary>
        ''' <remarks>Wird zur Gestellplanung beönigt</remarks>
        Public Property ModulAbstandLinksRechtsQuerMontageZweilagig_mm() As Double
            Get
                Return m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm
            End Get
            Set(ByVal value As Double)
                ' This is the last of the twelve fields. A thirteenth field would need matching
                ' lines in ReadXml, WriteXml, Equals and Clone.
                m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm = value
            End Set
        End Property

#End Region

#Region "Umsetzung ICloneable"

        ''' <summary>
        ''' erstelle einen Klon von Me
        ''' </summary>
        ''' <returns>Klon</returns>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' Builds the copy through the parameterless constructor, then assigns each private
            ' field directly, bypassing the property setters. All fields are Doubles, so the clone
            ' shares no state with the original, and changing one afterwards does not affect the
            ' other.
            Dim newObj As New Abstand
            With newObj
                .m_KlemmabstandLinks_mm = Me.m_KlemmabstandLinks_mm
                .m_KlemmAbstandOben_mm = Me.m_KlemmAbstandOben_mm
                .m_KlemmabstandRechts_mm = Me.m_KlemmabstandRechts_mm
                .m_KlemmAbstandUnten_mm = Me.m_KlemmAbstandUnten_mm
                .m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm = Me.m_ModulAbstandLinksRechtsHochkantMontageEinlagig_mm
                .m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm = Me.m_ModulAbstandLinksRechtsHochkantMontageZweilagig_mm
                .m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm = Me.m_ModulAbstandLinksRechtsQuerMontageEinlagig_mm
                .m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm = Me.m_ModulAbstandLinksRechtsQuerMontageZweilagig_mm
                .m_ModulAbstandObenUntenHochkantMontageEinlagig_mm = Me.m_ModulAbstandObenUntenHochkantMontageEinlagig_mm
                .m_ModulAbstandObenUntenHochkantMontageZweilagig_mm = Me.m_ModulAbstandObenUntenHochkantMontageZweilagig_mm
                .m_ModulAbstandObenUntenQuerMontageEinlagig_mm = Me.m_ModulAbstandObenUntenQuerMontageEinlagig_mm
                ' After this line the clone holds all twelve values. Comparing it with the
                ' original using = gives True, unless a field holds NaN.
                .m_ModulAbstandObenUntenQuerMontageZweilagig_mm = Me.m_ModulAbstandObenUntenQuerMontageZweilagig_mm
            End With
            ' Returned as Object to satisfy ICloneable, so callers need DirectCast(x.Clone(),
            ' Abstand) to use it as an Abstand.
            Return newObj
        End Function

#End Region

    End Class
End Namespace
