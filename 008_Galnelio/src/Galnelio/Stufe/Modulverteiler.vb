' Holds a Modulverteiler article inside a Stufe and moves it between XML, copies and the Auslegung
' model. ReadXml hands a "Basis" child to the base class and a "Modulverteiler" child to a new
' article, while WriteXml emits the base content first and then wraps the article in a
' "Modulverteiler" element, so the two mirror each other. Equals and Copy work on the article and
' Anzahl, and KonvertiereZuMVS transfers both to the design-side stage.
Imports Galnelio.Serialisation

Namespace Galnelio.Stufe
Partial Public Class Modulverteiler
	Inherits Stufe


	Private m_Modulverteiler As Artikel.Modulverteiler

	Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
		Return Nothing
	End Function

	Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)
		Try
			' An empty element is consumed here and leaves every field unchanged.
			If reader.IsEmptyElement = True Then
				reader.ReadElementString()
				Return
			End If
			Dim StartElement As String = reader.LocalName
			reader.ReadStartElement(StartElement)
			' Walks the children until the closing tag whose name matches the opening one;
			' unrecognised elements are skipped whole.
			While Not (reader.LocalName = StartElement And reader.NodeType = Xml.XmlNodeType.EndElement)
				If reader.NodeType = Xml.XmlNodeType.Element Then
					Select Case reader.LocalName
						Case "Basis"
							MyBase.ReadXml(reader)
						Case "Modulverteiler"
							m_Modulverteiler = New Artikel.Modulverteiler
							m_Modulverteiler.ReadXml(reader)
						Case Else
							reader.Skip()
					End Select
				Else
					' Text, whitespace and comment nodes are stepped over; running out of input
					' ends reading without consuming the end tag.
					If Not reader.Read() Then Return
				End If
			End While
			reader.ReadEndElement()
		Catch ex As Exception
			' Errors are printed and swallowed, so fields read before the failure stay set.
			System.Console.WriteLine(My.Resources.Strings.TypeFormatFehler & ex.Message & My.Resources.Strings.StackTrace & ex.StackTrace)
		End Try
	End Sub

	Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

		MyBase.WriteXml(writer)

		If m_Modulverteiler IsNot Nothing Then
			writer.WriteStartElement("Modulverteiler")
			m_Modulverteiler.WriteXml(writer)
			writer.WriteEndElement()
		End If
	End Sub


	Public Shared Shadows Function Equals(objA As Modulverteiler, objB As Modulverteiler) As Boolean
		If objA Is Nothing And Not objB Is Nothing Then Return False
		If Not objA Is Nothing And objB Is Nothing Then Return False
		If objA Is Nothing And objB Is Nothing Then Return True
		If objA.Modulverteiler Is Nothing And Not objB.Modulverteiler Is Nothing Then Return False
		If Not objA.Modulverteiler Is Nothing And objB.Modulverteiler Is Nothing Then Return False
		' When both articles are Nothing, the stages count as equal before Anzahl is compared.
		If objA.Modulverteiler Is Nothing And objB.Modulverteiler Is Nothing Then Return True

		If Not Artikel.Modulverteiler.Equals(objA.Modulverteiler, objB.Modulverteiler) Then Return False

		If Not objA.Anzahl = objB.Anzahl Then Return False
		Return True

	End Function

	''' <summary>
	''' Copy this Stufe
	''' </summary>
	Public Shadows Function Copy() As Modulverteiler
		Try
			If Me Is Nothing Then Return Nothing
			Return New Modulverteiler(Me.Modulverteiler, Me.Anzahl)
		Catch ex As Exception
			System.Console.WriteLine(My.Resources.Strings.TypeFormatFehler & ex.Message & My.Resources.Strings.StackTrace & ex.StackTrace)
		End Try
		Return Nothing
	End Function

#Region "Properties"

	Public Property Modulverteiler() As Artikel.Modulverteiler
		Get
			Return m_Modulverteiler
		End Get
		Set(value As Artikel.Modulverteiler)
			m_Modulverteiler = value
		End Set
	End Property

#End Region

#Region "Convert"

	''' <summary>
	''' Konvertiert diese Instanz zur Auslegungsinstanz
	''' </summary>
	Public Function KonvertiereZuMVS() As Auslegung.Stufe.Modulverteiler
		Dim StufeMVS As New Auslegung.Stufe.Modulverteiler

		StufeMVS.Anzahl = Me.Anzahl
		' The same article reference is assigned, so both stages share one article object.
		StufeMVS.Modulverteiler = Me.Modulverteiler
		Return StufeMVS
	End Function

#End Region

End Class
End Namespace
