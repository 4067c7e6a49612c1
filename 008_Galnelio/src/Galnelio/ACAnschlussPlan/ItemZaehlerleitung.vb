' Keeps the fuse rating and fuse type of a meter line on top of the cable data held by the base
' Item, and moves them to and from XML. ReadXml walks the child elements, passes an "Item" child
' to the base reader and fills the two fuse fields from their own children. WriteXml lets the base
' write first and then appends both fuse elements. Equals compares the base cable values and both
' fuse fields, and Copy builds a new instance from the same values.
Option Strict Off

Imports System.Xml
Imports Galnelio.Typ

Namespace Galnelio.ACAnschlussPlan

	''' <summary>
	''' Beinhaltet die Daten zum Objekt ItemZaehlerleitung.
	''' </summary>
	Public Class ItemZaehlerleitung
		Inherits Item

		Private m_SicherungStufe As Decimal
		Private m_SicherungArt As Sicherungstyp

		Public Property SicherungStufe() As Decimal
			Get
				Return m_SicherungStufe
			End Get
			Set(ByVal value As Decimal)
				m_SicherungStufe = value
			End Set
		End Property

		Public Property SicherungArt() As Sicherungstyp
			Get
				Return m_SicherungArt
			End Get
			Set(ByVal value As Sicherungstyp)
				m_SicherungArt = value
			End Set
		End Property


#Region " XML "

		Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
			Return Nothing
		End Function

		Public Overrides Sub ReadXml(ByVal reader As XmlReader)
			Dim NodeOuter As String = Nothing
			Dim ParameterValue As String = Nothing
			Try
				'Daten auslesen
				If Not reader.IsEmptyElement Then
					'Name lesen
					NodeOuter = reader.LocalName
					'InnerString lesen
					reader.ReadStartElement(NodeOuter)
					' Children are read until the end tag whose name was stored on entry. Every
					' branch must move the reader forward, or this loop never ends.
					While Not (reader.LocalName = NodeOuter And reader.NodeType = XmlNodeType.EndElement)
						If reader.NodeType = XmlNodeType.Element Then
							'Wert lesen
							ParameterValue = reader.LocalName
							Select Case ParameterValue
								Case "Item"
									MyBase.ReadXml(reader)
								Case "SicherungStufe"
									' XmlConvert parses independently of culture, so a value
									' written as "16.5" by WriteXml reads back the same in any
									' locale. Text that is not a number throws and is rethrown
									' below.
									m_SicherungStufe = XmlConvert.ToDecimal(reader.ReadElementString())
								Case "SicherungArt"
									' A new instance is created before reading, so an earlier
									' value is not reused.
									m_SicherungArt = New Sicherungstyp
									m_SicherungArt.ReadXml(reader)
								Case Else
									' Unknown elements are skipped. They must hold only text,
									' otherwise ReadElementString throws and reading stops.
									reader.ReadElementString()
							End Select
						ElseIf Not reader.Read() Then
							' Read skips text, whitespace and other nodes that are not elements.
							' If the input ends before the end tag, reading stops here without
							' consuming an end element.
							Exit Sub
						End If
					End While
					'Lesen von InnerString abschliessen
					reader.ReadEndElement()
				Else
					' An empty element such as <ItemZaehlerleitung/> is consumed whole, and every
					' field keeps its current value.
					reader.ReadElementString()
				End If
			Catch ex As Exception
				' Read errors are logged and passed on to the caller.
				Console.WriteLine("ItemZaehlerleitung.ReadXml" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
				Throw
			End Try
		End Sub

		Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
			MyBase.WriteXml(writer)
			'SicherungStufe
			writer.WriteElementString("SicherungStufe", XmlConvert.ToString(m_SicherungStufe))
			'SicherungArt
			writer.WriteStartElement("SicherungArt")
			' With no fuse type set, SCHMELZSICHERUNG is stored in the field itself, so writing
			' changes the object and later comparisons see that value.
			If m_SicherungArt Is Nothing Then
				m_SicherungArt = New Sicherungstyp
				m_SicherungArt = Sicherungstyp.SCHMELZSICHERUNG
			End If
			m_SicherungArt.WriteXml(writer)
			writer.WriteEndElement()
		End Sub

#End Region


#Region " Gleichheit "

		Public Overloads Function Equals(ByVal obj As ItemZaehlerleitung) As Boolean
			Return Equals(Me, obj)
		End Function

		''' <summary>
		''' Two Nothing arguments count as equal, and Nothing against an object counts as unequal.
		''' Otherwise the checks run in order and stop at the first value that differs.
		''' </summary>
		Public Overloads Shared Function Equals(ByVal objA As ItemZaehlerleitung, ByVal objB As ItemZaehlerleitung) As Boolean
			If (objA Is Nothing And objB Is Nothing) Then
				Return True
			ElseIf (objA IsNot Nothing And objB Is Nothing) Then
				Return False
			ElseIf (objA Is Nothing And objB IsNot Nothing) Then
				Return False
			ElseIf objA.ID <> objB.ID Then
				Return False
			ElseIf Not Typ.Kabelmaterial.Equals(objA.KabelMaterial, objB.KabelMaterial) Then
				Return False
			ElseIf Not Typ.KabelVerlegeart.Equals(objA.KabelVerlegeart, objB.KabelVerlegeart) Then
				Return False
			ElseIf objA.KabelLaenge_m <> objB.KabelLaenge_m Then
				Return False
			ElseIf objA.KabelQuerschnitt_qmm <> objB.KabelQuerschnitt_qmm Then
				Return False
			ElseIf objA.Spannungsabfall_prozent <> objB.Spannungsabfall_prozent Then
				Return False
			ElseIf objA.SicherungStufe <> objB.SicherungStufe Then
				Return False
			ElseIf objA.SicherungArt <> objB.SicherungArt Then
				Return False
			Else
				Return True
			End If
		End Function

#End Region


#Region " Kopie "

		Public Overloads Function Copy() As ItemZaehlerleitung
			Dim copyItemZaehlerleitung As New ItemZaehlerleitung
			copyItemZaehlerleitung.KabelLaenge_m = KabelLaenge_m
			copyItemZaehlerleitung.KabelQuerschnitt_qmm = KabelQuerschnitt_qmm
			copyItemZaehlerleitung.Spannungsabfall_prozent = Spannungsabfall_prozent
			copyItemZaehlerleitung.ID = ID
			' KabelMaterial and KabelVerlegeart are duplicated through their own Copy, so both
			' must be set before Copy is called.
			copyItemZaehlerleitung.KabelMaterial = KabelMaterial.Copy()
			copyItemZaehlerleitung.KabelVerlegeart = KabelVerlegeart.Copy()
			copyItemZaehlerleitung.SicherungStufe = SicherungStufe
			copyItemZaehlerleitung.SicherungArt = SicherungArt
			Return copyItemZaehlerleitung
		End Function

#End Region

	End Class

End Namespace
