' Holds a material value made of a text key and two integer codes, with shared preset instances, a
' text-key-based equality, copying and hand-written XML serialization. ToString turns the key into
' display text through a replaceable shared delegate. ReadXml and WriteXml exchange the three
' fields as child elements that are matched by name, so their order does not matter.
' getMaterialDachkonstruktion and the Material property both hand out the shared HOLZ and STAHL
' instances rather than new objects.
Imports System.Xml
Imports System.Xml.Serialization

Imports Galnelio
Imports Galnelio.Typ
Imports System.Xml.Schema
 
Namespace Velterex.Typ

    <DebuggerDisplay("{TextKey}")>
    Public Class MaterialDachkonstruktion
        Implements IXmlSerializable

#Region " Konstruktoren / Destruktor "

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores the arguments unchanged; the presets below pass the type code second and the
        ''' value code third.
        ''' </summary>
        Public Sub New(ByVal p_textKey As String _
        , ByVal p_valueTypVelterexDll As Integer _
        , ByVal p_valueVelterexDll As Integer)

            m_TextKey = p_textKey

            m_ValueTypVelterexDll = p_valueTypVelterexDll

            m_ValueVelterexDll = p_valueVelterexDll

        End Sub

#End Region

#Region " Felder / Eigenschaften "

        ''' <summary>
        ''' Shared mutable presets: setting TextKey on one of them changes it for every holder of
        ''' that reference.
        ''' </summary>
        Public Shared HOLZ As New MaterialDachkonstruktion("", 1, 1)
        Public Shared STAHL As New MaterialDachkonstruktion("", 2, 21)
        Public Shared HOLZ_HOLZBALKEN As New MaterialDachkonstruktion("", 1, 1)
        Public Shared STAHL_VIERKANTROHR As New MaterialDachkonstruktion("", 2, 21)
        Public Shared STAHL_U_TRAEGER As New MaterialDachkonstruktion("", 2, 22)
        Public Shared STAHL_Z_TRAEGER As New MaterialDachkonstruktion("", 2, 23)
        Public Shared STAHL_DOPPEL_T_TRAEGER As New MaterialDachkonstruktion("", 2, 24)

        Private m_TextKey As String = String.Empty
        Private m_ValueVelterexDll As Integer = 0
        ''' <summary>
        ''' Left at the Integer default of 0 when the parameterless constructor is used.
        ''' </summary>
        Private m_ValueTypVelterexDll As Integer

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(value As String)
                m_TextKey = value
            End Set
        End Property

        Public ReadOnly Property ValueVelterexDll() As Integer
            Get
                Return m_ValueVelterexDll
            End Get
        End Property

        Public ReadOnly Property ValueTypVelterexDll() As Integer
            Get
                Return m_ValueTypVelterexDll
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Goes through the shared delegate, so replacing funcGetText changes the text of every
            ' instance.
            Return MaterialDachkonstruktion.funcGetText(m_TextKey)
        End Function

        Public Delegate Function delegateGetText(p_index As String) As String
        Public Shared funcGetText As delegateGetText = AddressOf PVscout.Sprache.Sprache.getText

#End Region

        Public ReadOnly Property Material As MaterialDachkonstruktion
            Get
                ' Substring match on the key, so any key containing "Area.Holz" gives HOLZ and
                ' every other key, including an empty one, gives STAHL.
                If Me.TextKey.Contains("Area.Holz") Then Return Material.HOLZ
                Return Material.STAHL
            End Get
        End Property

#Region " Implements IXmlSerializable "

        ''' <summary>
        ''' Two Nothing values are equal, and one Nothing against an instance is unequal; only after
        ''' those checks are both fields dereferenced.
        ''' </summary>
        Public Shared Shadows Function Equals(ByVal p_objA As MaterialDachkonstruktion, ByVal p_objB As MaterialDachkonstruktion) As Boolean

            If (p_objA Is Nothing And p_objB Is Nothing) Then Return True
            If (p_objA Is Nothing And Not (p_objB Is Nothing)) Then Return False
            If (Not (p_objA Is Nothing) And p_objB Is Nothing) Then Return False

            ' Der Vergleich einstweilen nur auf den TextKey:
            If p_objA.m_TextKey <> p_objB.m_TextKey Then Return False

            Return True

        End Function

        ''' <summary>
        ''' Shadows the inherited Equals, so a caller that holds the object typed as Object still
        ''' reaches reference equality.
        ''' </summary>
        Public Shadows Function Equals(ByVal p_obj As MaterialDachkonstruktion) As Boolean

            Return Equals(Me, p_obj)

        End Function

        Public Shared Operator =(ByVal p_objA As MaterialDachkonstruktion, ByVal p_objB As MaterialDachkonstruktion) As Boolean

            Return Equals(p_objA, p_objB)

        End Operator

        Public Shared Operator <>(ByVal p_objA As MaterialDachkonstruktion, ByVal p_objB As MaterialDachkonstruktion) As Boolean

            Return Not Equals(p_objA, p_objB)

        End Operator

        ''' <summary>
        ''' Builds a new instance field by field; if anything throws, the error goes to the console
        ''' and Nothing comes back.
        ''' </summary>
        Public Function Copy() As MaterialDachkonstruktion

            Try

                Dim retObj As New MaterialDachkonstruktion

                retObj.m_TextKey = m_TextKey

                retObj.m_ValueTypVelterexDll = m_ValueTypVelterexDll
                retObj.m_ValueVelterexDll = m_ValueVelterexDll

                Return retObj


            Catch ex As Exception

                Console.WriteLine("" & ex.Message & "" & ex.StackTrace)
                Return Nothing

            End Try

        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try
                Dim T As String
                ' A self-closing element such as <x/> is consumed whole and leaves every field
                ' unchanged.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                Else
                    Dim LocalName As String
                    T = reader.LocalName
                    reader.ReadStartElement(T)
                    ' Loops until the end tag that closes the start element. For
                    ' <x><m_TextKey>A</m_TextKey><m_ValueVelterexDll>21</m_ValueVelterexDll></x>
                    ' the key becomes A, the value code becomes 21 and the type code keeps its old
                    ' value.
                    Do Until (reader.LocalName = T) And (reader.NodeType = XmlNodeType.EndElement)
                        If reader.NodeType = XmlNodeType.Element Then
                            LocalName = reader.LocalName
                            If LocalName = "m_TextKey" Then
                                m_TextKey = reader.ReadElementString
                            ElseIf LocalName = "m_ValueTypVelterexDll" Then
                                m_ValueTypVelterexDll = XmlConvert.ToInt32(reader.ReadElementString)
                            ElseIf LocalName = "m_ValueVelterexDll" Then
                                m_ValueVelterexDll = XmlConvert.ToInt32(reader.ReadElementString)
                            Else
                                ' Unknown child elements are read and discarded, so extra content
                                ' does not stop the loop.
                                reader.ReadElementString()
                            End If
                        Else
                            ' Im Fehlerfall gewährleisten, daß wir den Reader immer weiterbewegen
                            If Not reader.Read Then Exit Sub
                        End If
                    Loop
                    reader.ReadEndElement()
                End If
            Catch ex As Exception

                ' Exceptions are swallowed after logging, and fields read before the failure keep
                ' their new values.
                Console.WriteLine("" & ex.Message & "" & ex.StackTrace)

            End Try
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("m_TextKey", m_TextKey)
            ' XmlConvert gives culture-invariant digits, which matches the XmlConvert.ToInt32
            ' parsing in ReadXml.
            writer.WriteElementString("m_ValueVelterexDll", XmlConvert.ToString(m_ValueVelterexDll))
            writer.WriteElementString("m_ValueTypVelterexDll", XmlConvert.ToString(m_ValueTypVelterexDll))
        End Sub

        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema

            ' Returning Nothing here follows the usual IXmlSerializable convention.
            Return Nothing

        End Function

#End Region

        Public Shared Function getMaterialDachkonstruktion() As MaterialDachkonstruktion()

            ' Dim Liste(1) declares upper bound 1, which gives two slots.
            Dim Liste(1) As MaterialDachkonstruktion
            Liste(0) = MaterialDachkonstruktion.HOLZ
            Liste(1) = MaterialDachkonstruktion.STAHL
            Return Liste

        End Function

    End Class

End Namespace
