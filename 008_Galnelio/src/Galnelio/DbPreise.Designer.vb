Namespace Galnelio
Partial Public Class DbPreise
	Implements System.Xml.Serialization.IXmlSerializable


#Region "IXmlSerialization"

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Dim wrapperElement As String
        Dim elementname As String

        Try

            If reader.IsEmptyElement Then

                reader.ReadElementString()
                Exit Sub

            End If

            wrapperElement = reader.LocalName
            reader.ReadStartElement( wrapperElement )

            Do Until ( reader.LocalName = wrapperElement And reader.NodeType = Xml.XmlNodeType.EndElement )

                If reader.NodeType = Xml.XmlNodeType.Element Then

                    elementname = reader.LocalName

                    Select Case elementname

                        Case "Artikelnummer"

                            m_Artikelnummer = reader.ReadElementString

                        Case "Preis"

                            Dim preisText As String = reader.ReadElementString
                            Try
                                m_Preis = System.Xml.XmlConvert.ToDecimal( preisText )
                            Catch fe As FormatException
                                m_Preis = CDec( preisText )
                            End Try

                        Case Else

                            reader.ReadElementString()

                    End Select

                Else

                    If reader.Read( ) = False Then
                        Exit Sub
                    End If

                End If

            Loop

            reader.ReadEndElement( )


        Catch ex As Exception

            Console.WriteLine( "Ein Fehler ist aufgetreten, der ignoriert wird. " + ex.Message + vbCrLf + ex.StackTrace  )

        End Try


    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema

        Return Nothing

    End Function

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        writer.WriteElementString("Artikelnummer", m_Artikelnummer)
        writer.WriteElementString("Preis", System.Xml.XmlConvert.ToString(m_Preis))

    End Sub

#End Region

End Class
End Namespace
