' Models mounting clamp systems as a fixed set of shared instances, each holding a text key, an
' icon resource name, a gap between modules in millimetres and a frame type. The shared functions
' hand out arrays of these instances, either all of them or only the framed or frameless ones.
' Instances round-trip through XML by implementing IXmlSerializable, and the frame type reads and
' writes its own nested content. Equality compares all four fields by value, and the = and <>
' operators go through the same shared Equals. A deserialized or copied object therefore compares
' equal to a shared instance whenever every field agrees.
Imports Galnelio.Typ
Imports System.Xml
Imports System.Xml.Serialization

Namespace Lanvotra.Typ
	''' <summary>
	''' Klasse, welche die Klemmsysteme abbildet
	''' </summary>
	<System.Diagnostics.DebuggerDisplay("{TextKey}")> _
	Public Class Klemmsystem
		Implements System.Xml.Serialization.IXmlSerializable

		'================================================================================
		'KONSTRUKTOR MIT TEXT ALS INDEX, ABER NOCH NICHT ÜBERSETZT!!!!
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Delegate fürs holen des Textes vom übergeordneten Programm
		''' </summary>
		Public Delegate Function delegateGetText(ByVal p_index As String) As String
		''' <summary>
		''' variable für die getTextFunktion
		''' </summary>
		Public Shared funcGetText As delegateGetText = AddressOf PVscout.Sprache.Sprache.getText

		''' <summary>
		''' Alusystem
		''' </summary>
		Public Shared ALUMINIUM As Klemmsystem = New Klemmsystem(PVscout.Sprache.Sprache.Klemmsysteme_ALUMINIUM, "", 25, Galnelio.Typ.PVModulrahmen.RAHMEN)
		''' <summary>
		''' Alusystem Eloxiert
		''' </summary>
		Public Shared ALUMINIUM_ELOXIERT As Klemmsystem = New Klemmsystem(PVscout.Sprache.Sprache.Klemmsysteme_ALUMINIUM_ELOXIERT, "", 25, Galnelio.Typ.PVModulrahmen.RAHMEN)
		
		''' <summary>
		''' Laminatsystem
		''' </summary>
		Public Shared LAMINAT_ALUMINIUM As Klemmsystem = New Klemmsystem(PVscout.Sprache.Sprache.Klemmsysteme_LAMINAT_ALUMINIUM, "", 22, Galnelio.Typ.PVModulrahmen.RAHMENLOS)
		
		''' <summary>
		''' Laminatsystem ELOXIERT
		''' </summary>
		Public Shared LAMINAT_ALUMINIUM_ELOXIERT As Klemmsystem = New Klemmsystem(PVscout.Sprache.Sprache.Klemmsysteme_LAMINAT_ALUMINIUM_ELOXIERT, "", 22, Galnelio.Typ.PVModulrahmen.RAHMENLOS)
		
		'ALU-Set
		''' <summary>
		''' Alusystem set
		''' </summary>
		Public Shared ALUMINIUM_SET As Klemmsystem = New Klemmsystem(PVscout.Sprache.Sprache.Klemmsysteme_ALU_SET, "", 25, Galnelio.Typ.PVModulrahmen.RAHMEN)
		
		''' <summary>
		''' Alusystem eloxiert set
		''' </summary>
		Public Shared ALUMINIUM_ELOXIERT_SET As Klemmsystem = New Klemmsystem(PVscout.Sprache.Sprache.Klemmsysteme_ALU_ELOXIERT_SET, "", 25, Galnelio.Typ.PVModulrahmen.RAHMEN)
		
		'Membervariablen
		''' <summary>
		''' Membervariable 
		''' </summary>
		Private m_TextKey As String

		''' <summary>
		''' Kann noch eliminiert werden
		''' </summary>
		Private m_NameResourceStreamIcon As String
		''' <summary>
		''' Kann noch eliminiert werden
		''' </summary>
		Private m_SpaltZwischenDenModulen_mm As Single
		''' <summary>
		''' Kann noch eliminiert werden
		''' </summary>
		Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
		'================================================================================
		'Schema für Serialisierung
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Schema für Serialisierung
		''' </summary>
		Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
			' Returning Nothing is the usual IXmlSerializable answer; serialization then depends
			' only on ReadXml and WriteXml.
			Return Nothing
		End Function
		''' <summary>
		''' Serialisierung
		''' </summary>
		''' <param name="reader"></param>
		Public Sub ReadXml(ByVal reader As XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
			' Any exception during reading is caught and written to the console, so the caller
			' gets an object with only the fields read so far.
			Try
				Dim strTempName As String
				Dim strNodeName As String
				'Falls es ein einelementige Node ist, so gibt es keinen Inhalt zu lesen
				If reader.IsEmptyElement Then
					' An empty element has no children, so it is consumed whole and the fields
					' keep the values they already had, e.g. an empty TextKey and UNBEKANNT after
					' the parameterless constructor.
					reader.ReadElementString()
					Exit Sub
				End If

				'Lese das Startelement der Klasse, falls noch nicht gelesen
				strTempName = reader.LocalName
				' The wrapper element's name is stored so the loop can recognise the matching end
				' tag, whatever name the caller gave the element.
				reader.ReadStartElement(strTempName)

				' Each pass either consumes a whole child element or advances one node, so the
				' loop ends at this object's end tag or at the end of the stream.
				While Not (reader.LocalName = strTempName And reader.NodeType = Xml.XmlNodeType.EndElement)
					If reader.NodeType = Xml.XmlNodeType.Element Then
						strNodeName = reader.LocalName
						Select Case strNodeName
							Case "TextKey"
								' ReadElementString returns the text content and leaves the reader
								' past the element's end tag.
								m_TextKey = DirectCast(reader.ReadElementString, String)
							Case "NameResourceStreamIcon"
								m_NameResourceStreamIcon = DirectCast(reader.ReadElementString(), String)
							Case "SpaltZwischenDenModulen_mm"
								m_SpaltZwischenDenModulen_mm = Galnelio.Helper.XML.XMLStringToSingle(DirectCast(reader.ReadElementString(), String), 0)
							Case "RahmenArt"
								' A new PVModulrahmen object receives the content, so a shared
								' frame-type instance such as RAHMEN is never altered by reading;
								' the reader is still on the RahmenArt start tag when it is handed
								' over.
								m_RahmenArt = New Galnelio.Typ.PVModulrahmen()
								m_RahmenArt.ReadXml(reader)
							Case Else
								' Unrecognised elements are skipped together with all their
								' content, so extra elements do not stop the remaining fields from
								' being read.
								reader.Skip()
						End Select
					Else
						' Whitespace, comments and other non-element nodes are stepped over; if
						' the stream ends first, the method returns without reading an end tag.
						If Not reader.Read() Then
							Exit Sub
						End If
					End If
				End While
				'Schließe das Endelement , falls noch nicht gelesen
				reader.ReadEndElement()
			Catch ex As Exception
				' Only the type name, message and stack trace are logged; the object is left as
				' far as it was filled.
				System.Console.WriteLine("Fehler beim Lesen in " + Me.GetType.ToString + ": " + ex.Message + ex.StackTrace)
			End Try
		End Sub

		''' <summary>
		''' Serialisierung
		''' </summary>
		''' <param name="writer"></param>
		Public Sub WriteXml(ByVal writer As XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
			' Only child elements are written here; the enclosing element belongs to the caller,
			' which matches ReadXml reading the wrapper tag itself.
			writer.WriteElementString("TextKey", m_TextKey)
			writer.WriteElementString("NameResourceStreamIcon", m_NameResourceStreamIcon)
			' XmlConvert writes culture-invariant text, so 22.5 becomes "22.5" even under a locale
			' that uses a decimal comma.
			writer.WriteElementString("SpaltZwischenDenModulen_mm", Xml.XmlConvert.ToString(m_SpaltZwischenDenModulen_mm))
			' A missing RahmenArt element is the way Nothing is stored; on reading, the field then
			' keeps its previous value instead of becoming Nothing.
			If Not m_RahmenArt Is Nothing Then
				writer.WriteStartElement("RahmenArt")
				' The frame type writes only its inner content into the RahmenArt element that
				' this method opens and closes.
				m_RahmenArt.WriteXml(writer)
				'Schließen
				writer.WriteEndElement()
			End If
		End Sub

		'================================================================================
		'GETKLEMMSYSTEME
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Liefert alle Klemmsysteme
		''' </summary>
		Public Shared Function getKlemmsysteme() As Klemmsystem()
			' ReDim(5) gives six slots, indices 0 to 5: the four framed systems come first, then
			' the two laminate ones. Each call builds a new array, but its elements are the shared
			' instances, so setting a property on an element changes that system for every user.
			Dim arrKS() As Klemmsystem
			ReDim arrKS(5)
			arrKS(0) = ALUMINIUM
			arrKS(1) = ALUMINIUM_ELOXIERT
			arrKS(2) = ALUMINIUM_SET
			arrKS(3) = ALUMINIUM_ELOXIERT_SET
			arrKS(4) = LAMINAT_ALUMINIUM
			arrKS(5) = LAMINAT_ALUMINIUM_ELOXIERT
			Return arrKS
		End Function

		'================================================================================
		'GETKLEMMSYSTEME RAHMEN
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Liefert die Klemmsysteme für gerahmte Module
		''' </summary>
		Public Shared Function getKlemmsystemeRahmen() As Klemmsystem()
			' Holds only the four systems built with RAHMEN as their frame type, indices 0 to 3,
			' in the same order as in getKlemmsysteme.
			Dim arrKS() As Klemmsystem
			ReDim arrKS(3)
			arrKS(0) = ALUMINIUM
			arrKS(1) = ALUMINIUM_ELOXIERT

			arrKS(2) = ALUMINIUM_SET
			arrKS(3) = ALUMINIUM_ELOXIERT_SET
			Return arrKS
		End Function

		'================================================================================
		'GETKLEMMSYSTEME RAHMENLOS
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Liefert die Klemmsysteme für rahmenlose Module
		''' </summary>
		Public Shared Function getKlemmsystemeRahmenlos() As Klemmsystem()
			' Holds only the two laminate systems, the ones built with RAHMENLOS.
			Dim arrKS() As Klemmsystem
			ReDim arrKS(1)
			arrKS(0) = Klemmsystem.LAMINAT_ALUMINIUM
			arrKS(1) = Klemmsystem.LAMINAT_ALUMINIUM_ELOXIERT

			Return arrKS
		End Function

		'================================================================================
		'KONSTRUKTOR
		'--------------------------------------------------------------------------------
		''' <summary>
		''' konstruktor
		''' </summary>
		Public Sub New()
			MyBase.New()
			' Defaults are an empty text key and an unknown frame type; the icon name stays
			' Nothing and the gap stays 0.
			m_TextKey = String.Empty
			m_RahmenArt = PVModulrahmen.UNBEKANNT
		End Sub
		'================================================================================
		'COPY
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Legt eine Kopie an
		''' </summary>
		Public Function Copy() As Klemmsystem
			Dim objNew As Klemmsystem
			Try
				objNew = New Klemmsystem
				objNew.m_TextKey = Me.m_TextKey
				If Me.m_RahmenArt Is Nothing Then
					objNew.m_RahmenArt = Nothing
				Else
					' The frame type goes through its own Copy instead of assigning the reference,
					' so the new object does not take over this object's frame-type field.
					objNew.m_RahmenArt = DirectCast(Me.m_RahmenArt.Copy(), Galnelio.Typ.PVModulrahmen)
				End If
				objNew.m_NameResourceStreamIcon = Me.m_NameResourceStreamIcon
				objNew.m_SpaltZwischenDenModulen_mm = Me.m_SpaltZwischenDenModulen_mm
				Return objNew
			Catch ex As Exception
				' On failure Nothing is returned, so callers must expect Nothing from Copy.
				System.Console.WriteLine("Konnte Objekt nicht kopieren: " & ex.Message & ex.StackTrace)
				Return Nothing
			End Try
		End Function
		'================================================================================
		'EQUALS
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Vergleicht zwei Klemmsysteme
		''' </summary>
		Public Overloads Shared Function Equals(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
			' Both Nothing counts as equal and exactly one Nothing as unequal; only when both
			' exist are the fields compared, stopping at the first one that differs.
			If p_objA Is Nothing And p_objB Is Nothing Then
				Return True
			ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
				Return False
			ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
				Return False
			ElseIf Not p_objA Is Nothing And Not p_objB Is Nothing Then
				' Text keys must match exactly; the display text produced by ToString plays no
				' part.
				If p_objA.m_TextKey <> p_objB.m_TextKey Then
					Return False
				End If
				' Icon names are compared after Trim, so "a " equals "a", and because VB's Trim
				' turns Nothing into an empty string, Nothing equals "".
				If Trim(p_objA.m_NameResourceStreamIcon) <> Trim(p_objB.m_NameResourceStreamIcon) Then
					Return False
				End If
				' The gaps are compared as exact Single values, so 25 and 25.0001 make two systems
				' unequal.
				If p_objA.m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm Then
					Return False
				End If
				' Frame types are compared by PVModulrahmen's own shared Equals, which also
				' receives the case where either side is Nothing.
				If Not Galnelio.Typ.PVModulrahmen.Equals(p_objA.m_RahmenArt, p_objB.m_RahmenArt) Then
					Return False
				End If
				Return True
			Else
				Return False
			End If
		End Function
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Vergleicht mit einem anderen Klemmsystem
		''' </summary>
		Public Overloads Function Equals(ByVal p_obj As Klemmsystem) As Boolean
			' Resolves to the shared two-argument overload with this object as the first operand.
			Return Equals(Me, p_obj)
		End Function
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Vergleicht zwei Klemmsysteme
		''' </summary>
		Public Overloads Shared Operator =(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
			' Since = compares by value, use Is when you need to test reference identity with a
			' shared instance.
			Return Equals(p_objA, p_objB)
		End Operator
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Vergleicht zwei Klemmsysteme auf Ungleichheit
		''' </summary>
		Public Overloads Shared Operator <>(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
			Return Not Equals(p_objA, p_objB)
		End Operator
		'================================================================================
		'TEXTKEY
		'--------------------------------------------------------------------------------
		Public Property TextKey() As String
			Get
				Return m_TextKey
			End Get
			Set(ByVal Value As String)
				' Setting this on a shared instance changes that system for every holder of the
				' reference, including the arrays returned above.
				m_TextKey = Value
			End Set
		End Property
		'================================================================================
		'TOSTRING
		'--------------------------------------------------------------------------------
		Public Overloads Overrides Function ToString() As String
			' The display text comes from the shared delegate, so assigning funcGetText changes
			' what ToString returns for every instance.
			Return funcGetText(m_TextKey)
		End Function
		'================================================================================
		'P R I V A T E
		'================================================================================
		'================================================================================
		'KONSTRUKTOR
		'--------------------------------------------------------------------------------
		Private Sub New(ByVal p_textKey As String, ByVal p_nameResourceStreamIcon As String, ByVal p_spaltZwischenDenModulen_mm As Single, ByVal p_rahmenArt As Galnelio.Typ.PVModulrahmen)
			' Being Private, this constructor can be called only inside the class; the shared
			' instances are built with it.
			MyBase.New()
			m_TextKey = p_textKey
			m_NameResourceStreamIcon = p_nameResourceStreamIcon
			m_SpaltZwischenDenModulen_mm = p_spaltZwischenDenModulen_mm
			m_RahmenArt = p_rahmenArt
		End Sub
		'================================================================================
		'NAMERESOURCESTREAMICON
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Wird noch gebraucht
		''' </summary>
		Public Property NameResourceStreamIcon() As String
			Get
				Return m_NameResourceStreamIcon
			End Get
			Set(ByVal Value As String)
				m_NameResourceStreamIcon = Value
			End Set
		End Property
		'================================================================================
		'SPALTZWISCHENDENMODULEN
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Wird noch gebraucht
		''' </summary>
		Public Property SpaltZwischenDenModulen_mm() As Single
			Get
				Return m_SpaltZwischenDenModulen_mm
			End Get
			Set(ByVal Value As Single)
				m_SpaltZwischenDenModulen_mm = Value
			End Set
		End Property
		'================================================================================
		'RAHMENART
		'--------------------------------------------------------------------------------
		''' <summary>
		''' Wird noch gebraucht
		''' </summary>
		Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
			Get
				Return m_RahmenArt
			End Get
			Set(ByVal Value As Galnelio.Typ.PVModulrahmen)
				' Setting Nothing here means WriteXml omits the RahmenArt element and Copy carries
				' Nothing over.
				m_RahmenArt = Value
			End Set
		End Property
	End Class
End Namespace
