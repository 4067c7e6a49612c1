' Holds the article options a project chose for its frame system, as four optional values, and
' moves them to and from XML through IXmlSerializable. WriteXml writes one child element for each
' value that is set and leaves the wrapping element to the caller. ReadXml enters the wrapping
' element, rebuilds each known child through that value's own ReadXml and leaves past the end tag.
' A value missing from the XML keeps whatever the instance held before reading, so reading into a
' fresh instance leaves it Nothing.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Obrotor.Ballastberechnung
    ''' <summary>
    ''' Die im Gestellsystem gewählten Artikeloptionen des Projekts
    ''' </summary>
    Public Class ArtikelOption
        Implements IXmlSerializable

        Public Property Typ As ArtikelVersion
        Public Property Sichtbereich As ArtikelVersion
        Public Property Version As ArtikelVersion
        Public Property IstVorgabeErzwingenATTIKA As Galnelio.Typ.Entscheidung

        ''' <summary>
        ''' Shallow copy: the copy and the original share the same ArtikelVersion and Entscheidung
        ''' objects.
        ''' </summary>
        Public Function Copy() As ArtikelOption
            Return CType(Me.MemberwiseClone(), ArtikelOption)
        End Function

        Public Function GetSchema() As Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest die Kindelemente des Elements, auf dem der Leser steht, und verlässt es.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            ' An empty wrapper such as <Option/> has no end tag, so the reader is only moved on
            ' and every property keeps its value.
            If reader.IsEmptyElement Then
                reader.Read()
                Return
            End If
            Dim l_element_name As String = reader.LocalName
            reader.ReadStartElement(l_element_name)
            ' Runs until the end tag of the wrapper itself. Each child's ReadXml must move the
            ' reader past its own element, or the loop stops advancing. Text and whitespace nodes
            ' are stepped over by the Read below, and unknown elements are skipped whole.
            Do Until reader.LocalName = l_element_name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "Typ"
                            Typ = New ArtikelVersion()
                            Typ.ReadXml(reader)
                        Case "Sichtbereich"
                            Sichtbereich = New ArtikelVersion()
                            Sichtbereich.ReadXml(reader)
                        Case "Version"
                            Version = New ArtikelVersion()
                            Version.ReadXml(reader)
                        Case "IstVorgabeErzwingenATTIKA"
                            IstVorgabeErzwingenATTIKA = New Galnelio.Typ.Entscheidung()
                            IstVorgabeErzwingenATTIKA.ReadXml(reader)
                        Case Else
                            reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    ' At the end of the input the method returns without reading an end tag.
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            schreibe(writer, "Typ", Typ)
            schreibe(writer, "Sichtbereich", Sichtbereich)
            schreibe(writer, "Version", Version)
            schreibe(writer, "IstVorgabeErzwingenATTIKA", IstVorgabeErzwingenATTIKA)
        End Sub

        ''' <summary>
        ''' Nothing writes no element at all, which ReadXml then treats as keeping the old value.
        ''' </summary>
        Private Shared Sub schreibe(ByVal writer As XmlWriter, ByVal p_Name As String, ByVal p_Wert As Galnelio.Typ.Base)
            If p_Wert Is Nothing Then Exit Sub
            writer.WriteStartElement(p_Name)
            p_Wert.WriteXml(writer)
            writer.WriteEndElement()
        End Sub

    End Class
End Namespace
