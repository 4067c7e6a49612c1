Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Die Eindeckung des Daches (Ziegel, Blech, Bitumen ...). Zwei Instanzen sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Dacheindeckung
        Implements IXmlSerializable, ICloneable

        Public Shared BIBERSCHWANZ As Dacheindeckung
        Public Shared TRAPEZBLECH As Dacheindeckung
        Public Shared ZIEGEL_DACHPFANNE As Dacheindeckung
        Public Shared WELLETERNIT As Dacheindeckung
        Public Shared SCHIEFER As Dacheindeckung
        Public Shared KALZIPDACH As Dacheindeckung
        Public Shared BLECHFALZ As Dacheindeckung
        Public Shared MOENCH_NONNE As Dacheindeckung
        Public Shared KIESSCHUETTUNG As Dacheindeckung
        Public Shared FOLIE As Dacheindeckung
        Public Shared NICHTBERUECKSICHTIGT As Dacheindeckung

        Private m_TextKey As String

        Public Sub New()
            m_TextKey = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

        Shared Sub New()
            BIBERSCHWANZ = New Dacheindeckung("Dacheindeckung_Biberschwanz")
            TRAPEZBLECH = New Dacheindeckung("Dacheindeckung_Trapezblech")
            ZIEGEL_DACHPFANNE = New Dacheindeckung("Dacheindeckung_Ziegel_dachpfanne")
            WELLETERNIT = New Dacheindeckung("Dacheindeckung_Welleternit")
            SCHIEFER = New Dacheindeckung("Dacheindeckung_Schiefer")
            KALZIPDACH = New Dacheindeckung("Dacheindeckung_Kalzipdach")
            BLECHFALZ = New Dacheindeckung("Dacheindeckung_Blechfalz")
            MOENCH_NONNE = New Dacheindeckung("Dacheindeckung_Moench_nonne")
            KIESSCHUETTUNG = New Dacheindeckung("Dacheindeckung_Kiesschuettung")
            FOLIE = New Dacheindeckung("Dacheindeckung_Folie")
            NICHTBERUECKSICHTIGT = New Dacheindeckung("Dacheindeckung_Nichtberuecksichtigt")
        End Sub

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        ''' <summary>
        ''' Wahr für Trapezblech.
        ''' </summary>
        Public ReadOnly Property IstTrapezblech As Boolean
            Get
                Return Me = TRAPEZBLECH
            End Get
        End Property


        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return New Dacheindeckung(m_TextKey)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Dacheindeckung.Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            If p_objA Is p_objB Then Return True
            If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False
            If Not TypeOf p_objA Is Dacheindeckung OrElse Not TypeOf p_objB Is Dacheindeckung Then Return False
            Return CType(p_objA, Dacheindeckung).m_TextKey = CType(p_objB, Dacheindeckung).m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            If m_TextKey Is Nothing Then Return 0
            Return m_TextKey.GetHashCode()
        End Function

        Public Shared Operator =(ByVal p_objA As Dacheindeckung, ByVal p_objB As Dacheindeckung) As Boolean
            Return Dacheindeckung.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Dacheindeckung, ByVal p_objB As Dacheindeckung) As Boolean
            Return Not Dacheindeckung.Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function ToString() As String
            Return Galnelio.Sprache.Sprache.getText(m_TextKey)
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest das Element TextKey; andere Kindelemente werden übersprungen.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim l_element_name As String = reader.LocalName
            reader.ReadStartElement(l_element_name)
            Do Until reader.LocalName = l_element_name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    If reader.LocalName = "TextKey" Then
                        m_TextKey = reader.ReadElementString()
                    Else
                        reader.Skip()
                    End If
                ElseIf Not reader.Read() Then
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
        End Sub

    End Class

End Namespace
