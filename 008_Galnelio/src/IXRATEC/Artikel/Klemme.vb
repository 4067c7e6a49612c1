' Represents a clamp article that adds module thickness limits, grounding, module gap, anodizing,
' a frame type and a clamp type to the base article, and moves these values to and from XML.
' ReadXml walks the children of the current element and hands each one to ReadXmlSelect, which
' sets the matching property, defers to the base class, or reports it unhandled so it is skipped.
' WriteXml writes the base data first, then the plain values, then the two nested types inside
' their own wrapper elements when they are set. Equals, the = and <> operators and Copy all work
' over the base fields plus the clamp fields.
Imports System.Xml

Namespace IXRATEC.Artikel
<DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
Public Class Klemme : Inherits Galnelio.Artikel.Artikel

#Region "Attribute"
	''' <summary>
	''' The setters accept any Decimal, so the thickness range is whatever the caller or the XML
	''' supplies; nothing here keeps the minimum at or below the maximum.
	''' </summary>
	Private m_MinModulDicke_mm As Decimal
	Private m_MaxModulDicke_mm As Decimal
	Private m_MitErdung As Boolean
	Private m_AbstandPVModule_mm As Decimal

	Private m_RahmenArt As Galnelio.Typ.PVModulrahmen

	Private m_KlemmenArt As Galnelio.Typ.KlemmenArt
	Private m_Eloxiert As Boolean


#End Region

