' Holds two numbers and two texts (WechselrichterNummer, WechselrichterBezeichnung, StrangNummer,
' StrangBezeichnung) and converts them to and from XML through IXmlSerializable. WriteXml emits
' the four values as child elements in a fixed order. ReadXml fills the fields by element name, so
' the order does not matter and a missing element leaves its field unchanged. The shared Equals
' compares all four fields and backs the instance Equals and the = and <> operators.
Option Strict On
Imports Galnelio
Imports System.Xml.Serialization
Public Class BezeichnungWechselrichterUndStrang
	Implements IXmlSerializable

#Region "Felder"
	Private m_WechselrichterNummer As Integer
	Private m_WechselrichterBezeichnung As String
	Private m_StrangNummer As Integer
	Private m_StrangBezeichnung As String
#End Region 'Felder

#Region "Implementierung IXmlSerialisable"
	''' <summary>
	''' Returning Nothing is what IXmlSerializable expects here; the XML shape is defined only by
	''' ReadXml and WriteXml.
	''' </summary>
	Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
		'Nicht verwenden....
		'Wird vom XMLSerializer erwartet: siehe IXmlSerializable.readxml.aspx
		Return Nothing
	End Function

	''' <summary>
	''' The reader stands on the wrapper element, whose name is kept in Start so the loop can
	''' recognise that element's own end tag.
	''' </summary>
	Public Sub ReadXml(reader As Xml.XmlReader) Implements Xml.Serialization.IXmlSerializable.ReadXml
		Dim Start As String

		Start = reader.LocalName
		' A self-closing wrapper has no children and no separate end tag, so ReadElementString
		' consumes it and the fields keep their current values.
		If reader.IsEmptyElement Then
			reader.ReadElementString()
			Exit Sub 'Kein Start-Tag vorhanden...keine Daten wurden serialisiert
		End If

		reader.ReadStartElement(Start)

		' The loop runs until the end tag named Start. An end tag of a child with another name
		' does not stop it.
		While reader.NodeType <> System.Xml.XmlNodeType.EndElement Or reader.LocalName <> Start
			If reader.NodeType = System.Xml.XmlNodeType.Element Then
				Dim Name As String

				Name = reader.LocalName
				Select Case Name
					Case "WechselrichterNummer"
						' ReadElementString reads the child's text and moves past its end tag.
						' XmlConvert.ToInt32 throws if the text is not an integer.
						m_WechselrichterNummer = Xml.XmlConvert.ToInt32(reader.ReadElementString)
					Case "WechselrichterBezeichnung"
						m_WechselrichterBezeichnung = CStr(reader.ReadElementString)
					Case "StrangNummer"
						m_StrangNummer = Xml.XmlConvert.ToInt32(reader.ReadElementString)
					Case "StrangBezeichnung"
						m_StrangBezeichnung = CStr(reader.ReadElementString)
					' An unknown element advances only one node, so the loop continues inside that
					' element's content.
					Case Else
						reader.Read()
				End Select
			Else
				' If the stream runs out before the closing tag, the method returns without
				' calling ReadEndElement.
				If Not reader.Read() Then Exit Sub
			End If
		End While

		'Sorgt für die Erkennung des Ende-Tag. Siehe Hilfe: IXmlSerializable.ReadXml
		reader.ReadEndElement()
	End Sub

	''' <summary>
	''' Only the child elements are written, because the wrapper element is written by the caller.
	''' Numbers go through XmlConvert so that ReadXml can parse them back.
	''' </summary>
	Public Sub WriteXml(writer As Xml.XmlWriter) Implements Xml.Serialization.IXmlSerializable.WriteXml
		'Alle Benötigte Werte serialisieren
		writer.WriteElementString("WechselrichterNummer", Xml.XmlConvert.ToString(m_WechselrichterNummer))
		writer.WriteElementString("WechselrichterBezeichnung", m_WechselrichterBezeichnung)
		writer.WriteElementString("StrangNummer", Xml.XmlConvert.ToString(m_StrangNummer))
		writer.WriteElementString("StrangBezeichnung", m_StrangBezeichnung)
	End Sub
#End Region 'Implementierung IXmlSerialisable

