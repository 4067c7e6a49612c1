' Models one roof corner whose position is kept in millimetres and mirrored, in metres, as a point
' in the inherited corner list that the drawing and list view read. Writing XML emits the base
' item's elements followed by DirektePosition_mm_X and DirektePosition_mm_Y. Reading passes each
' child element through ReadXmlSelect, which hands unknown names to the base class, and then
' tidies zero points in the corner list. Equality, the = and <> operators and Clone build on the
' position together with the base item's equality.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface

Namespace Data
    Partial Public Class RoofPoint
        Inherits Item

        ''' <summary>
        ''' Position in millimetres; the property setter and ReadXmlSelect update only this field,
        ''' not the corner list filled by the constructor.
        ''' </summary>
        Private m_DirektePosition_mm As PointF

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' A roof corner at p_DirektePosition_mm.
        ''' </summary>
        Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_DirektePosition_mm As PointF)
            MyBase.New(p_ID, p_Name, Nothing)
            ' Example: (2500, 1200) mm becomes the list point (2.5, 1.2) m.
            m_DirektePosition_mm = p_DirektePosition_mm
            ' its corner, in m from the lower left, as the drawing (getBitmap) and the list view read it
            Me.ListeEckpunkteVonLinksUnten_m.Add(New PointF(p_DirektePosition_mm.X / 1000, p_DirektePosition_mm.Y / 1000))
        End Sub
#Region "Properties"
        Public Property DirektePosition_mm() As PointF
            Get
                Return m_DirektePosition_mm
            End Get
            Set(ByVal Value As PointF)
                m_DirektePosition_mm = Value
            End Set
        End Property
#End Region

#Region "XML Methods"
        Public Overrides Function GetSchema() As XmlSchema
            Return Nothing
        End Function
        Public Overrides Sub ReadXml(ByVal reader As XmlReader)
            ' Any error while reading is passed on to the caller.
            Try
                'Alte Liste löschen
                If ListeEckpunkteVonLinksUnten_m IsNot Nothing AndAlso ListeEckpunkteVonLinksUnten_m.Count > 0 Then
                    ListeEckpunkteVonLinksUnten_m.Clear()
                End If

                'empty element
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If


                'Read roof point
                Dim element = reader.LocalName
                ' Consumes the start tag and loops until the end tag with the same local name.
                ' Child elements that ReadXmlSelect does not claim are skipped whole, and other
                ' nodes are stepped over. Running out of input returns without reading an end tag.
                reader.ReadStartElement(element)
                While reader.LocalName <> element Or reader.NodeType <> XmlNodeType.EndElement
                    If reader.NodeType = XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(reader) Then
                            reader.Skip()
                        End If
                    Else
                        If Not reader.Read() Then
                            Return
                        End If
                    End If

                End While
                reader.ReadEndElement()
                ' Runs only when there are two or more corners and counts points at exactly (0,0).
                ' For example, [(0,0),(3,4),(0,0)] collapses to [(0,0)], while [(0,0),(3,4)] loses
                ' its one zero point and becomes [(3,4)].
                If ListeEckpunkteVonLinksUnten_m.Count > 1 Then
                    Dim dblLeerpunkte As Integer = 0
                    For Each B As PointF In ListeEckpunkteVonLinksUnten_m
                        If (B.X = 0) Then
                            If (B.Y = 0) Then

                                dblLeerpunkte += 1
                            End If
                        End If
                    Next
                    If dblLeerpunkte >= 2 Then

                        ListeEckpunkteVonLinksUnten_m.Clear()
                        ListeEckpunkteVonLinksUnten_m.Add(New PointF(0, 0))
                    ElseIf dblLeerpunkte = 1 Then
                        If ListeEckpunkteVonLinksUnten_m.Count >= 2 Then
                            ListeEckpunkteVonLinksUnten_m.Remove(New PointF(0, 0))

                        End If
                    End If

                End If
            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            MyBase.WriteXml(writer)
            ' XmlConvert writes culture-invariant numbers, matching the XmlConvert.ToSingle calls
            ' in ReadXmlSelect.
            writer.WriteElementString(NameOf(DirektePosition_mm) & "_X", XmlConvert.ToString(m_DirektePosition_mm.X))
            writer.WriteElementString(NameOf(DirektePosition_mm) & "_Y", XmlConvert.ToString(m_DirektePosition_mm.Y))
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                ' Returns True for both position elements; any other name goes to the base class,
                ' and a False from there makes ReadXml skip the element.
                Case NameOf(DirektePosition_mm) & "_X" : m_DirektePosition_mm.X = XmlConvert.ToSingle(p_reader.ReadElementString())
                Case NameOf(DirektePosition_mm) & "_Y" : m_DirektePosition_mm.Y = XmlConvert.ToSingle(p_reader.ReadElementString())
                Case Else : Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function
#End Region

        Public Overrides Function Equals(ByVal p_Obj As Object) As Boolean
            ' Passes the argument as objA, so the RoofPoint type test in the shared Equals applies
            ' to the other object, not to Me.
            Return Equals(p_Obj, Me)
        End Function

        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            Dim p_objA As RoofPoint
            Dim p_objB As RoofPoint

            ' Base item equality decides first; when objA is not a RoofPoint, the pair counts as
            ' equal on that result alone.
            If Not Item.Equals(objA, objB) Then Return False

            If TypeOf objA Is RoofPoint Then
                p_objA = objA
            Else
                Return True
            End If

            p_objB = objB

            ' PointF equality compares X and Y exactly, with no tolerance.
            If Not p_objA.DirektePosition_mm.Equals(p_objB.DirektePosition_mm) Then Return False

            Return True
        End Function

        Public Shared Operator =(ByVal p_objA As RoofPoint, ByVal p_objB As RoofPoint) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As RoofPoint, ByVal p_objB As RoofPoint) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function Clone() As Object
            Dim r As RoofPoint
            ' Built through the constructor, so the copy's corner list holds only the converted
            ' position, whatever the original's list contains.
            r = New RoofPoint(Me.ID, Me.Name, Me.DirektePosition_mm)
            Return r
        End Function
        Public Overloads Function toListViewItem() As ListViewItem
            Dim lvItem As ListViewItem
            Dim M_ID As Integer

            M_ID = Me.ID
            lvItem = New ListViewItem(M_ID.ToString)
            ' Shows the first corner in metres, so the corner list needs at least one entry here.
            lvItem.SubItems.Add(ListeEckpunkteVonLinksUnten_m(0).X.ToString)
            lvItem.SubItems.Add(ListeEckpunkteVonLinksUnten_m(0).Y.ToString)
            Return lvItem
        End Function

    End Class
End Namespace
