' Describes a support article that keeps all of its data in the base support type and adds its own
' XML reading, copying and comparison hooks. ReadXml walks the child elements, and ReadXmlSelect
' passes every named element on to the base class. WriteXml writes only the base content. Copy
' builds a new instance through the copy constructor. The = and <> operators both route through
' the shared Equals, which defers to the base class's inequality operator.
Namespace MiveTro.Artikel
    Public Class Stuetze
        Inherits PVscout.Artikel.Stuetzen

        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' An empty element is consumed in one step and leaves the object unchanged.
                If p_reader.IsEmptyElement = False Then
                    Dim strValue As String = p_reader.LocalName
                    p_reader.ReadStartElement(strValue)
                    ' Each child element goes to ReadXmlSelect. Children it does not claim are
                    ' skipped whole, so the reader always moves forward. The loop ends at this
                    ' element's own end tag or at the end of the input.
                    While True
                        If p_reader.NodeType = Xml.XmlNodeType.Element Then
                            If Me.ReadXmlSelect(p_reader) = False Then
                                p_reader.Skip()
                            End If
                        ElseIf p_reader.LocalName = strValue And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                            p_reader.ReadEndElement()
                            Exit While
                        ElseIf p_reader.Read Then
                            'no need for any other action
                        Else
                            Exit While
                        End If
                    End While

                Else
                    p_reader.ReadElementString()
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' No element name is handled here, so for any named element the result is whatever the
        ''' base class returns; False makes ReadXml skip that element.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case ""
                    Me.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)
        End Sub


        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Both copy constructors hand the source to the base constructor, which holds all the
        ''' state, since this class declares no fields.
        ''' </summary>
        Public Sub New(ByVal p_Stuetze As Stuetze)
            MyBase.New(p_Stuetze)
        End Sub
        Public Sub New(ByVal p_Base As PVscout.Artikel.Stuetzen)
            MyBase.New(p_Base)
        End Sub


        ''' <summary>
        ''' Returned as Object to match the overridden signature, so callers cast it back to
        ''' Stuetze.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New Stuetze(Me)
        End Function

        Public Overloads Function Equals(ByVal p_obj As Stuetze) As Boolean
            Return Stuetze.Equals(Me, p_obj)
        End Function
        Public Overloads Shared Function Equals(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            ' Casting both sides to the base type makes this use the base class's <> operator
            ' rather than the ones declared below, which call this method and would recurse
            ' without end.
            If CType(p_objA, PVscout.Artikel.Stuetzen) <> CType(p_objB, PVscout.Artikel.Stuetzen) Then Return False

            Return True
        End Function
        ''' <summary>
        ''' Both operators go through the shared Equals, so their null handling and comparison rules
        ''' are exactly those of the base operator.
        ''' </summary>
        Public Shared Operator =(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            Return Stuetze.Equals(p_objA, p_objB)
        End Operator
        Public Shared Operator <>(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            Return Not Stuetze.Equals(p_objA, p_objB)
        End Operator
    End Class
End Namespace
