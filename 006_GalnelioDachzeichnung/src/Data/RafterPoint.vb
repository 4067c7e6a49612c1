' RafterPoint adds three integer ids (Modulfeld, rafter and roof beam) to the state it inherits
' from Item, and supports copying, XML reading and writing, and value equality. ReadXml walks the
' child elements and hands each one to ReadXmlSelect, which reads Selected and the three ids and
' passes any other name to the base class. WriteXml writes the base elements first and then
' Selected and the ids. Equality first requires the base comparison to pass and then compares the
' ids.
Imports System.Xml
Imports System.Xml.Schema

Namespace Data
    Partial Public Class RafterPoint
        Inherits Item
        Private m_ModulfeldId As Integer
        Private m_RafterId As Integer
        Private m_RoofbeamId As Integer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copy of p_RafterPoint.
        ''' </summary>
        Public Sub New(ByVal p_RafterPoint As RafterPoint)
            ' The base constructor copies the inherited state, and the three ids are then copied
            ' field by field.
            MyBase.New(p_RafterPoint)
            m_ModulfeldId = p_RafterPoint.m_ModulfeldId
            m_RafterId = p_RafterPoint.m_RafterId
            m_RoofbeamId = p_RafterPoint.m_RoofbeamId
        End Sub
        Public Overrides Function GetSchema() As XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub ReadXml(ByVal reader As XmlReader)
            Try
                ' An empty element such as <RafterPoint/> has no children, so it is consumed whole
                ' and every field keeps its current value.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If
                Dim sElement As String = reader.LocalName
                reader.ReadStartElement(sElement)
                ' Elements are dispatched by name, so their order in the XML does not matter.
                ' Text, whitespace and comments are passed over with Read. If the input ends
                ' early, the method returns without consuming an end tag.
                Do Until reader.LocalName = sElement And reader.NodeType = XmlNodeType.EndElement
                    If reader.NodeType = XmlNodeType.Element Then
                        If Not ReadXmlSelect(reader) Then
                            ' An element that no class claims is skipped along with its children,
                            ' so reading goes on past it.
                            reader.Skip()
                        End If
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                Loop
                reader.ReadEndElement()
            Catch ex As Exception
                Throw

            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal reader As XmlReader) As Boolean
            Dim sElement As String = reader.LocalName
            If sElement = "Selected" Then
                Selected = Helper.XML.XMLStringToBoolean(reader.ReadElementString(), False)

            ElseIf (sElement = "ModulfeldId") Then
                ' Text that is not a valid integer makes XmlConvert throw, and ReadXml passes the
                ' exception on to its caller.
                m_ModulfeldId = (XmlConvert.ToInt32(reader.ReadElementString()))

            ElseIf (sElement = "RafterId") Then
                m_RafterId = (XmlConvert.ToInt32(reader.ReadElementString()))

            ElseIf (sElement = "RoofbeamId") Then
                m_RoofbeamId = (XmlConvert.ToInt32(reader.ReadElementString()))

            Else
                ' The base result is returned as it is, so False from the base makes ReadXml skip
                ' the element.
                Return MyBase.ReadXmlSelect(reader)
            End If
            ' True tells ReadXml that the element has already been consumed and must not be
            ' skipped.
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            MyBase.WriteXml(writer)
            ' XmlConvert writes the lowercase "true" or "false" form.
            writer.WriteElementString("Selected", XmlConvert.ToString(Selected))
            writer.WriteElementString("ModulfeldId", XmlConvert.ToString(m_ModulfeldId))
            writer.WriteElementString("RafterId", XmlConvert.ToString(m_RafterId))
            writer.WriteElementString("RoofbeamId", XmlConvert.ToString(m_RoofbeamId))
        End Sub
        Public Property ModulfeldId() As Integer
            Get
                Return m_ModulfeldId
            End Get
            Set(ByVal value As Integer)
                m_ModulfeldId = value
            End Set
        End Property

        Public Property RafterId() As Integer
            Get
                Return m_RafterId
            End Get

            Set(ByVal value As Integer)
                m_RafterId = value
            End Set
        End Property

        Public Property RoofbeamId() As Integer
            Get
                Return m_RoofbeamId
            End Get

            Set(ByVal value As Integer)
                m_RoofbeamId = value
            End Set
        End Property

        Public Overrides Function Equals(ByVal p_Obj As Object) As Boolean
            ' This routes to the shared overload with Me as objA, so both ways of comparing give
            ' the same result.
            Return Equals(Me, p_Obj)
        End Function

        Public Shared Overloads Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            If Not Item.Equals(objA, objB) Then
                Return False
            End If
            If TypeOf (objA) Is RafterPoint Then
                Dim objARafterPoint As RafterPoint = CType(objA, RafterPoint)
                ' objB is cast without a type check, so CType throws InvalidCastException when
                ' objB is not a RafterPoint.
                Dim objBRafterPoint As RafterPoint = CType(objB, RafterPoint)
                If Not objARafterPoint.ModulfeldId = objBRafterPoint.ModulfeldId Then
                    Return False
                End If
                If Not objARafterPoint.RafterId = objBRafterPoint.RafterId Then
                    Return False
                End If

                If Not objARafterPoint.RoofbeamId = objBRafterPoint.RoofbeamId Then
                    Return False
                End If
                Return True
            End If
            ' When objA is not a RafterPoint, for example Nothing, only the base comparison
            ' decides the result.
            Return True
        End Function

        Public Shared Operator =(ByVal p_objA As RafterPoint, ByVal p_objB As RafterPoint) As Boolean
            ' The operators forward to the shared Equals, so a = b agrees with a.Equals(b).
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As RafterPoint, ByVal p_objB As RafterPoint) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator


        Public Overrides Function Clone() As Object
            ' Clone uses the copy constructor, so it returns a new RafterPoint with the same ids
            ' and base state.
            Return New RafterPoint(Me)
        End Function
    End Class
End Namespace
