' Extends the base article with a System classification that takes part in equality, copying and
' XML serialisation. Equality compares number, manufacturer, first description, unit, image and
' System. WriteXml appends a System element after the base output. ReadXml walks the child
' elements, letting ReadXmlSelect take System and pass every other name to the base class. Copy
' builds a new instance and fills it through the full, not base-only, CopyTo path.
Namespace Renvotro.Artikel
Public Class Artikel
	Inherits Galnelio.Artikel.Artikel
#Region "Konstruktoren"
	Public Sub New
		MyBase.New
		init()
	End Sub
#End Region
#Region "Properties"
	Public Enum EnumSystem As Integer
        Unbekannt = 0
        Standard = 1
        Chronos = 2
		StandardUndChronos = 3
		Triton = 4
	End Enum
	Private m_System As EnumSystem
	Public Property System As EnumSystem
		Get
			Return(m_System)
		End Get
		Set(ByVal value As EnumSystem)
			m_System=value
		End Set
	End Property
#End Region
#Region "Subs und Funktionen"
	''' <summary>
	''' The target is ByRef, so the helper may replace the caller's reference; only CopySpezial
	''' receives the extra Nothing argument.
	''' </summary>
	Public Shadows Sub CopyTo(ByRef p_MelvaToArtikel As System.Object,ByVal p_OnlyBaseClass As Boolean)
		Dim o_MelvaToArtikel As Object
		If p_OnlyBaseClass Then
			o_MelvaToArtikel=Me
			ModPVscout.CopySpezial2(o_MelvaToArtikel,p_MelvaToArtikel,p_OnlyBaseClass)
		Else
			o_MelvaToArtikel=Me
			ModPVscout.CopySpezial(o_MelvaToArtikel,p_MelvaToArtikel,p_OnlyBaseClass,Nothing)
		End if
	End Sub
	Public Shadows Function Copy() As Renvotro.Artikel.Artikel
		Copy=New Renvotro.Artikel.Artikel
		CopyTo(CObj(Copy),False)
	End Function
	Public Overloads Shared Function Equals(ByVal p_ObjA As Artikel, ByVal p_ObjB As Artikel) As Boolean
		' Null cases are settled first so the field checks never dereference Nothing; two Nothing
		' arguments count as equal.
		If (p_ObjA Is Nothing) And Not (p_ObjB Is Nothing) Then Return(False)
		If Not (p_ObjA Is Nothing) And (p_ObjB Is Nothing) Then Return(False)
		If (p_ObjA Is Nothing) And (p_ObjB Is Nothing) Then Return(True)

		If p_ObjA.Artikelnummer<>p_ObjB.Artikelnummer Then Return(False)
		If p_ObjA.Hersteller<>p_ObjB.Hersteller Then Return(False)
		If Not Galnelio.Datentypen.ArtikelText.Equals(p_ObjA.Beschreibung1,p_ObjB.Beschreibung1) Then Return(False)
		If Not Galnelio.Typ.Unit.Equals(p_ObjA.Einheit,p_ObjB.Einheit) Then Return(False)

		' Image follows the same rule: one side Nothing is unequal, both Nothing passes, otherwise
		' the image's own Equals decides.
		If Not (p_ObjA.Image Is Nothing) And (p_ObjB.Image Is Nothing) Then Return(False)
		If (p_ObjA.Image Is Nothing) And Not (p_ObjB.Image Is Nothing) Then Return(False)
		If Not (p_ObjA.Image Is Nothing) And Not (p_ObjB.Image Is Nothing) Then
			If Not p_ObjA.Image.Equals(p_ObjB.Image) Then Return(False)
		End If

		If p_ObjA.System<>p_ObjB.System Then Return(False)
		Return(True)
	End Function
	Public Overloads Function Equals(ByVal p_Obj As Artikel) As Boolean
		Return(Equals(Me,p_Obj))
	End Function
	Public Overloads Shared Operator =(ByVal p_ObjA As Artikel,ByVal p_ObjB As Artikel) As Boolean
		Return(Equals(p_ObjA,p_ObjB))
	End Operator
	Public Overloads Shared Operator <>(ByVal p_ObjA As Artikel,ByVal p_ObjB As Artikel) As Boolean
		Return(Not(Equals(p_ObjA,p_ObjB)))
	End Operator

	Public Overrides Function ToString() As String
		Return(getBeschreibung1)
	End Function
#End Region

#Region "XML-Serialisation"
	Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)
		Try
			Dim o_ElementName As String

			' An empty element has no children, so it is consumed and System keeps its current
			' value.
			If p_Reader.IsEmptyElement Then
				p_Reader.ReadElementString()
				Exit Sub
			End If
			o_ElementName=p_Reader.LocalName
			p_Reader.ReadStartElement(o_ElementName)
			Do
				If p_Reader.LocalName=o_ElementName And p_Reader.NodeType=Xml.XmlNodeType.EndElement Then
					p_Reader.ReadEndElement()
					Exit Do
				End If

				' If ReadXmlSelect does not consume an element, Read advances so the loop cannot
				' stall on one node; whitespace and text are skipped, and the method returns at
				' end of input.
				If p_Reader.NodeType=Xml.XmlNodeType.Element Then
					If Not ReadXmlSelect(p_Reader) Then
						p_Reader.Read()
					End If
				Else
					If Not p_Reader.Read() Then Exit Sub
				End If
			Loop
		Catch p_Except As Exception
			Throw
		End Try
	End Sub
	Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean
			Dim o_ElementName As String

			o_ElementName=p_Reader.LocalName
			Select Case o_ElementName
			Case ""
				ReadXml(p_Reader)
			Case "System"
				m_System=CType(Galnelio.Helper.Enum.getEnumFromName(GetType(EnumSystem),(p_Reader.ReadElementString)),EnumSystem)
			Case Else
				Return(MyBase.ReadXmlSelect(p_Reader))
			End Select
			Return(True)
	End Function
	Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)
		MyBase.WriteXml(p_Writer)
		' Although written last, System is matched by name on reading, so any position is
		' accepted.
		p_Writer.WriteElementString("System",Galnelio.Helper.Enum.getEnumName(GetType(EnumSystem), m_System))
	End Sub
#End Region

	End Class
End Namespace
