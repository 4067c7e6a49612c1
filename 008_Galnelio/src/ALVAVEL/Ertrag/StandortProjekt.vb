' Converts a project holding a list of Rohdaten entries to and from XML through IXmlSerializable.
' The root element carries Produkt, XmlRevision and Version as attributes. Inside it, a
' "p_Version" wrapper element holds the entries, and each entry reads and writes itself.
Imports System.Xml.Serialization
Imports System.Xml

Namespace ALVAVEL.Ertrag

    Public Class StandortProjekt
        Implements IXmlSerializable

#Region "Felder"
        Public Property Produkt As String
        Public Property XmlRevision As Integer
        Public Property Version As System.Version
        Public Property RohdatenListe As List(Of Rohdaten)
#End Region

#Region "Konstruktor"
        Public Sub New()
            Produkt = String.Empty
            XmlRevision = 1
            Version = New System.Version("1.3.22072.0")
            RohdatenListe = New List(Of Rohdaten)
        End Sub
#End Region

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Throw New NotImplementedException()
        End Function

        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml
            ' The root name is taken before ReadStartElement moves the reader, so the loop can
            ' recognise the matching end tag.
            Dim rootUpDepth As Object = p_reader.Name
            Dim d As Object
            Dim element As String

            Me.Produkt = p_reader.GetAttribute("Produkt")
            ' XmlConvert.ToInt32 and the Version constructor throw if an attribute is missing or
            ' malformed.
            Me.XmlRevision = XmlConvert.ToInt32(p_reader.GetAttribute("XmlRevision"))
            Me.Version = New System.Version(p_reader.GetAttribute("Version"))
            p_reader.ReadStartElement(rootUpDepth)

            Do Until p_reader.LocalName.Equals(rootUpDepth) AndAlso p_reader.NodeType = System.Xml.XmlNodeType.EndElement
                element = p_reader.LocalName
                Select Case element
                    Case "p_Version"
                        If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                            ' Opening the wrapper starts a fresh list, so any entries read before
                            ' it are discarded.
                            Me.RohdatenListe = New List(Of Rohdaten)
                        End If
                        p_reader.Read()

                    Case "Rohdaten"
                        If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                            d = New Rohdaten
                            ' The call is late-bound through Object. After the entry reads itself,
                            ' the reader advances one more node.
                            d.ReadXml(p_reader)
                            Me.RohdatenListe.Add(d)
                            p_reader.Read()
                        End If

                    Case Else
                        ' Whitespace, end tags and unknown nodes are passed over one node at a
                        ' time.
                        p_reader.Read()

                End Select
            Loop

        End Sub

        Public Sub WriteXml(ByVal p_Writer As XmlWriter) Implements IXmlSerializable.WriteXml
            p_Writer.WriteAttributeString("Produkt", Me.Produkt)
            p_Writer.WriteAttributeString("XmlRevision", XmlConvert.ToString(Me.XmlRevision))
            p_Writer.WriteAttributeString("Version", Me.Version.ToString())

            ' This wrapper name must match the "p_Version" case in ReadXml.
            p_Writer.WriteStartElement("p_Version")
            For Each r As Object In Me.RohdatenListe
                r.WriteXml(p_Writer)
            Next

            p_Writer.WriteEndElement()

        End Sub

    End Class

End Namespace
