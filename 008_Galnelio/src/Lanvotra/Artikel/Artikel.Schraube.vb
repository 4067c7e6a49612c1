' Screw article that adds one field, the screw type, to the base article and carries it through
' XML reading and writing, copying and equality. ReadXml walks the child elements up to the
' matching end tag and passes each one to ReadXmlSelect. ReadXmlSelect handles the screw-type tag
' itself and leaves every other tag to the base class. WriteXml writes the base content first,
' then the type.
Namespace Lanvotra.Artikel
	Public Class Schraube
		Inherits Galnelio.Artikel.Artikel

		#Region "CTOR"

#End Region

		#Region "XML Serialisierung"
		Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
			Dim END_TAG As String
			Try
				' An empty element has no children, so reading it consumes it and leaves the screw
				' type unchanged.
				If p_reader.IsEmptyElement Then
					p_reader.ReadElementString()
					Exit Sub
				End If
				' The loop ends at the end tag that carries this element's own name.
				END_TAG = p_reader.LocalName
				p_reader.ReadStartElement(END_TAG)
				Do
					If p_reader.LocalName = END_TAG And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
						Exit Do
					End If
					Select Case p_reader.NodeType
						Case Xml.XmlNodeType.Element
							If Not Me.ReadXmlSelect(p_reader) Then
								' Elements that no override claims are skipped whole, so the
								' reader still advances.
								p_reader.Skip()
							End If
						Case Else
							' Text, whitespace and comments are stepped over; if the stream ends
							' first, the method returns without reading an end element.
							If Not p_reader.Read Then
								Return
							End If
					End Select
				Loop
				p_reader.ReadEndElement()
			Catch ex As Exception
				Throw
			End Try
		End Sub

		Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
			Select Case p_reader.LocalName
				Case "UNBEKANNTER_TAG"
					' The children of this wrapper tag are read into this same object.
					Me.ReadXml(p_reader)
					Return True
				Case ProjektXMLKonstanten.XML_TAG_SCHRAUBENTYP
					m_Schraubentyp = Galnelio.Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString())
					Return True
				Case Else
					Return MyBase.ReadXmlSelect(p_reader)
			End Select
		End Function

		Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
			MyBase.WriteXml(p_writer)
			' Unbekannt is the first enum member and so the field's default, so leaving it out
			' still reads back as the same value.
			If Me.Schraubentyp = enumSchraubenTyp.Unbekannt Then
			Else
				p_writer.WriteElementString(ProjektXMLKonstanten.XML_TAG_SCHRAUBENTYP, Galnelio.Helper.Enum.getEnumName(GetType(enumSchraubenTyp), Me.Schraubentyp))
			End If
		End Sub
		#End Region

		#Region "Copy"
		Public Overridable Shadows Function Copy() As Schraube
			Try
				Dim objCopy As New Schraube
				Me.CopyTo(objCopy, False)
				Return objCopy
			Catch ex As Exception
				Console.WriteLine("Error: " & ex.Message & vbNewLine & ex.StackTrace)
				' Failures are only written to the console, and callers get Nothing.
				Return Nothing
			End Try
		End Function

		Public Overloads Sub CopyTo(ByRef p_obj As Object, onlyBaseClass As Boolean)
			Dim objCopy As Schraube
			objCopy = TryCast(p_obj, Schraube)
			' A target that is not a Schraube is left untouched, including its base fields.
			If Not objCopy Is Nothing Then
				MyBase.CopyTo(p_obj, onlyBaseClass)

				'Membervariablen
				objCopy.m_Schraubentyp = Me.m_Schraubentyp
			End If
		End Sub

		#End Region

		#Region "Equals"
		Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
			If p_objA Is Nothing And p_objB Is Nothing Then
				Return True
			End If
			If p_objA Is Nothing Then
				Return False
			End If
			If p_objB Is Nothing Then
				Return False
			End If
			If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
				Return False
			End If
			' object spezifische Vergleiche
			If p_objA.Schraubentyp <> p_objB.Schraubentyp Then Return False

			Return True
		End Function

		Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
			' Because Me is never Nothing, passing Nothing returns False.
			Return Equals(Me, p_obj)
		End Function
		#End Region

		#Region "Eigenschaften"

		Public Overrides Function ToString() As String
			Return MyBase.getBeschreibung1()
		End Function

		Public Enum enumSchraubenTyp
			Unbekannt
			HolzSchraube
			InbusSchraube
			Mutter
			SechskantSchraube
			SpezialSchraube
			SenkKopf
			Zylinderkopfschraube
			Betonschraube
		End Enum

		Private m_Schraubentyp As enumSchraubenTyp

		Public Property Schraubentyp() As enumSchraubenTyp
			Get
				Return m_Schraubentyp
			End Get
			Set(ByVal p_Wert As enumSchraubenTyp)
				m_Schraubentyp = p_Wert
			End Set
		End Property
		#End Region

	End Class
End Namespace
