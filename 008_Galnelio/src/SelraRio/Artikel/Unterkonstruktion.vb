' Models a complete mounting structure as an article that adds no fields of its own and reuses the
' base article's XML, copy and equality logic. ReadXml walks the child elements and sends each one
' to ReadXmlSelect, which unwraps a nested Unterkonstruktion element into this object and leaves
' everything else to the base class. Construction runs init on the new instance through
' Initialisieren.
Imports Galnelio.Lizenz


Namespace SelraRio.Artikel

    ''' <summary>
    ''' Klasse für Komplettunterkonstrukiton. Dazu gehören die Klammern. Rail. Stützen. etc...
    ''' </summary>
    Partial Public Class Unterkonstruktion
        Inherits Galnelio.Artikel.Artikel

        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

            Try
                ' A self-closing element has nothing to read, so it is consumed and the object
                ' keeps the values it already holds.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                Dim l_name As String = p_reader.LocalName
                p_reader.ReadStartElement(l_name)

                While Not (p_reader.LocalName = l_name And p_reader.NodeType = Xml.XmlNodeType.EndElement)

                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        If Not ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    Else
                        ' At the end of the input Read returns False, and the method returns
                        ' without reading an end tag.
                        If Not p_reader.Read() Then
                            Return
                        End If
                    End If

                End While

                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try

        End Sub
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim l_name As String

            l_name = p_reader.LocalName

            ' A nested element of the same name is merged into this object by recursion rather
            ' than read as a separate object.
            If l_name = "Unterkonstruktion" Then
                ReadXml(p_reader)
                Return True
            End If

            Return MyBase.ReadXmlSelect(p_reader)

        End Function
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)


            ' Nothing of its own is written, so the output is exactly the base article's.
            MyBase.WriteXml(p_writer)

        End Sub



        Public Sub New()
            MyBase.New()
            ' Runs after the base constructor has finished, so init works on a fully built base
            ' object.
            Initialisieren(Me)

        End Sub


        Overloads Shared Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean

            ' Equality depends entirely on the base article comparison, because this class holds
            ' no extra state.
            If Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) Then
                Return False
            End If

            Return True

        End Function
        Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
            Return (Me = p_obj)
        End Function
        Public Shared Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean

            Return Unterkonstruktion.Equals(p_objA, p_objB)
        End Operator
        Public Shared Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Not (p_objA = p_objB)

        End Operator

        Overloads Function Copy() As Unterkonstruktion
            ' DirectCast throws InvalidCastException if the base copy returns anything other than
            ' an Unterkonstruktion instance.
            Dim l_new As Unterkonstruktion = DirectCast(MyBase.Copy, Unterkonstruktion)
            Return l_new

        End Function

        ' Aus den Aufrufern: setzt die Werte des neuen Artikels (wie init des Artikels).
        Private Shared Sub Initialisieren(ByVal p_Unterkonstruktion As Unterkonstruktion)
            p_Unterkonstruktion.init()
        End Sub

    End Class
End Namespace
