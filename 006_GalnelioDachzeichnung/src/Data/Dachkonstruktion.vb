' A roof-construction item that extends Item with one construction kind. The kind is stored as a
' child element after the base item's XML content and is read back by matching local element
' names. Two items are equal when the base comparison passes and their kinds are equal. The item
' counts as horizontal or vertical by comparing the sides of its millimetre outline's bounding
' box. ReadXml walks the child elements and passes each to ReadXmlSelect, which claims the kind
' element and hands any other element to the base class.
Namespace Data
    Partial Public Class Dachkonstruktion
        Inherits Item

#Region "Eigenschaften"
        Private m_ArtDerDachkonstruktion As Galnelio.Typ.Dachkonstruktion

        Public Property ArtDerDachkonstruktion As Galnelio.Typ.Dachkonstruktion
            Get
                Return m_ArtDerDachkonstruktion
            End Get
            Set(value As Galnelio.Typ.Dachkonstruktion)
                m_ArtDerDachkonstruktion = value
            End Set
        End Property
#End Region


#Region "XML"
        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' An empty element is consumed whole. Otherwise child nodes are read until the matching
        ''' end tag. If the reader runs out of nodes first, the method returns without reading an
        ''' end element.
        ''' </summary>
        Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)
            Try
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                Else
                    Dim nodeName = reader.LocalName

                    reader.ReadStartElement(nodeName)

                    While Not (reader.LocalName = nodeName And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                        ' Text, whitespace and comment nodes are stepped over one at a time, so
                        ' only elements reach ReadXmlSelect.
                        If reader.NodeType <> System.Xml.XmlNodeType.Element Then
                            If reader.Read() Then Continue While
                            Return
                        End If
                        ' True means the element was consumed, so Skip must not run; calling it
                        ' then would drop the following sibling. Elements nobody claims are
                        ' skipped with their whole subtree.
                        If Me.ReadXmlSelect(reader) Then Continue While
                        reader.Skip()
                    End While

                    reader.ReadEndElement()
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(reader As System.Xml.XmlReader) As Boolean
            Dim nodeName = reader.LocalName

            If nodeName = Get_XMLNode.Dachkonstruktion Then
                ' A fresh instance is filled from the element. If no entry of Values equals it,
                ' the If below keeps this freshly read instance.
                m_ArtDerDachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                m_ArtDerDachkonstruktion.ReadXml(reader)
                ' The kind read is the shared value of the same key, as the drawing's getters compare it by reference
                ' (getVertikaleDK: Is SPARRENDACH).
                m_ArtDerDachkonstruktion = If(Galnelio.Typ.Dachkonstruktion.Values.FirstOrDefault(Function(w) w = m_ArtDerDachkonstruktion), m_ArtDerDachkonstruktion)
                Return True
            End If

            Return MyBase.ReadXmlSelect(reader)
        End Function

        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)
            ' With no kind set, no element is written, so reading the XML back leaves the field
            ' unassigned by this element.
            If m_ArtDerDachkonstruktion Is Nothing Then Return
            writer.WriteStartElement(Get_XMLNode.Dachkonstruktion)
            m_ArtDerDachkonstruktion.WriteXml(writer)
            writer.WriteEndElement()

        End Sub

#End Region


#Region "Konstruktor"
        Public Sub New(p_ID As Integer, p_Name As String, p_Eckpunkte As List(Of Drawing.PointF), p_ArtDerDachkonstruktion As Galnelio.Typ.Dachkonstruktion)
            MyBase.New(p_ID, p_Name, p_Eckpunkte)

            ArtDerDachkonstruktion = p_ArtDerDachkonstruktion

        End Sub

        ''' <summary>
        ''' Copy of p_Dachkonstruktion.
        ''' </summary>
        Public Sub New(ByVal p_Dachkonstruktion As Dachkonstruktion)
            MyBase.New(p_Dachkonstruktion)
            ' The copy refers to the same kind object as the source rather than a new one.
            m_ArtDerDachkonstruktion = p_Dachkonstruktion.m_ArtDerDachkonstruktion
        End Sub


#End Region

#Region "Operatoren"
        ''' <summary>
        ''' The base comparison decides alone unless objA is a Dachkonstruktion; only then are the
        ''' two kinds compared as well.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            If Not Item.Equals(objA, objB) Then
                Return False
            End If

            If Not TypeOf objA Is Dachkonstruktion Then
                Return True
            End If

            Dim tmpObjectA As Dachkonstruktion = DirectCast(objA, Dachkonstruktion)
            Dim tmpObjectB As Dachkonstruktion = DirectCast(objB, Dachkonstruktion)

            If Galnelio.Typ.Base.Equals(tmpObjectA.ArtDerDachkonstruktion, tmpObjectB.ArtDerDachkonstruktion) Then
                Return True
            End If

            Return False

        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Delegates to the shared overload with Me as objA, so the kind is compared only when
            ' Me passes the type check.
            Return Equals(Me, obj)
        End Function

        Public Overloads Shared Operator =(p_objA As Dachkonstruktion, p_objB As Dachkonstruktion) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(p_objA As Dachkonstruktion, p_objB As Dachkonstruktion) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function Clone() As Object
            ' Built through the copy constructor, so the kind object is shared with the clone.
            Return New Dachkonstruktion(Me)
        End Function

#End Region

#Region "Properties"
        ''' <summary>
        ''' Strictly wider than high. For example, 400 × 300 bounds give True here and False in
        ''' IstVertikal, while 300 × 300 bounds give False in both.
        ''' </summary>
        Public Function istHorizontal() As Boolean
            Dim tmpOS_B As RectangleF = Me.GetGraphicsPath_mm.GetBounds
            If tmpOS_B.Width > Me.GetGraphicsPath_mm.GetBounds.Height Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Strictly higher than wide, so a square outline is neither vertical nor horizontal.
        ''' </summary>
        Public Function IstVertikal() As Boolean
            Dim tmpOS_B As RectangleF = Me.GetGraphicsPath_mm.GetBounds
            If tmpOS_B.Height > Me.GetGraphicsPath_mm.GetBounds.Width Then Return True
            Return False
        End Function
#End Region

    End Class
End Namespace
