' Shared helpers on the partial Dachzeichnung class, most of which take loosely typed Object
' arguments, cast them with DirectCast to one concrete type and forward to a single member: a
' property getter or setter, a ReadXml or WriteXml call, a Clone or Copy, a list count or array
' snapshot, or an XmlConvert conversion. None of them keeps state; every value comes in through
' the parameters and leaves through the return value or the object acted on. The helpers form
' matching pairs for an XML round trip: reading pulls attribute strings from an XmlReader and
' converts them, and writing converts values back with XmlConvert and emits elements and
' attributes through an XmlWriter. Every helper is marked NoInlining, so the JIT keeps it as a
' call of its own rather than folding it into the caller. An argument of the wrong type fails the
' cast with InvalidCastException.
Imports System.Runtime.CompilerServices
Imports System.Xml
Imports System.Xml.Serialization

Namespace Data

    Partial Public Class Dachzeichnung
        Implements IXmlSerializable

        ''' <summary>
        ''' e must be a Dachzeichnung or a subclass, or DirectCast throws InvalidCastException; the
        ''' decimal arrives already typed, so only e is cast.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetAbstandHochSicken(e As Object, value As Decimal)
            DirectCast(e, Dachzeichnung).AbstandHochSicken_cm = value
        End Sub

        ''' <summary>
        ''' Lets an existing Dachart instance fill itself from the reader; nothing is constructed
        ''' here, so the instance must be created beforehand.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DachartReadXml(e As Object, g As Object)
            ' This casts to Galnelio.Typ.Dachart. SetDachart and DachartWriteXml must use the same
            ' type, or a value read here cannot be assigned or written back.
            DirectCast(e, Galnelio.Typ.Dachart).ReadXml(DirectCast(g, XmlReader))
        End Sub

        ''' <summary>
        ''' The result is Nothing when the current node has no attribute of that name; check it with
        ''' IsNullOrEmptyString before handing it to XmlToBoolean or XmlToDouble, which throw on
        ''' Nothing.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ReaderGetAttribute(e As Object, g As Object) As Object
            Return DirectCast(e, XmlReader).GetAttribute(DirectCast(g, String))
        End Function

        ''' <summary>
        ''' Type.GetType with only a name returns Nothing instead of throwing when the type is not
        ''' found, and it searches only the calling assembly and the core library unless the name is
        ''' assembly-qualified, so a bare class name from another assembly yields Nothing.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetTypeByName(e As Object) As System.Type
            Return System.Type.GetType(DirectCast(e, String))
        End Function

        ''' <summary>
        ''' Works for any IXmlSerializable, so it suits objects whose concrete class is known only
        ''' at run time, such as an instance of a type resolved through GetTypeByName; the typed
        ''' ReadXml helpers further down bind to one class each.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SerializableReadXml(e As Object, g As Object)
            DirectCast(e, IXmlSerializable).ReadXml(DirectCast(g, XmlReader))
        End Sub

        ''' <summary>
        ''' Calls ReadXml as seen through Galnelio.Typ.Base; if that member is overridable, the
        ''' override of the instance's real class runs.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub BaseReadXml(e As Object, g As Object)
            DirectCast(e, Galnelio.Typ.Base).ReadXml(DirectCast(g, XmlReader))
        End Sub

        ''' <summary>
        ''' XmlConvert accepts only true, false, 1 and 0 with surrounding whitespace trimmed; True
        ''' in capitals or yes throws FormatException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function XmlToBoolean(e As Object) As Boolean
            Return XmlConvert.ToBoolean(DirectCast(e, String))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetDachKonstruktion(e As Object) As Object
            Return DirectCast(e, Dachzeichnung).DachKonstruktion
        End Function

        ''' <summary>
        ''' In Visual Basic, = between two class instances compiles only when the type declares an =
        ''' operator, so this calls the operator Galnelio.Typ.Base defines rather than testing
        ''' reference identity; ObjectsEqual goes through Object.Equals instead.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function BaseEquals(e As Object, g As Object) As Boolean
            Return DirectCast(e, Galnelio.Typ.Base) = DirectCast(g, Galnelio.Typ.Base)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetDachKonstruktion(e As Object, g As Object)
            ' The target is Galnelio.Typ.Dachkonstruktion, fully qualified. The unqualified
            ' Dachkonstruktion in the read, write, count and clone helpers resolves by this
            ' namespace's rules and need not be the same type.
            DirectCast(e, Dachzeichnung).DachKonstruktion = DirectCast(g, Galnelio.Typ.Dachkonstruktion)
        End Sub

        ''' <summary>
        ''' This and the ReadXml helpers that follow each bind to one concrete class, so an object
        ''' of another class fails the cast even if it has its own ReadXml; each instance must
        ''' already exist before its ReadXml is called.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DehnungsfugeReadXml(e As Object, g As Object)
            DirectCast(e, Dehnungsfuge).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub WartungsgangReadXml(e As Object, g As Object)
            DirectCast(e, Wartungsgang).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RoofPointReadXml(e As Object, g As Object)
            DirectCast(e, RoofPoint).ReadXml(DirectCast(g, XmlReader))
        End Sub

        ''' <summary>
        ''' Parses without regard to culture: the decimal point is always a dot and INF, -INF and
        ''' NaN are accepted, so "2,5" throws FormatException whatever the current culture is.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function XmlToDouble(e As Object) As Double
            Return XmlConvert.ToDouble(DirectCast(e, String))
        End Function

        ''' <summary>
        ''' Pairs with ImageToXmlString; both sides use the string format defined in
        ''' Galnelio.Helper.XML, so a change to one helper there must be matched in the other.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function XmlStringToImage(e As Object) As Object
            Return Galnelio.Helper.XML.XMLStringToImage(DirectCast(e, String))
        End Function

        ''' <summary>
        ''' True for both Nothing and an empty string, which covers a missing attribute as well as
        ''' one written with no value.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IsNullOrEmptyString(e As Object) As Boolean
            Return String.IsNullOrEmpty(DirectCast(e, String))
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub PVModulReadXml(e As Object, g As Object)
            DirectCast(e, PVModul).ReadXml(DirectCast(g, XmlReader))
        End Sub

        ''' <summary>
        ''' Reads the integer key a PVModul keeps under ID_PvGeneratorEinheit; it has the same
        ''' Integer type that GetGeneratoreinheitId returns, so the two compare directly before the
        ''' matching unit is attached with SetPvGeneratorEinheit.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetIdPvGeneratorEinheit(e As Object) As Integer
            Return DirectCast(e, PVModul).ID_PvGeneratorEinheit
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetGeneratoreinheitId(e As Object) As Integer
            Return DirectCast(e, IGeneratoreinheit).ID
        End Function

        ''' <summary>
        ''' g must implement IGeneratoreinheit; Nothing passes the cast and is assigned as it is.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetPvGeneratorEinheit(e As Object, g As Object)
            DirectCast(e, PVModul).PvGeneratorEinheit = DirectCast(g, IGeneratoreinheit)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ModulfieldReadXml(e As Object, g As Object)
            DirectCast(e, Modulfield).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ZusammengefasstesModulfeldReadXml(e As Object, g As Object)
            DirectCast(e, ZusammengefasstesModulfeld).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DachkonstruktionReadXml(e As Object, g As Object)
            DirectCast(e, Dachkonstruktion).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RailReadXml(e As Object, g As Object)
            DirectCast(e, Rail).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ItemReadXml(e As Object, g As Object)
            DirectCast(e, Item).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ShadowReadXml(e As Object, g As Object)
            DirectCast(e, Shadow).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RafterPointReadXml(e As Object, g As Object)
            DirectCast(e, RafterPoint).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub AnschlussDoseReadXml(e As Object, g As Object)
            DirectCast(e, AnschlussDosePVModul).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub KabelReadXml(e As Object, g As Object)
            DirectCast(e, Kabel).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub BuegelReadXml(e As Object, g As Object)
            DirectCast(e, Buegel).ReadXml(DirectCast(g, XmlReader))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub VerblechungReadXml(e As Object, g As Object)
            DirectCast(e, Verblechung).ReadXml(DirectCast(g, XmlReader))
        End Sub

        ''' <summary>
        ''' The class is named by its full path, as in BedarfsListeWriteXml and CopyBedarfsListe, so
        ''' all three helpers bind to the same class.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub BedarfsListeReadXml(e As Object, g As Object)
            DirectCast(e, Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe).ReadXml(DirectCast(g, XmlReader))
        End Sub

        ''' <summary>
        ''' Writes a whole element with its text in one call; the writer must be at a point where an
        ''' element may start, for example inside a parent opened with WriterWriteStartElement.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub WriterWriteElementString(e As Object, g As Object, j As Object)
            DirectCast(e, XmlWriter).WriteElementString(DirectCast(g, String), DirectCast(j, String))
        End Sub

        ''' <summary>
        ''' XmlConvert formats without culture, so -1234 becomes "-1234" with no group separators;
        ''' the string is returned as Object.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IntegerToXmlString(e As Integer) As Object
            Return XmlConvert.ToString(e)
        End Function

        ''' <summary>
        ''' Returns Hoehe_mm as Integer, the input type IntegerToXmlString takes.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetHoehe(e As Object) As Integer
            Return DirectCast(e, Dachzeichnung).Hoehe_mm
        End Function

        ''' <summary>
        ''' Decimal formatting keeps the scale and always uses a dot, so 1.50 becomes "1.50", not
        ''' "1.5".
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DecimalToXmlString(e As Decimal) As Object
            Return XmlConvert.ToString(e)
        End Function

        ''' <summary>
        ''' Produces lowercase "true" or "false", both of which XmlToBoolean reads back.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function BooleanToXmlString(e As Boolean) As Object
            Return XmlConvert.ToString(e)
        End Function

        ''' <summary>
        ''' The element stays open until WriterWriteEndElement; any attributes written with
        ''' WriterWriteAttributeString must follow directly, before any child element or text, or
        ''' XmlWriter throws InvalidOperationException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub WriterWriteStartElement(e As Object, g As Object)
            DirectCast(e, XmlWriter).WriteStartElement(DirectCast(g, String))
        End Sub

        ''' <summary>
        ''' Returns the Gestellsystem property as Object; GetAufstaenderungswinkel accepts such a
        ''' value when it implements IGestellsystem.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetGestellsystem(e As Object) As Object
            Return DirectCast(e, Dachzeichnung).Gestellsystem
        End Function

        ''' <summary>
        ''' Together with GetTypeFromHandle this yields the run-time Type of e, the same Type that
        ''' e.GetType() returns.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetTypeHandleOf(e As Object) As RuntimeTypeHandle
            Return System.Type.GetTypeHandle(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetTypeFromHandle(e As RuntimeTypeHandle) As System.Type
            Return System.Type.GetTypeFromHandle(e)
        End Function

        ''' <summary>
        ''' Adds the attribute to the element opened most recently; see WriterWriteStartElement for
        ''' the order this needs.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub WriterWriteAttributeString(e As Object, g As Object, j As Object)
            DirectCast(e, XmlWriter).WriteAttributeString(DirectCast(g, String), DirectCast(j, String))
        End Sub

        ''' <summary>
        ''' Dispatches through the interface, so any IXmlSerializable works, including types
        ''' resolved at run time; SerializableReadXml is the matching reader.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SerializableWriteXml(e As Object, g As Object)
            DirectCast(e, IXmlSerializable).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        ''' <summary>
        ''' Closes the innermost open element, so each WriterWriteStartElement needs exactly one
        ''' call here; an element with no content comes out in the short form &lt;name /&gt;.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub WriterWriteEndElement(e As Object)
            DirectCast(e, XmlWriter).WriteEndElement()
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetDachart(e As Object) As Object
            Return DirectCast(e, Dachzeichnung).Dachart
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DachartWriteXml(e As Object, g As Object)
            DirectCast(e, Galnelio.Typ.Dachart).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub BaseWriteXml(e As Object, g As Object)
            DirectCast(e, Galnelio.Typ.Base).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DehnungsfugeWriteXml(e As Object, g As Object)
            DirectCast(e, Dehnungsfuge).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub WartungsgangWriteXml(e As Object, g As Object)
            DirectCast(e, Wartungsgang).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ItemWriteXml(e As Object, g As Object)
            DirectCast(e, Item).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        ''' <summary>
        ''' Formats without culture and with round-trip precision, writing INF, -INF or NaN for the
        ''' special values, all of which XmlToDouble parses back.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DoubleToXmlString(e As Double) As Object
            Return XmlConvert.ToString(e)
        End Function

        ''' <summary>
        ''' e must be a System.Drawing.Image; subclasses such as Bitmap pass the cast.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ImageToXmlString(e As Object) As Object
            Return Galnelio.Helper.XML.ImageToXMLString(DirectCast(e, System.Drawing.Image))
        End Function

        ''' <summary>
        ''' Returns the PVModul property as Object, in the form PVModulWriteXml and ClonePVModul
        ''' accept.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetPVModul(e As Object) As Object
            Return DirectCast(e, Dachzeichnung).PVModul
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub PVModulWriteXml(e As Object, g As Object)
            DirectCast(e, PVModul).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ModulfieldWriteXml(e As Object, g As Object)
            DirectCast(e, Modulfield).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ZusammengefasstesModulfeldWriteXml(e As Object, g As Object)
            DirectCast(e, ZusammengefasstesModulfeld).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub DachkonstruktionWriteXml(e As Object, g As Object)
            DirectCast(e, Dachkonstruktion).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RailWriteXml(e As Object, g As Object)
            DirectCast(e, Rail).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ShadowWriteXml(e As Object, g As Object)
            DirectCast(e, Shadow).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RafterPointWriteXml(e As Object, g As Object)
            DirectCast(e, RafterPoint).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        ''' <summary>
        ''' The Count helpers need e to be a List of exactly that element type or a subclass of it;
        ''' an array or another collection of the same elements fails the cast. An empty list gives
        ''' 0.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function AnschlussDosenCount(e As Object) As Integer
            Return DirectCast(e, List(Of AnschlussDosePVModul)).Count
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function KabelCount(e As Object) As Integer
            Return DirectCast(e, List(Of Kabel)).Count
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DachkonstruktionenCount(e As Object) As Integer
            Return DirectCast(e, List(Of Dachkonstruktion)).Count
        End Function

        ''' <summary>
        ''' ToArray copies the list's references into a new array, so the array can be walked while
        ''' the list changes, but the elements themselves are shared; an empty list gives an empty
        ''' array, not Nothing.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DachkonstruktionenToArray(e As Object) As Object
            Return DirectCast(e, List(Of Dachkonstruktion)).ToArray()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function BuegelCount(e As Object) As Integer
            Return DirectCast(e, List(Of Buegel)).Count
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function BuegelToArray(e As Object) As Object
            Return DirectCast(e, List(Of Buegel)).ToArray()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function VerblechungCount(e As Object) As Integer
            Return DirectCast(e, List(Of Verblechung)).Count
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function VerblechungToArray(e As Object) As Object
            Return DirectCast(e, List(Of Verblechung)).ToArray()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ItemsCount(e As Object) As Integer
            Return DirectCast(e, List(Of Item)).Count
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ItemsToArray(e As Object) As Object
            Return DirectCast(e, List(Of Item)).ToArray()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function StringsCount(e As Object) As Integer
            Return DirectCast(e, List(Of String)).Count
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub BedarfsListeWriteXml(e As Object, g As Object)
            DirectCast(e, Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe).WriteXml(DirectCast(g, XmlWriter))
        End Sub

        ''' <summary>
        ''' CStr follows the current culture, unlike DoubleToXmlString: where the decimal separator
        ''' is a comma, 2.5 becomes "2,5", which XmlToDouble rejects.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DoubleToString(e As Double) As Object
            Return CStr(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub CallSetDefaultRoof(e As Object)
            DirectCast(e, Dachzeichnung).SetDefaultRoof()
        End Sub

        ''' <summary>
        ''' The setters from here on receive their value already typed, so only e is cast and no
        ''' conversion of the value happens.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetSichtbareBreiteZiegel(e As Object, value As Double)
            DirectCast(e, Dachzeichnung).SichtbareBreiteZiegel_cm = value
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetSichtbareLaengeZiegel(e As Object, value As Double)
            DirectCast(e, Dachzeichnung).SichtbareLaengeZiegel_cm = value
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetID(e As Object, value As Integer)
            DirectCast(e, Dachzeichnung).ID = value
        End Sub

        ''' <summary>
        ''' Decimal division throws DivideByZeroException when g is 0 and keeps up to 28 significant
        ''' digits, e.g. 10 / 4 gives 2.5 and 1 / 3 gives 0.3333333333333333333333333333.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DivideDecimal(e As Decimal, g As Decimal) As Decimal
            Return e / g
        End Function

        ''' <summary>
        ''' Returns the larger of the two, e.g. MaxDecimal(0, -3.5) gives 0 and MaxDecimal(2, 2.0)
        ''' gives a value equal to 2.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function MaxDecimal(e As Decimal, g As Decimal) As Decimal
            Return Math.Max(e, g)
        End Function

        ''' <summary>
        ''' CInt rounds to the nearest integer and breaks ties toward the even one, so 2.5 gives 2
        ''' and 3.5 gives 4; values outside the Integer range throw OverflowException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DecimalToInt32(e As Decimal) As Integer
            Return CInt(e)
        End Function

        ''' <summary>
        ''' The property is set from an Integer, so a fractional angle has to be rounded first, for
        ''' instance with DecimalToInt32.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetAusrichtung(e As Object, value As Integer)
            DirectCast(e, Dachzeichnung).Ausrichtung_grad = value
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetDachNeigung(e As Object, value As Integer)
            DirectCast(e, Dachzeichnung).DachNeigung_grad = value
        End Sub

        ''' <summary>
        ''' Double holds about 15 to 17 significant digits, so a Decimal with more loses its last
        ''' digits, and 0.1 becomes the nearest Double rather than exactly 0.1.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function DecimalToDouble(e As Decimal) As Double
            Return CDbl(e)
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetAttikaHoehe(e As Object, value As Double)
            DirectCast(e, Dachzeichnung).AttikaHoehe_m = value
        End Sub

        ''' <summary>
        ''' The Copy and Clone helpers from here on each forward to the named method of one concrete
        ''' class; how deep each copy goes is decided in that class.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CopyDehnungsfuge(e As Object) As Object
            Return DirectCast(e, Dehnungsfuge).Copy()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CopyWartungsgang(e As Object) As Object
            Return DirectCast(e, Wartungsgang).Copy()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneRoofPoint(e As Object) As Object
            Return DirectCast(e, RoofPoint).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ClonePVModul(e As Object) As Object
            Return DirectCast(e, PVModul).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneModulfield(e As Object) As Object
            Return DirectCast(e, Modulfield).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneZusammengefasstesModulfeld(e As Object) As Object
            Return DirectCast(e, ZusammengefasstesModulfeld).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneDachkonstruktion(e As Object) As Object
            Return DirectCast(e, Dachkonstruktion).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneRail(e As Object) As Object
            Return DirectCast(e, Rail).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneDachobjekt(e As Object) As Object
            Return DirectCast(e, Dachobjekt).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CopyShadow(e As Object) As Object
            Return DirectCast(e, Shadow).Copy()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneRafterPoint(e As Object) As Object
            Return DirectCast(e, RafterPoint).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneAnschlussDose(e As Object) As Object
            Return DirectCast(e, AnschlussDosePVModul).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneKabel(e As Object) As Object
            Return DirectCast(e, Kabel).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneVerblechung(e As Object) As Object
            Return DirectCast(e, Verblechung).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneBuegel(e As Object) As Object
            Return DirectCast(e, Buegel).Clone()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CloneItem(e As Object) As Object
            Return DirectCast(e, Item).Clone()
        End Function

        ''' <summary>
        ''' Works for any object implementing IObject, so it can copy elements whose concrete class
        ''' varies; Interface is in brackets because it is a reserved word in Visual Basic.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CopyObject(e As Object) As Object
            Return DirectCast(e, Galnelio.[Interface].Object.IObject).Copy()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CopyBedarfsListe(e As Object) As Object
            Return DirectCast(e, Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe).Copy()
        End Function

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetHochsickenAnzeigen(e As Object, value As Boolean)
            DirectCast(e, Dachzeichnung).HochsickenAnzeigen = value
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetAbstandHorizontalStartpunkt(e As Object, value As Double)
            DirectCast(e, Dachzeichnung).AbstandHorizontalStartpunkt_cm = value
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetAbstandVertikalStartpunkt(e As Object, value As Double)
            DirectCast(e, Dachzeichnung).AbstandVertikalStartpunkt_cm = value
        End Sub

        ''' <summary>
        ''' StartPosition comes from Galnelio.Dachzeichnung.Typ, while Dachart and Dacheindeckung in
        ''' the next two setters come from Galnelio.Typ, a separate namespace.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetStartPositionZiegelRaster(e As Object, g As Object)
            DirectCast(e, Dachzeichnung).StartPositionZiegelRaster = DirectCast(g, Galnelio.Dachzeichnung.Typ.StartPosition)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetDachart(e As Object, g As Object)
            DirectCast(e, Dachzeichnung).Dachart = DirectCast(g, Galnelio.Typ.Dachart)
        End Sub

        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetDacheindeckung(e As Object, g As Object)
            DirectCast(e, Dachzeichnung).Dacheindeckung = DirectCast(g, Galnelio.Typ.Dacheindeckung)
        End Sub

        ''' <summary>
        ''' Accepts any ICollection(Of Integer), such as a List or a HashSet of Integer; a HashSet
        ''' counts each distinct value once.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IntegerCollectionCount(e As Object) As Integer
            Return DirectCast(e, ICollection(Of Integer)).Count
        End Function

        ''' <summary>
        ''' Shared Object.Equals is true when both are Nothing, false when only one is, and
        ''' otherwise calls e.Equals(g); boxed numbers of different types, such as 1 as Integer and
        ''' 1 as Long, are not equal.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ObjectsEqual(e As Object, g As Object) As Boolean
            Return Object.Equals(e, g)
        End Function

        ''' <summary>
        ''' Reads the angle through the IGestellsystem interface, so any implementation of it works;
        ''' a value from GetGestellsystem must implement the interface to pass the cast.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetAufstaenderungswinkel(e As Object) As Decimal
            Return DirectCast(e, Galnelio.[Interface].Gestellsystem.IGestellsystem).Aufstaenderungswinkel_Grad
        End Function

        ''' <summary>
        ''' Returns a negative number, zero or a positive number; e.g. CompareDecimal(2.0, 2) gives
        ''' 0, because decimal comparison ignores trailing zeros in the scale.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CompareDecimal(e As Decimal, g As Decimal) As Integer
            Return Decimal.Compare(e, g)
        End Function

    End Class
End Namespace
