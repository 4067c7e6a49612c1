Namespace Galnelio.Typ
	Partial Public Class WechselrichterMontageort
		Implements System.Xml.Serialization.IXmlSerializable

		''' <summary>
		''' The three shared instances are the only values the rest of the program is meant to
		''' compare against. Equality is by text key, so an instance read from XML still matches one
		''' of them.
		''' </summary>
		Public Shared UNBEKANNT As WechselrichterMontageort
		Public Shared INDOOR As WechselrichterMontageort
		Public Shared OUTDOOR As WechselrichterMontageort

#Region "Enumeration Class (Berechnung ohne Variablenerzeugung)"
		Private m_TextKey As String

		Public Shared funcGetText As delegateGetText
		Public Delegate Function delegateGetText(ByVal p_index As String) As String

		''' <summary>
		''' Runs once, on first use of the class. funcGetText is public, so it can be replaced later
		''' to change how ToString resolves keys.
		''' </summary>
		Shared Sub New()
			UNBEKANNT = New WechselrichterMontageort(Sprache.WechselrichterMontageort_UNBEKANNT)
			INDOOR = New WechselrichterMontageort(Sprache.WechselrichterMontageort_INDOOR)
			OUTDOOR = New WechselrichterMontageort(Sprache.WechselrichterMontageort_OUTDOOR)
			funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
		End Sub

		''' <summary>
		''' Returns a new array on each call, in the order UNBEKANNT, INDOOR, OUTDOOR. Changing the
		''' array does not affect the shared fields.
		''' </summary>
		Public Shared Function getWRMontageort() As WechselrichterMontageort()
			Dim array(2) As WechselrichterMontageort
			array(0) = UNBEKANNT
			array(1) = INDOOR
			array(2) = OUTDOOR
			Return array
		End Function

		Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
			Try
				' A self-closing element is consumed without setting anything, so m_TextKey keeps
				' its previous value.
				If (reader.IsEmptyElement()) Then
					reader.ReadElementString()
				Else
					Dim currentPos As String = reader.LocalName
					reader.ReadStartElement(currentPos)
					While Not (reader.LocalName = currentPos And reader.NodeType = System.Xml.XmlNodeType.EndElement)
						' Whitespace, comments and other non-element nodes are stepped over. If
						' the reader runs out first, the method returns without reading the end
						' tag.
						If reader.NodeType <> Xml.XmlNodeType.Element Then
							If Not reader.Read() Then Return
							Continue While
						End If
						Select Case reader.LocalName
							Case "TextKey"
								m_TextKey = reader.ReadElementString()
							Case Else
								' Unknown child elements are consumed and discarded, so extra data
								' in the XML does not stop loading.
								reader.Skip()
						End Select
					End While
					reader.ReadEndElement()
				End If
			Catch ex As Exception
				Console.WriteLine("Exception:" + ex.Message + "" + ex.StackTrace)
				Throw
			End Try
		End Sub

		Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
			' Only the key is stored. The displayed text is looked up again through funcGetText
			' after loading.
			writer.WriteElementString("TextKey", m_TextKey)
		End Sub

		Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
			Return Nothing
		End Function

		Public Sub New()

		End Sub

#Region "IEquatable"
		''' <summary>
		''' Determines wheater two objects are equal
		''' </summary>
		''' <param name="objA">First Enumeration object</param>
		''' <param name="objB">Second Enumeration object</param>
		''' <returns>True if the objects are equal, False if not.</returns>
		Public Overloads Shared Function Equals(ByVal objA As WechselrichterMontageort, ByVal objB As WechselrichterMontageort) As Boolean
			If objA Is Nothing And objB Is Nothing Then Return True
			If Not objA Is Nothing And objB Is Nothing Then Return False
			If objA Is Nothing And Not objB Is Nothing Then Return False
			' This line is reached only when both objects are non-null.
			If objA.getKey() = objB.getKey() Then
				Return True
			End If
			Return False
		End Function

		Public Overloads Function Equals(ByVal objA As WechselrichterMontageort) As Boolean
			If objA Is Nothing And Me Is Nothing Then Return True
			If Not objA Is Nothing And Me Is Nothing Then Return False
			If objA Is Nothing And Not Me Is Nothing Then Return False
			If objA.getKey() = Me.getKey() Then
				Return True
			End If
			Return False
		End Function

		''' <summary>
		''' Determines wheater two objects are equal
		''' </summary>
		''' <param name="objA">First Enumeration object</param>
		''' <param name="objB">Second Enumeration object</param>
		''' <returns>True if the objects are equal, False if not.</returns>
		Public Shared Operator =(ByVal objA As WechselrichterMontageort, ByVal objB As WechselrichterMontageort) As Boolean
			Return Equals(objA, objB)
		End Operator

		''' <summary>
		''' Determines wheater two objects are not equal
		''' </summary>
		''' <param name="objA">First Enumeration object</param>
		''' <param name="objB">Second Enumeration object</param>
		''' <returns>True if the objects are not equal, False if not.</returns>
		Public Shared Operator <>(ByVal objA As WechselrichterMontageort, ByVal objB As WechselrichterMontageort) As Boolean
			Return Not Equals(objA, objB)
		End Operator

#End Region

		Public Function Copy() As WechselrichterMontageort
			Try
				Dim obj As New WechselrichterMontageort()
				' The copy is a separate object but compares equal to the source because only the
				' key is compared.
				obj.m_TextKey = Me.m_TextKey
				Return obj
			Catch ex As System.Exception
				Console.WriteLine("Exception:" & ex.Message & "" & ex.StackTrace)
				Return Nothing
			End Try
		End Function

		''' <summary>
		''' Gets the Key of the current unit.
		''' </summary>
		''' <returns>Key</returns>
		Public Function getKey() As String
			Return m_TextKey
		End Function

		''' <summary>
		''' Gets the Text of the current state.
		''' </summary>
		''' <returns>Current Text</returns>
		Public Overrides Function ToString() As String
			Return funcGetText(m_TextKey)
		End Function

#End Region

	End Class
End Namespace