#Region "XML Serialisierung"

	''' <summary>
	''' Daten auslesen.
	''' </summary>
	''' <param name="p_reader">Leser-Objekt.</param>
	''' <remarks></remarks>
	Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)
		' Any exception ends reading and is passed on to the caller; the fields read up to that
		' point keep their new values.
		Try
			'Ist es ein leeres Element? Wenn ja, dann tue nichts
			If p_reader.IsEmptyElement Then
				' Reading the empty element consumes it, so the caller's reader ends up positioned
				' after it.
				p_reader.ReadElementString()
				Return
			Else
				Dim xmlString As String = p_reader.LocalName
				p_reader.ReadStartElement(xmlString)
				' Only the end tag of the element opened above stops the loop; nested children
				' with the same name are consumed by ReadXmlSelect or Skip before the loop sees
				' their end tags.
				Do Until p_reader.LocalName = xmlString And p_reader.NodeType = System.Xml.XmlNodeType.EndElement
					If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
						' ReadXmlSelect leaves the reader past the element it handled, so the loop
						' looks at the new node without an extra Read; adding one would lose the
						' following sibling.
						If Me.ReadXmlSelect(p_reader) Then
							Continue Do
						Else
							' Skip moves past the unknown element together with all of its
							' children.
							p_reader.Skip()
						End If
					Else
						' Whitespace, text or comments between children are stepped over; if the
						' input ends before the closing tag, the method returns without calling
						' ReadEndElement.
						If Not p_reader.Read() Then Return
					End If
				Loop
				' Consumes the closing tag so the caller continues with the next sibling.
				p_reader.ReadEndElement()
			End If
			Return
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Daten auslesen.
	''' </summary>
	''' <param name="p_reader">Leser-Objekt.</param>
	''' <remarks></remarks>
	Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
		Dim name As String
		name = p_reader.LocalName
		Select Case name
			' A nested base article element is read by this class's own ReadXml into the same
			' object, so its children fill the inherited and clamp fields of Me.
			Case My.Resources.Artikel_Xml
				Me.ReadXml(p_reader)
			Case My.Resources.MinModulDicke_Xml
				' XmlConvert expects the invariant XML form, for example "4.5" and not "4,5"; a
				' malformed value throws and leaves the fields already read set.
				Me.MinModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
			Case My.Resources.MaxModulDicke_Xml
				Me.MaxModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
			Case My.Resources.MitErdung_Xml
				Me.MitErdung = XmlConvert.ToBoolean(p_reader.ReadElementString())
			Case My.Resources.AbstandPVModule_Xml
				Me.AbstandPVModule_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
			Case My.Resources.Rahmen_Xml
				' A new instance replaces any earlier one, and the nested type reads its wrapper
				' element itself.
				Me.RahmenArt = New Galnelio.Typ.PVModulrahmen()
				Me.RahmenArt.ReadXml(p_reader)
			Case My.Resources.Klemme_Xml
				Me.KlemmenArt = New Galnelio.Typ.KlemmenArt()
				Me.KlemmenArt.ReadXml(p_reader)
			Case My.Resources.Eloxiert_Xml
				Me.Eloxiert = XmlConvert.ToBoolean(p_reader.ReadElementString())
			Case Else
				' The base result is passed through, so elements the base class knows count as
				' handled and all others are skipped by ReadXml.
				Return MyBase.ReadXmlSelect(p_reader)
		End Select
		Return True
	End Function

	''' <summary>
	''' Daten einschreiben.
	''' </summary>
	''' <param name="writer">Schreiber-Objekt.</param>
	''' <remarks></remarks>
	Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
		' The reader dispatches by element name, so the order written here does not have to match
		' the order of the cases in ReadXmlSelect.
		MyBase.WriteXml(writer)
		writer.WriteElementString(My.Resources.MinModulDicke_Xml, XmlConvert.ToString(Me.MinModulDicke_mm))
		writer.WriteElementString(My.Resources.MaxModulDicke_Xml, XmlConvert.ToString(Me.MaxModulDicke_mm))
		writer.WriteElementString(My.Resources.MitErdung_Xml, XmlConvert.ToString(Me.MitErdung))
		writer.WriteElementString(My.Resources.AbstandPVModule_Xml, XmlConvert.ToString(Me.AbstandPVModule_mm))
		writer.WriteElementString(My.Resources.Eloxiert_Xml, XmlConvert.ToString(Me.Eloxiert))
		' When the frame is Nothing no element is written, and reading the XML back leaves the
		' property as it was, which is Nothing on a new object.
		If Not Me.RahmenArt Is Nothing Then
			' The wrapper is written here because the nested WriteXml writes only its content,
			' while on reading the nested ReadXml is handed the reader on the wrapper itself.
			writer.WriteStartElement(My.Resources.Rahmen_Xml)
			Me.RahmenArt.WriteXml(writer)
			writer.WriteEndElement()
		End If
		If Not Me.KlemmenArt Is Nothing Then
			writer.WriteStartElement(My.Resources.Klemme_Xml)
			Me.KlemmenArt.WriteXml(writer)
			writer.WriteEndElement()
		End If
	End Sub
#End Region

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Objekt-Vergleich.
	''' </summary>
	''' <param name="objA">Objekt A.</param>
	''' <param name="objB">Objekt B.</param>
	''' <returns>true bzw false</returns>
	''' <remarks></remarks>
	Public Overloads Shared Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
		' The base fields are compared first, then each clamp field, returning False at the first
		' difference; Decimal compares by value, so 4.50 equals 4.5.
		If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then Return False
		If objA.MinModulDicke_mm <> objB.MinModulDicke_mm Then Return False
		If objA.MaxModulDicke_mm <> objB.MaxModulDicke_mm Then Return False
		If objA.MitErdung <> objB.MitErdung Then Return False
		If objA.AbstandPVModule_mm <> objB.AbstandPVModule_mm Then Return False
		If Not Galnelio.Typ.PVModulrahmen.Equals(objA.RahmenArt, objB.RahmenArt) Then Return False
		If Not Galnelio.Typ.KlemmenArt.Equals(objA.KlemmenArt, objB.KlemmenArt) Then Return False
		If objA.Eloxiert <> objB.Eloxiert Then Return False
		Return True
	End Function

	''' <summary>
	''' Kopie erzeugen.
	''' </summary>
	''' <returns>Neues Objekt.</returns>
	''' <remarks></remarks>
	Public Function Copy() As Klemme
		' The base properties are set one by one, so a property added to the base class is not
		' copied unless it is also listed here.
		Dim objClone As New Klemme()
		objClone.UpdateDatum = Me.UpdateDatum
		objClone.Artikelnummer = Me.Artikelnummer
		objClone.Hersteller = Me.Hersteller
		objClone.Einheit = Me.Einheit
		objClone.Image = Me.Image
		objClone.HerstellerID = Me.HerstellerID
		objClone.HerstellerWeb = Me.HerstellerWeb
		objClone.VersionsNummer = Me.VersionsNummer
		objClone.BestellNummer = Me.BestellNummer
		objClone.VersionsZusatzNummer = Me.VersionsZusatzNummer
		objClone.Preis = Me.Preis
		objClone.Beschreibung1 = Me.Beschreibung1
		objClone.Beschreibung2 = Me.Beschreibung2
		objClone.Verpackungseinheit = Me.Verpackungseinheit
		objClone.IstEigenerArtikel = Me.IstEigenerArtikel
		objClone.MinModulDicke_mm = Me.MinModulDicke_mm
		objClone.MaxModulDicke_mm = Me.MaxModulDicke_mm
		objClone.MitErdung = Me.MitErdung
		objClone.AbstandPVModule_mm = Me.AbstandPVModule_mm
		' The clone shares the same frame and clamp objects with the original, so changing one of
		' them through either object affects both.
		objClone.RahmenArt = Me.RahmenArt
		objClone.KlemmenArt = Me.KlemmenArt
		objClone.Eloxiert = Me.Eloxiert
		Return objClone
	End Function

	''' <summary>
	''' Objekt-Vergleich.
	''' </summary>
	''' <param name="objA">Objekt A.</param>
	''' <param name="objB">Objekt B.</param>
	''' <returns>true bzw false</returns>
	''' <remarks></remarks>
	Public Overloads Shared Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
		Return Equals(objA, objB)
	End Operator

	''' <summary>
	''' Objekt-Vergleich.
	''' </summary>
	''' <param name="objA">Objekt A.</param>
	''' <param name="objB">Objekt B.</param>
	''' <returns>true bzw false</returns>
	''' <remarks></remarks>
	Public Overloads Shared Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean
		' True Xor x is the same as Not x, so this is always the negation of Equals.
		Return True Xor Equals(objA, objB)
	End Operator

#Region "Properties"
	Property MinModulDicke_mm() As Decimal
		Get
			Return Me.m_MinModulDicke_mm
		End Get
		Set(ByVal value As Decimal)
			m_MinModulDicke_mm = value
		End Set
	End Property

	Property MaxModulDicke_mm() As Decimal
		Get
			Return Me.m_MaxModulDicke_mm
		End Get
		Set(ByVal value As Decimal)
			m_MaxModulDicke_mm = value
		End Set
	End Property

	Property MitErdung() As Boolean
		Get
			Return Me.m_MitErdung
		End Get
		Set(ByVal value As Boolean)
			Me.m_MitErdung = value
		End Set
	End Property

	''' <summary>
	''' Seitlicher Abstand zwischen benachbarten Modulen
	''' </summary>
	''' <value>aktuelle Größe in mm</value>
	''' <returns>Wert in mm</returns>
	''' <remarks></remarks>
	Property AbstandPVModule_mm() As Decimal
		Get
			Return Me.m_AbstandPVModule_mm
		End Get
		Set(ByVal value As Decimal)
			Me.m_AbstandPVModule_mm = value
		End Set
	End Property
	Property RahmenArt As Galnelio.Typ.PVModulrahmen
		Get
			Return Me.m_RahmenArt
		End Get
		Set(ByVal value As Galnelio.Typ.PVModulrahmen)
			m_RahmenArt = value
		End Set
	End Property
	Property KlemmenArt As Galnelio.Typ.KlemmenArt
		Get
			Return Me.m_KlemmenArt
		End Get
		Set(ByVal value As Galnelio.Typ.KlemmenArt)
			m_KlemmenArt = value
		End Set
	End Property
	Property Eloxiert As Boolean
		Get
			Return Me.m_Eloxiert
		End Get
		Set(ByVal value As Boolean)
			Me.m_Eloxiert = value
		End Set
	End Property
#End Region

#Region "zusätzliche Eigenschaften"
	''' <summary>
	''' Declared without As, so the result is a Boolean held as Object.
	''' </summary>
	Public ReadOnly Property istFuerFirstSolar
		Get
			' True only for the four listed article numbers; any other value, including Nothing,
			' gives False.
			Select Case Me.Artikelnummer
				Case "277334", "277364", "277394", "277424"
					Return True
				Case Else
					Return False
			End Select

		End Get
	End Property
	Public ReadOnly Property istFuerAboundSolar
		Get
			Select Case Me.Artikelnummer
				Case "277454", "277484", "277514", "277544"
					Return True
				Case Else
					Return False
			End Select

		End Get
	End Property
#End Region

#Region "zusätzliche Funktionen"
	''' <summary>
	''' Gibt einen String zurück.
	''' </summary>
	''' <returns>String</returns>
	''' <remarks></remarks>
	Public Overrides Function ToString() As String
		' The text comes from the base class's first description, not from the clamp fields.
		Return Me.getBeschreibung1()
	End Function
#End Region
End Class
End Namespace
