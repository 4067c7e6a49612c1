' Models a mounting-structure article that adds two things to the base article: a flag for
' rendering it as one set or as separate components, and an optional rack system type. ReadXml
' walks the child elements of its own element and hands each one to ReadXmlSelect. ReadXmlSelect
' fills the two fields itself and passes every other element to the base class. WriteXml writes
' the base data first, then the flag and, when it is present, the system type. Copy, the copy
' constructor and the Equals overloads and operators all cover the base data plus both fields.
Imports Galnelio
Imports Galnelio.Artikel
Namespace PVscout.Artikel
    Public Class Unterkonstruktion
        Inherits Galnelio.Artikel.Artikel
        ''' <summary>
        ''' ReadXmlSelect writes this backing field directly, bypassing the property.
        ''' </summary>
        Private m_istEinSet As Boolean
        ''' <summary>
        ''' Bestimmt ob Gestell als Set gerendet wird, oder aufgebrochen zu einzelnen Komponenten (Schiene/Halterungen....)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property istEinSet() As Boolean
            Get
                Return m_istEinSet
            End Get
            Set(ByVal value As Boolean)
                m_istEinSet = value
            End Set
        End Property
        ''' <summary>
        ''' This field stays Nothing until it is set or read from XML, and WriteXml leaves out its
        ''' element while it is Nothing.
        ''' </summary>
        Private m_GestellsystemArt As Galnelio.Typ.GestellsystemArt
        Public Property GestellsystemArt() As Galnelio.Typ.GestellsystemArt
            Get
                Return m_GestellsystemArt
            End Get
            Set(ByVal value As Galnelio.Typ.GestellsystemArt)
                m_GestellsystemArt = value
            End Set
        End Property

#Region "XML"
#Region "Lesen"
        ''' <summary>
        ''' Liest das Objekt aus einer XML Datei
        ''' </summary>
        ''' <param name="p_reader">Das reader Objekt</param>
        ''' <remarks></remarks>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' An empty element such as <x/> has no children and no end tag, so it is consumed
                ' whole and both fields keep their current values.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If
                ' The name is kept so that the loop stops only at this element's own end tag.
                Dim localName As String = p_reader.LocalName
                p_reader.ReadStartElement(localName)
                While True
                    If p_reader.LocalName = localName And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                        Exit While
                    ElseIf p_reader.NodeType <> Xml.XmlNodeType.Element Then
                        ' Text, whitespace and comments are stepped over. At the end of the input
                        ' the method returns without reading an end tag.
                        If Not p_reader.Read() Then Return
                    ElseIf Not ReadXmlSelect(p_reader) Then
                        ' Children that neither this class nor the base recognises are skipped
                        ' together with their whole subtree.
                        p_reader.Skip()
                    End If
                End While
                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' Liest speziell angegeben Daten auf Element Ebene aus einer XML Datei
        ''' </summary>
        ''' <param name="p_reader">Das reader Objekt</param>
        ''' <remarks>Keine !!!!</remarks>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case L10n.Dokumentation18212
                    ' The element text is converted with False passed as the second argument.
                    m_istEinSet = Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)
                Case L10n.Dokumentation18214
                    ' A new instance is created each time this element appears, and that instance
                    ' reads the element itself.
                    m_GestellsystemArt = New Galnelio.Typ.GestellsystemArt
                    m_GestellsystemArt.ReadXml(p_reader)
                Case L10n.Dokumentation19902
                    ' This element carries base article data, so the base ReadXml reads it as a
                    ' whole rather than field by field.
                    MyBase.ReadXml(p_reader)
                Case Else
                    ' The base class decides whether it recognised the element. Returning its
                    ' result lets ReadXml skip the elements it did not.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function
#End Region
#Region "Schreiben"
        ''' <summary>
        ''' Schreibt die Daten als XML an das writer objekt
        ''' </summary>
        ''' <param name="p_writer">Das writer Objekt</param>
        ''' <remarks></remarks>
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)
            ' XmlConvert writes the Boolean as lowercase true or false.
            p_writer.WriteElementString(L10n.Dokumentation18212, Xml.XmlConvert.ToString(m_istEinSet))
            If Not m_GestellsystemArt Is Nothing Then
                ' The wrapper element is opened and closed here, around whatever the system type
                ' writes.
                p_writer.WriteStartElement(L10n.Dokumentation18214)
                m_GestellsystemArt.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub
#End Region
#End Region

#Region "Konstruktoren"
        Public Sub New()
            MyBase.New()
        End Sub

        Sub New(p_Unterkonstruktion As Unterkonstruktion)
            MyBase.New(p_Unterkonstruktion)
            Me.istEinSet = p_Unterkonstruktion.istEinSet
            ' GestellsystemArt is a reference type, so the copy and the original share the same
            ' instance.
            Me.GestellsystemArt = p_Unterkonstruktion.GestellsystemArt
        End Sub

        Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, p_istEinSet As Boolean, p_GestellsystemArt As Galnelio.Typ.GestellsystemArt)
            MyBase.New(p_Base)
            Me.istEinSet = p_istEinSet
            Me.GestellsystemArt = p_GestellsystemArt
        End Sub

#End Region


        Public Overrides Function Copy() As Object
            Return New Unterkonstruktion(Me)
        End Function

        Public Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
            ' This resolves to the shared two-argument overload below.
            Return Equals(Me, p_obj)
        End Function


        Public Overloads Shared Function Equals(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            ' The casts choose the base article's <> operator, which compares the inherited data,
            ' instead of this class's operators, which call back into Equals.
            If DirectCast(p_objA, Galnelio.Artikel.Artikel) <> DirectCast(p_objB, Galnelio.Artikel.Artikel) _
            OrElse p_objA.istEinSet <> p_objB.istEinSet _
            OrElse p_objA.GestellsystemArt <> p_objB.GestellsystemArt Then
                Return False
            End If
            Return True
        End Function


        Public Shared Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

    End Class
End Namespace
