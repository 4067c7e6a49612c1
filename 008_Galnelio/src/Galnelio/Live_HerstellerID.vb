' Holds a pair of string values, HerstellerID and HerstellerName, and moves them to and from XML
' by implementing IXmlSerializable by hand. WriteXml emits the two values as child elements, and
' ReadXml reads them back by local name, so the element names in both methods must stay in step.
' The parameterless constructor starts both fields empty, and ReadXml leaves that value in place
' for any child that is missing. The shared builder fills a fixed list and hands it to the
' Serialisation helper, which stores it under the database path.
Imports Galnelio.Helper.XML

Namespace Galnelio
Partial Public Class Live_HerstellerID
    Implements System.Xml.Serialization.IXmlSerializable

    Private m_HerstellerID As String
    Private m_HerstellerName As String

    ''' <summary>
    ''' XML-Auslese-Routine
    ''' </summary>
    Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim p As String
        Dim S As String


        Try
            ' A self-closing element such as <Live_HerstellerID /> has no children, so it is
            ' consumed and both fields keep their current values.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            ' The wrapper's local name is kept so the loop can recognise its own closing tag and
            ' stop there without reading into the parent's content.
            p = reader.LocalName

            reader.ReadStartElement(p)

            Do

                ' Only an end tag with the wrapper's name ends the loop. For
                ' <X><HerstellerID>7</HerstellerID></X>, the first pass sets m_HerstellerID to 7,
                ' and the second pass finds </X>, consumes it and returns.
                If reader.LocalName = p And reader.NodeType = Xml.XmlNodeType.EndElement Then

                    reader.ReadEndElement()
                    Exit Sub

                End If

                If reader.NodeType = Xml.XmlNodeType.Element Then

                    S = reader.LocalName

                    If S = "HerstellerID" Then

                        m_HerstellerID = reader.ReadElementString()

                    ElseIf S = "HerstellerName" Then

                        m_HerstellerName = reader.ReadElementString()

                    Else 'Wenn Tag unbekannt dann weiterlesen

                        reader.ReadElementString()

                    End If

                Else

                    ' Text, whitespace and other non-element nodes are skipped one at a time. At
                    ' end of input, Read returns False and the loop ends without an end tag.
                    If Not reader.Read() Then

                        Exit Do

                    End If

                End If

            Loop


        Catch e As Exception
            ' Any failure is only written to the console and not rethrown, so the fields hold
            ' whatever was read before the error.
            Console.WriteLine("error while reading " & e.Message & e.StackTrace)
        End Try
    End Sub

    Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes only the children, because the caller writes the enclosing element. ReadXml expects
    ''' these same names.
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString("HerstellerID", m_HerstellerID)
        writer.WriteElementString("HerstellerName", m_HerstellerName)

    End Sub

    Public Sub New()
        MyBase.New()

        ' Empty strings rather than Nothing give WriteXml a defined value, and ReadXml a defined
        ' value when an element never appears.
        m_HerstellerID = String.Empty
        m_HerstellerName = String.Empty
    End Sub


    Public Property HerstellerID() As String
        Get
            Return m_HerstellerID
        End Get
        Set(ByVal value As String)
            m_HerstellerID = value

        End Set
    End Property

    Public Property HerstellerName() As String
        Get
            Return m_HerstellerName
        End Get
        Set(ByVal value As String)
            m_HerstellerName = value

        End Set
    End Property



    Public Function Copy(p_toCopy As Live_HerstellerID) As Live_HerstellerID
        ' Builds the new instance from the argument's values, not from Me's.
        Return New Live_HerstellerID(p_toCopy.HerstellerID, p_toCopy.m_HerstellerName)
    End Function

    Public Function Copy() As Live_HerstellerID

        Return New Live_HerstellerID(Me.m_HerstellerID, Me.m_HerstellerName)

    End Function

    Public Shared Function BuildLive_HerstellerIdDB() As Boolean

        Dim L As List(Of Live_HerstellerID)

        L = New List(Of Live_HerstellerID)
        L.Add(New Live_HerstellerID("1095", "1094"))

        L.Add(New Live_HerstellerID("1095", "1094"))

        L.Add(New Live_HerstellerID("1259", "1260"))
        L.Add(New Live_HerstellerID("1259", "1263"))

        L.Add(New Live_HerstellerID("1266", "1264"))

        L.Add(New Live_HerstellerID("1279", "1271"))
        L.Add(New Live_HerstellerID("1279", "1271"))
        L.Add(New Live_HerstellerID("1251", string.Empty))

        ' The same list goes to the helper twice, first with autodetect and then with xml as the
        ' serialisation type, both times with False as the last argument.
        Serialisation(Of List(Of Live_HerstellerID)).startSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), L, enumSerialisationType.autodetect, False)

        Serialisation(Of List(Of Live_HerstellerID)).startSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), L, enumSerialisationType.xml, False)

        ' True is returned on every path that reaches here.
        Return True


    End Function
End Class
End Namespace
