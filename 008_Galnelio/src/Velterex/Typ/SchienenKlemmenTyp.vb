' Defines the rail clamp types as shared instances, each pairing a text key with an integer value,
' and serializes them through a hand-written IXmlSerializable implementation. WriteXml writes the
' two fields as child elements named m_TextKey and ValueVelterexDll. ReadXml reads them back into
' an instance built by the parameterless constructor, which the serializer needs. The shared
' Equals, the instance Equals and the = and <> operators all use one comparison, which looks at
' the text key alone. ToString turns the key into display text through the shared funcGetText
' delegate, which starts out pointing to Sprache.getText.
Imports PVScout.Sprache

Namespace Velterex.Typ

    ''' <summary>
    ''' Diese Klasse definiert die möglichen Schienenklemmentypen für das Velterexsystem.
    ''' </summary>
    <System.Diagnostics.DebuggerDisplay("{TextKey}")> _
    Partial Public Class SchienenKlemmenTyp
        Implements System.Xml.Serialization.IXmlSerializable

#Region "Definition der verschiedenen Schienenklemmen"

        ''' <summary>
        ''' The integer is not unique across types: VS and METASOLE both carry 0 and the PLUS
        ''' variants carry 1, so only the text key tells them apart.
        ''' </summary>
        Public Shared VS As New SchienenKlemmenTyp("schienenklemme_typ_vs", 0)
        Public Shared VS_PLUS As New SchienenKlemmenTyp("schienenklemme_typ_vs_plus", 1)

        Public Shared METASOLE As New SchienenKlemmenTyp("schienenklemme_typ_metasole", 0)
        Public Shared METASOLE_PLUS As New SchienenKlemmenTyp("schienenklemme_typ_metasole_plus", 1)

#End Region 'Definition der verschiedenen Schienenklemmen

#Region "Variablen"

        ''' <summary>
        ''' Der Textschlüssel der Schienenklemme
        ''' </summary>
        Private m_TextKey As String

        ''' <summary>
        ''' Der Wert der Schienenklemme der in der velterex.dll definiert ist
        ''' </summary>
        Private m_ValueVelterexDll As Integer

#End Region 'Variablen

#Region "Methoden"

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns a new two-element array holding VS and VS_PLUS; the METASOLE pair is not
        ''' included. Each call builds a fresh array, but its elements are the same shared
        ''' instances.
        ''' </summary>
        Public Shared Function getSchienenKlemmenTyp() As SchienenKlemmenTyp()
            Dim AllTyp(1) As SchienenKlemmenTyp

            AllTyp(0) = VS
            AllTyp(1) = VS_PLUS

            Return AllTyp
        End Function
        ''' <summary>
        ''' Erstellt ein Instanz der Schienenklemmenklasse von einem XmlReader
        ''' </summary>
        ''' <param name="reader">Der Reader der die Daten enthält.</param>
        Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' An empty element such as <x/> has no children; ReadElementString consumes it,
                ' and the fields keep the constructor defaults of an empty key and value 0.
                If (reader.IsEmptyElement) Then
                    reader.ReadElementString()
                    Return
                End If
                ' The wrapper element name is remembered so that the loop below stops only at its
                ' matching end tag and not at the end tags of the children.
                Dim className As String = reader.LocalName
                reader.ReadStartElement(className)

                'Lies nun den eigentlichen Inhalt des Objektes
                Do Until (reader.LocalName = className And reader.NodeType = Xml.XmlNodeType.EndElement)
                    ' ReadElementString moves past the whole child element, so this branch needs
                    ' no extra Read; unknown children are consumed and discarded so the reader
                    ' keeps moving.
                    If (reader.NodeType = Xml.XmlNodeType.Element) Then
                        Select Case reader.LocalName
                            Case "m_TextKey"
                                m_TextKey = reader.ReadElementString
                            Case "ValueVelterexDll"
                                ' XmlConvert parses with invariant culture, matching the
                                ' XmlConvert.ToString in WriteXml, so for example "1" comes back
                                ' as 1 whatever the locale.
                                m_ValueVelterexDll = Xml.XmlConvert.ToInt32(reader.ReadElementString)
                            Case Else
                                reader.ReadElementString()
                        End Select
                    Else
                        ' Whitespace, comments and other non-element nodes are skipped one at a
                        ' time; if the stream ends before the closing tag, the method returns
                        ' without reading an end element.
                        If Not reader.Read() Then
                            Return
                        End If
                    End If
                Loop
                reader.ReadEndElement()

            Catch ex As Exception
                ' Any read or parse error is only written to the console and is not rethrown; the
                ' object keeps whatever fields were read before the failure.
                Console.WriteLine("Fehler beim Lesen (" & ex.Message & ")" & ex.StackTrace)
            End Try

        End Sub

        ''' <summary>
        ''' Schreibt das Objekt in einem XmlWriter
        ''' </summary>
        ''' <param name="writer">Der Writer der in die Datei schreibt.</param>
        Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' Only the child elements are written here; the caller writes the surrounding element,
            ' which is why ReadXml reads a wrapper start tag.
            writer.WriteElementString("m_TextKey", m_TextKey)
            writer.WriteElementString("ValueVelterexDll", Xml.XmlConvert.ToString(m_ValueVelterexDll))
        End Sub

        ''' <summary>
        ''' Dieser Konstruktor wird wegen der Serialisierung gebraucht
        ''' </summary>
        Public Sub New()
            Me.FixupBuild()
            m_TextKey = String.Empty
            m_ValueVelterexDll = 0
        End Sub

        Public Sub New(ByVal p_TextKey As String, ByVal p_ValueVelterexDll As Integer)
            ' Chains to the parameterless constructor first so that its defaults run, then
            ' overwrites both fields.
            Me.New()
            Me.m_TextKey = p_TextKey
            Me.m_ValueVelterexDll = p_ValueVelterexDll
        End Sub

        ''' <summary>
        ''' erzeugt eine Kopie von dieser Schiene
        ''' </summary>
        Public Function Copy() As SchienenKlemmenTyp
            Try
                ' The copy is a new instance, so it is a different reference from a shared type
                ' such as VS, but it still compares equal through = because equality uses only the
                ' key.
                Dim rv As New SchienenKlemmenTyp
                rv.m_TextKey = Me.m_TextKey
                rv.m_ValueVelterexDll = Me.m_ValueVelterexDll

                Return rv
            Catch ex As Exception
                Console.WriteLine("Fehler beim Kopieren (" & ex.Message & ")" & ex.StackTrace)
            End Try
            Return Nothing
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As SchienenKlemmenTyp, ByVal p_objB As SchienenKlemmenTyp) As Boolean
            ' Two Nothing values count as equal, and exactly one Nothing counts as unequal; the
            ' following checks settle the null cases before any field is read.
            If (p_objA Is Nothing) And (p_objB Is Nothing) Then
                Return True
            End If
            If (Not (p_objA Is Nothing) And (p_objB Is Nothing)) Then
                Return False
            End If
            If ((p_objA Is Nothing) And Not (p_objB Is Nothing)) Then
                Return False
            End If
            ' Only m_TextKey is compared and ValueVelterexDll plays no part, so two instances with
            ' the same key and different values count as equal; the string comparison follows the
            ' Option Compare setting.
            If (p_objA.m_TextKey <> p_objB.m_TextKey) Then
                Return False
            Else
                Return True
            End If
        End Function
        Public Overloads Function Equals(ByVal p_obj As SchienenKlemmenTyp) As Boolean
            ' Passing Me guarantees a non-null left side, so the result depends only on p_obj and
            ' the two keys.
            Return SchienenKlemmenTyp.Equals(Me, p_obj)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As SchienenKlemmenTyp, ByVal p_objB As SchienenKlemmenTyp) As Boolean
            Return SchienenKlemmenTyp.Equals(p_objA, p_objB)
        End Operator
        Public Overloads Shared Operator <>(ByVal p_objA As SchienenKlemmenTyp, ByVal p_objB As SchienenKlemmenTyp) As Boolean
            Return Not SchienenKlemmenTyp.Equals(p_objA, p_objB)
        End Operator
#End Region 'Methoden

#Region "Eigenschaften"

        ''' <summary>
        ''' Der Textschlüssel der Schienenklemme
        ''' </summary>
        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        ''' <summary>
        ''' Der Wert der Schienenklemme der in der velterex.dll definiert ist
        ''' </summary>
        Public ReadOnly Property ValueVelterexDll() As Integer
            Get
                Return m_ValueVelterexDll
            End Get
        End Property

#End Region 'Eigenschaften

        Public Overrides Function ToString() As String
            ' The display text comes from whatever function funcGetText currently holds; assigning
            ' a new delegate to this shared field changes ToString for every instance.
            Return funcGetText(m_TextKey)
        End Function

        Public Delegate Function delegateGetText(ByVal p_index As String) As String
        Public Shared funcGetText As New delegateGetText(AddressOf Sprache.getText)
        ' Aus den Aufrufern (Konstruktor für die Serialisierung): die Grundwerte setzt der Konstruktor gleich danach selbst.
        Private Sub FixupBuild()
        End Sub

    End Class

End Namespace