#Region "Konstruktor"
	''' <summary>
	''' Sets the numbers to -1 and the texts to empty, so a new instance holds no Nothing strings.
	''' </summary>
	Public Sub New()
		REM Initialisierung
		m_WechselrichterNummer = -1
		m_WechselrichterBezeichnung = String.Empty
		m_StrangNummer = -1
		m_StrangBezeichnung = String.Empty
	End Sub

	Public Sub New(ByVal p_WechselrichterNummer As Integer, ByVal p_WechselrichterBezeichnung As String, ByVal p_StrangNummer As Integer, ByVal p_StrangBezeichnung As String)
		m_WechselrichterNummer = p_WechselrichterNummer
		m_WechselrichterBezeichnung = p_WechselrichterBezeichnung
		m_StrangNummer = p_StrangNummer
		m_StrangBezeichnung = p_StrangBezeichnung
	End Sub
#End Region 'Konstruktor

#Region "Methoden"
	''' <summary>
	''' Two Nothing references are equal, and Nothing never equals an instance. VB's string &lt;&gt;
	''' treats Nothing and "" as equal, so a Nothing text matches an empty one.
	''' </summary>
	Public Shared Shadows Function Equals(ByVal objA As BezeichnungWechselrichterUndStrang, ByVal objB As BezeichnungWechselrichterUndStrang) As Boolean
		If objA Is Nothing And objB Is Nothing Then Return True

		If objA Is Nothing And Not objB Is Nothing Then Return False
		If Not objA Is Nothing And objB Is Nothing Then Return False

		If objA.m_WechselrichterNummer <> objB.m_WechselrichterNummer Then Return False
		If objA.m_WechselrichterBezeichnung <> objB.m_WechselrichterBezeichnung Then Return False

		If objA.m_StrangNummer <> objB.m_StrangNummer Then Return False
		If objA.m_StrangBezeichnung <> objB.m_StrangBezeichnung Then Return False

		Return True
	End Function

	''' <summary>
	''' Any object that is not of this type, including Nothing, gives False.
	''' </summary>
	Public Shadows Function Equals(p_Obj As Object) As Boolean
		If p_Obj Is Nothing Then Return False

		If TypeOf (p_Obj) Is BezeichnungWechselrichterUndStrang Then Return Equals(Me, DirectCast(p_Obj, BezeichnungWechselrichterUndStrang))

		Return False
	End Function
	''' <summary>
	''' Strings are immutable, so sharing the text references still gives a fully independent copy.
	''' </summary>
	Public Function Copy() As BezeichnungWechselrichterUndStrang
		Return New BezeichnungWechselrichterUndStrang(m_WechselrichterNummer, m_WechselrichterBezeichnung, m_StrangNummer, m_StrangBezeichnung)
	End Function
#End Region 'Methoden

#Region "Operatoren-Overloading"
	''' <summary>
	''' Goes through the shared Equals, so comparing Nothing with Nothing gives True without an
	''' exception.
	''' </summary>
	Public Shared Operator =(ByVal p_objA As BezeichnungWechselrichterUndStrang, ByVal p_objB As BezeichnungWechselrichterUndStrang) As Boolean
		Return Equals(p_objA, p_objB)
	End Operator

	Public Shared Operator <>(ByVal p_objA As BezeichnungWechselrichterUndStrang, ByVal p_objB As BezeichnungWechselrichterUndStrang) As Boolean
		Return Not Equals(p_objA, p_objB)
	End Operator
#End Region 'Operatoren-Overloading

#Region "Eigenschaften(Properties)"
	Public Property WechselrichterNummer As Integer
		Get
			Return m_WechselrichterNummer
		End Get
		Set(value As Integer)
			m_WechselrichterNummer = value
		End Set
	End Property

	Public Property WechselrichterBezeichnung() As String
		Get
			Return m_WechselrichterBezeichnung
		End Get
		Set(value As String)
			m_WechselrichterBezeichnung = value
		End Set
	End Property

	Public Property StrangNummer As Integer
		Get
			Return m_StrangNummer
		End Get
		Set(value As Integer)
			m_StrangNummer = value
		End Set
	End Property

	Public Property StrangBezeichnung() As String
		Get
			Return m_StrangBezeichnung
		End Get
		Set(value As String)
			m_StrangBezeichnung = value
		End Set
	End Property
#End Region 'Eigenschaften(Properties)
End Class 'BezeichnungWechselrichterUndStrang
