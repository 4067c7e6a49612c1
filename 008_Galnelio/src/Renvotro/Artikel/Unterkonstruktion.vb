' Models an article kind with no fields of its own, so XML reading, writing, equality and copying
' all defer to the inherited article logic. ReadXml runs a loop over the child elements, and
' ReadXmlSelect claims only one element name, which it reads recursively through ReadXml. The =
' and <> operators both go through the shared Equals, which compares nothing beyond the base
' article.
Imports Galnelio.Helper

Namespace Renvotro.Artikel

Public Class Unterkonstruktion
    Inherits Artikel

    Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)

        Try

            If p_Reader.IsEmptyElement = True Then
                ' Dann ist der Knoten nicht geladen worden.
                p_Reader.ReadElementString()
                Return
            End If

            Dim Name As String = p_Reader.LocalName

            p_Reader.ReadStartElement(Name)

            ' The exit test needs both this element's name and an end tag, so the end tag of a
            ' differently named child does not stop the loop.
            Do Until (p_Reader.LocalName = Name) And (p_Reader.NodeType = Global.System.Xml.XmlNodeType.EndElement)

                If (p_Reader.NodeType = Global.System.Xml.XmlNodeType.Element) Then
                    If (ReadXmlSelect(p_Reader)) Then
                    Else
                        p_Reader.Skip()
                    End If
                Else
                    ' False from Read means the input ran out before the end tag, and the method
                    ' leaves without ReadEndElement.
                    If (p_Reader.Read() = False) Then
                        Return
                    End If
                End If
            Loop


            p_Reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try


    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean

        Select Case p_Reader.LocalName
            Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(190)
                ' Re-entering ReadXml reads this element with the same loop, so its children pass
                ' through ReadXmlSelect again.
                Me.ReadXml(p_Reader)

            Case Else
                ' Other names go to the base class, and a False result makes ReadXml skip the
                ' whole element.
                Return MyBase.ReadXmlSelect(p_Reader)
        End Select

        Return True

    End Function


    Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_Writer)
    End Sub


    Public Sub New()
        MyBase.New()
    End Sub

    Overloads Public Shared Function Equals(ByVal p_ObjA As Unterkonstruktion, ByVal p_ObjB As Unterkonstruktion) As Boolean
        ' The base article comparison alone decides the result.
        If (Not Galnelio.Artikel.Artikel.Equals(p_ObjA, p_ObjB)) Then Return False
        Return True
    End Function

    Public Overloads Function Equals(ByVal p_Obj As Unterkonstruktion) As Boolean
        Return Equals(Me, p_Obj)
    End Function
    ''' <summary>
    ''' Both operators call the shared Equals, so a = b and Not (a &lt;&gt; b) always give the same
    ''' answer.
    ''' </summary>
    Overloads Public Shared Operator =(ByVal p_ObjA As Unterkonstruktion, ByVal p_ObjB As Unterkonstruktion) As Boolean
        Return Equals(p_ObjA, p_ObjB)
    End Operator
    Overloads Public Shared Operator <>(ByVal p_ObjA As Unterkonstruktion, ByVal p_ObjB As Unterkonstruktion) As Boolean
        Return Not Equals(p_ObjA, p_ObjB)
    End Operator

    Public Shadows Function Copy() As Unterkonstruktion
        ' The clone comes entirely from the base copy logic and is converted to Unterkonstruktion
        ' on assignment.
        Dim myClone As Unterkonstruktion = MyBase.Copy
        Return myClone
    End Function

    Public Overrides Function ToString() As String
        Return Me.getBeschreibung1
    End Function

End Class

End Namespace
