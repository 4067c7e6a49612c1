' Describes a rail type: its load table, profile kinds, article name, cable-duct flag, designation
' and icon resource name, with XML round-tripping, deep-enough cloning and value equality. Objects
' are built by the value constructor, by the copy constructor via Clone, or by the parameterless
' constructor followed by the XML reader. ReadXMLSelect and WriteXml use the same element names,
' so written data can be read back. The load table is filled lazily from string resources keyed by
' the designation. Equality compares every field except the load table, and the = and <> operators
' and the database lookups depend on it.
Option Explicit On
Option Compare Binary
Option Strict On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Interface.Artikel
Imports Galnelio.Statik
Imports Galnelio.Datentypen

Namespace MiveTro.Typ

	Partial Public Class Schienentyp
		Inherits Galnelio.BasisKlasse

		''' <summary>Name des XML-Elements, unter dem die Gestellsysteme den Schienentyp schreiben.</summary>
		Public Const Gruppe As String = "Schienentyp"

		Protected Const c_XML_ELEMENT_STATIKWERTETABELLE As String = "StatikWerteTabelle"
		Protected Const c_XML_ELEMENT_LISTE_ARTEN As String = "Arten"
		Protected Const c_XML_ELEMENT_ART As String = "Art"
		Protected Const c_XML_ELEMENT_NAME As String = "Name"
		Protected Const c_XML_ELEMENT_KABELKANAL As String = "Kabelkanal"
		Protected Const c_XML_ELEMENT_BEZEICHNUNG As String = "Bezeichnung"
		Protected Const c_XML_ELEMENT_NAMERESOURCESTREAMICON As String = "NameResourceStreamIcon"

		Protected Const c_XML_ELEMENT_LISTE_BASISSCHIENEN As String = "Basisschienen"
		Protected Const c_XML_ELEMENT_BASISSCHIENE As String = "Basisschiene"
		Protected Const c_XML_ELEMENT_LISTE_MODULTRAEGERSCHIENEN As String = "Modultraegerschienen"
		Protected Const c_XML_ELEMENT_MODULTRAEGERSCHIENE As String = "Modultraegerschiene"
		Protected Const c_XML_ATTRIBUTE_TYP As String = "Type"

		''' <summary>
		''' Database key for the one rail type that getArtNrPassendeSchiene maps to an article
		''' number.
		''' </summary>
		Public Const EasyPanelProfile As String = "EasyPanel & ProfileAlu-Schienenprofil"

#Region "Eigenschaften"
		Private m_StatikWerteTabelle As StatikWerteTabelle
		Public Property StatikWerteTabelle As StatikWerteTabelle
			Get
				' Lazy load: a missing table or one with no values is replaced by the resource
				' text whose key is Bezeichnung, so Bezeichnung must name an existing string
				' resource before this getter is first used.
				If (m_StatikWerteTabelle Is Nothing) OrElse (m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0) Then
					Dim rm As System.Resources.ResourceManager = My.Resources.ResourceManager
					m_StatikWerteTabelle = New StatikWerteTabelle(New IO.StringReader(CStr(rm.GetString(Bezeichnung))))
				End If
				Return m_StatikWerteTabelle
			End Get
			Set(value As StatikWerteTabelle)
				m_StatikWerteTabelle = value
			End Set
		End Property
		Private m_Arten As List(Of Galnelio.Typ.Profilart)
		Public Property Arten As List(Of Galnelio.Typ.Profilart)
			Get
				Return m_Arten
			End Get
			Set(value As List(Of Galnelio.Typ.Profilart))
				m_Arten = value
			End Set
		End Property
		Private m_Name As IArtikelText
		Public Property Name As IArtikelText
			Get
				Return m_Name
			End Get
			Set(value As IArtikelText)
				m_Name = value
			End Set
		End Property
		Private m_Kabelkanal As Boolean
		Public Property Kabelkanal As Boolean
			Get
				Return m_Kabelkanal
			End Get
			Set(value As Boolean)
				m_Kabelkanal = value
			End Set
		End Property
		Private m_Bezeichnung As String
		Public Property Bezeichnung As String
			Get
				Return m_Bezeichnung
			End Get
			Set(value As String)
				m_Bezeichnung = value
			End Set
		End Property
		Private m_NameResourceStreamIcon As String
		Public Property NameResourceStreamIcon As String
			Get
				Return m_NameResourceStreamIcon
			End Get
			Set(value As String)
				m_NameResourceStreamIcon = value
			End Set
		End Property
#End Region

		Public Sub New(ByVal p_Spannweitentabelle As StatikWerteTabelle, ByVal p_Arten As List(Of Galnelio.Typ.Profilart), ByVal p_Name As IArtikelText, ByVal p_Kabelkanal As Boolean, ByVal p_Bezeichnung As String, ByVal p_NameResourceStreamIcon As String)
			MyBase.New()

			m_StatikWerteTabelle = p_Spannweitentabelle
			m_Arten = p_Arten
			m_Name = p_Name
			m_Kabelkanal = p_Kabelkanal
			m_Bezeichnung = p_Bezeichnung
			' The suffix is added only here; the copy constructor and the XML reader take the
			' stored name as it is, so a clone or a reloaded object keeps exactly one ".png".
			m_NameResourceStreamIcon = p_NameResourceStreamIcon & ".png"
		End Sub

		''' <summary>
		''' Konstruktor für die Deserialisierung
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Kopierkonstruktor (Clone)
		''' </summary>
		Public Sub New(ByVal p_Schienentyp As Schienentyp)
			MyBase.New()
			' The load table and the name object are shared with the source, while the Arten list
			' is copied so the clone's list can change on its own.
			Me.m_StatikWerteTabelle = p_Schienentyp.m_StatikWerteTabelle
			If Not p_Schienentyp.m_Arten Is Nothing Then Me.m_Arten = New List(Of Galnelio.Typ.Profilart)(p_Schienentyp.m_Arten)
			Me.m_Name = p_Schienentyp.m_Name
			Me.m_Kabelkanal = p_Schienentyp.m_Kabelkanal
			Me.m_Bezeichnung = p_Schienentyp.m_Bezeichnung
			Me.m_NameResourceStreamIcon = p_Schienentyp.m_NameResourceStreamIcon
		End Sub

		Public Function getArtNrPassendeSchiene() As String
			Return getArtNrPassendeSchiene(Me)
		End Function

		Public Shared Function getArtNrPassendeSchiene(ByVal p_SchieneTyp As Schienentyp) As String
			If p_SchieneTyp Is Nothing Then Return String.Empty
			' The = operator compares field by field, so a type matches only if its kinds, name,
			' duct flag, designation and icon equal the database entry.
			If p_SchieneTyp = ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp(Schienentyp.EasyPanelProfile) Then Return "000SUPRABOXSD3"
			Return String.Empty
		End Function

		''' <summary>
		''' Returns True when this class consumed the current element; unknown elements go to the
		''' base class, which decides the result.
		''' </summary>
		Public Overrides Function ReadXMLSelect(ByVal reader As System.Xml.XmlReader) As Boolean
			Dim art As Galnelio.Typ.Profilart

			Select Case reader.LocalName
				Case c_XML_ELEMENT_STATIKWERTETABELLE
					m_StatikWerteTabelle = New StatikWerteTabelle()
					m_StatikWerteTabelle.ReadXml(reader)
				Case c_XML_ELEMENT_LISTE_ARTEN
					m_Arten = New List(Of Galnelio.Typ.Profilart)
					' Moves from the list's start element to its first child, skipping whitespace,
					' before the loop reads the children.
					reader.Read()
					reader.MoveToContent()
					Do
						If (reader.NodeType = XmlNodeType.EndElement) Then
							reader.Read()
							Exit Do
						End If
						If (reader.LocalName = c_XML_ELEMENT_ART) Then
							' WriteXml stores each kind as its integer text, and Enum.Parse also
							' accepts numbers, so "2" becomes the Profilart member with value 2.
							art = CType([Enum].Parse(GetType(Galnelio.Typ.Profilart), reader.ReadElementString), Galnelio.Typ.Profilart)
							Arten.Add(art)
						ElseIf (reader.LocalName.Equals(String.Empty)) Then
							' Nodes without a local name, such as whitespace, are stepped over so
							' the loop reaches the next Art or the closing element.
							reader.Read()
						End If
					Loop
				Case c_XML_ELEMENT_NAME
					'generisch Laden
					m_Name = New ArtikelText()
					' Always read as ArtikelText, whatever IArtikelText implementation was
					' written.
					CType(m_Name, IXmlSerializable).ReadXml(reader)
				Case c_XML_ELEMENT_KABELKANAL
					m_Kabelkanal = Xml.XmlConvert.ToBoolean(reader.ReadElementString)
				Case c_XML_ELEMENT_BEZEICHNUNG
					m_Bezeichnung = reader.ReadElementString
				Case c_XML_ELEMENT_NAMERESOURCESTREAMICON
					m_NameResourceStreamIcon = reader.ReadElementString
				Case Else
					' Covers elements written by MyBase.WriteXml, which runs before this class's
					' own elements.
					Return MyBase.ReadXMLSelect(reader)
			End Select
			Return True
		End Function

		Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
			MyBase.WriteXml(writer)

			If (m_StatikWerteTabelle IsNot Nothing) Then
				writer.WriteStartElement(c_XML_ELEMENT_STATIKWERTETABELLE)
				m_StatikWerteTabelle.WriteXml(writer)
				writer.WriteEndElement()
			End If
			' An empty list is not written, so after reading back Arten stays Nothing rather than
			' an empty list.
			If (Arten IsNot Nothing) Then
				If (Arten.Count > 0) Then
					writer.WriteStartElement(c_XML_ELEMENT_LISTE_ARTEN)
					For Each Art As Galnelio.Typ.Profilart In Arten
						writer.WriteElementString(c_XML_ELEMENT_ART, XmlConvert.ToString(CInt(Art)))
					Next
					writer.WriteEndElement()
				End If
			End If
			If (m_Name IsNot Nothing) Then
				writer.WriteStartElement(c_XML_ELEMENT_NAME)
				CType(m_Name, IXmlSerializable).WriteXml(writer)
				writer.WriteEndElement()
			End If
			' These three elements are always written, even when the strings are Nothing.
			writer.WriteElementString(c_XML_ELEMENT_KABELKANAL, XmlConvert.ToString(m_Kabelkanal))
			writer.WriteElementString(c_XML_ELEMENT_BEZEICHNUNG, m_Bezeichnung)
			writer.WriteElementString(c_XML_ELEMENT_NAMERESOURCESTREAMICON, m_NameResourceStreamIcon)
		End Sub

		Public Overrides Function ToString() As String
			' Needs a name; a type built without one or read without a Name element has m_Name
			' Nothing.
			Return m_Name.getArtikelText()
		End Function

		''' <summary>
		''' Checks run in order and the first mismatch returns False; the load table is not
		''' compared.
		''' </summary>
		Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
			Dim SchieneTyp1 As Schienentyp
			Dim SchieneTyp2 As Schienentyp

			' The base comparison must agree first; two Nothing values then count as equal.
			If Not Galnelio.BasisKlasse.Equals(p1, p2) Then Return False
			If p1 Is Nothing AndAlso p2 Is Nothing Then Return True
			If (TypeOf (p1) IsNot Schienentyp) Then Return False
			SchieneTyp1 = CType(p1, Schienentyp)
			SchieneTyp2 = CType(p2, Schienentyp)
			If ((SchieneTyp1.Arten Is Nothing AndAlso SchieneTyp2.Arten IsNot Nothing) OrElse
						(SchieneTyp1.Arten IsNot Nothing AndAlso SchieneTyp2.Arten Is Nothing)) Then Return False
			' Kinds must match in count and order, so [A, B] and [B, A] are different.
			If (SchieneTyp1.Arten IsNot Nothing AndAlso SchieneTyp1.Arten.Count <> SchieneTyp2.Arten.Count) Then Return False
			If (SchieneTyp1.Arten IsNot Nothing AndAlso SchieneTyp1.Arten.Count > 0) Then
				For i As Integer = 0 To SchieneTyp1.Arten.Count - 1
					If (SchieneTyp1.Arten(i) <> SchieneTyp2.Arten(i)) Then Return False
				Next
			End If
			' Names must be both missing or both present; present names are compared by
			' ArtikelText.Equals.
			If (SchieneTyp1.m_Name IsNot Nothing OrElse SchieneTyp2.m_Name IsNot Nothing) AndAlso (SchieneTyp1.m_Name Is Nothing OrElse SchieneTyp2.m_Name Is Nothing) Then Return False
			If (SchieneTyp1.m_Name IsNot Nothing) AndAlso Not ArtikelText.Equals(SchieneTyp1.Name, SchieneTyp2.Name) Then Return False
			If (SchieneTyp1.m_Kabelkanal <> SchieneTyp2.m_Kabelkanal) Then Return False
			' String.Equals treats Nothing and "" as different, while the VB <> on the icon name
			' below treats them as equal.
			If Not String.Equals(SchieneTyp1.m_Bezeichnung, SchieneTyp2.m_Bezeichnung) Then Return False
			If (SchieneTyp1.m_NameResourceStreamIcon <> SchieneTyp2.m_NameResourceStreamIcon) Then Return False
			Return True
		End Function

		Public Overrides Function Equals(ByVal p As Object) As Boolean
			Return Equals(Me, p)
		End Function

		Public Overrides Function Clone() As Object
			Return New Schienentyp(Me)
		End Function

		Public Shared Operator =(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
			' Both operators go through the shared Equals, so comparing with Nothing is handled
			' there.
			Return Equals(p_left, p_right)
		End Operator

		Public Shared Operator <>(ByVal p_left As Schienentyp, ByVal p_right As Schienentyp) As Boolean
			Return Not Equals(p_left, p_right)
		End Operator

		' Aus den Aufrufern (Bildschirm MiveTro): das Profil des Schienentyps, die erste Schiene dieses Typs in der Datenbank.
		Public ReadOnly Property Profil As Global.MiveTro.Artikel.Schiene
			Get
				' Each access scans the whole database list and returns the first rail of this
				' type, or Nothing if none matches.
				For Each s As Global.MiveTro.Artikel.Schiene In ModDatenbankMiveTro.getDatabaseSchieneMiveTro()
					If Schienentyp.Equals(s.Schienentyp, Me) Then Return s
				Next
				Return Nothing
			End Get
		End Property

	End Class

End Namespace
