' Holds a text key and a project-type string, and exposes a few shared predefined instances of
' itself. The pair is written to and read from XML as two child elements through IXmlSerializable.
' Equality looks only at the text key. Display text comes from passing that key through a shared,
' replaceable lookup delegate.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema

Imports PVscout.Sprache

Namespace Ixdalio.Typ

<DebuggerDisplay("{TextKey}")>
Partial Public Class GestellsystemArt
    Implements IXmlSerializable


#Region "Fields"


    Private m_TextKey As String
    Private m_ProjektTyp As String

#End Region

#Region "Schema"

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty wrapper element is consumed whole and leaves the fields untouched. Otherwise, known
    ''' children fill the fields and unknown element children are read past. Non-element nodes such
    ''' as whitespace are stepped over with Read. Any exception is written to the console and
    ''' swallowed, so the fields keep whatever had been read so far.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Try
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim strElementName As String
            strElementName = reader.LocalName
            reader.ReadStartElement(strElementName)
            ' The loop ends at the end tag whose local name matches the wrapper captured above. If
            ' the stream runs out first, Read returns False and the method exits without reading
            ' that end tag.
            While Not (reader.LocalName = strElementName And reader.NodeType = XmlNodeType.EndElement)
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "TextKey"
                            m_TextKey = reader.ReadElementString()
                        Case "ProjektTyp"
                            m_ProjektTyp = reader.ReadElementString()
                        Case Else
                            reader.ReadElementString()
                    End Select
                Else
                    If Not reader.Read() Then Return
                End If
            End While
            reader.ReadEndElement()
        Catch ex As Exception
            System.Console.WriteLine(My.Resources.AUSNAHMEAUFGETREFFEN & ex.Message & My.Resources.Resources.STACKTRACE & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Only the two children are written, because the enclosing element is written by the caller.
    ''' Their names match the cases in ReadXml, so the output reads back into the same fields.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteElementString("TextKey", m_TextKey)
        writer.WriteElementString("ProjektTyp", m_ProjektTyp)
    End Sub

#End Region

#Region "Static Constructors"

    ''' <summary>
    ''' Each call builds a new two-element array holding VARIOSOLE and METASOLE; CONSOLE is not
    ''' included. The elements are the shared instances themselves, not copies.
    ''' </summary>
    Public Shared Function getGestellsystemArt() As GestellsystemArt()
        Dim m_SnietArten(1) As GestellsystemArt
        m_SnietArten(0) = GestellsystemArt.VARIOSOLE
        m_SnietArten(1) = GestellsystemArt.METASOLE
        Return m_SnietArten
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Fields start as empty strings rather than Nothing, so WriteXml emits empty elements.
    ''' </summary>
    Public Sub New()
        Me.m_TextKey = String.Empty
        Me.m_ProjektTyp = String.Empty
    End Sub

    Public Sub New(ByVal p_TextKey As String, ByVal p_ProjektTyp As String)
        Me.m_TextKey = p_TextKey
        Me.m_ProjektTyp = p_ProjektTyp
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' On an exception the error is logged and Nothing is returned instead of a copy.
    ''' </summary>
    Public Function Copy() As GestellsystemArt
        Try
            Dim newArtikelGroup As New GestellsystemArt()
            newArtikelGroup.m_TextKey = Me.m_TextKey
            newArtikelGroup.m_ProjektTyp = Me.m_ProjektTyp
            Copy = newArtikelGroup
        Catch ex As Exception
            System.Console.WriteLine(My.Resources.AUSNAHMEAUFGETREFFEN & ex.Message & My.Resources.Resources.STACKTRACE & ex.StackTrace)
            Copy = Nothing
        End Try
    End Function

#End Region

#Region "Ops"

    ''' <summary>
    ''' Two Nothing values are equal, and exactly one Nothing is unequal. Otherwise only TextKey is
    ''' compared, so ("Variosole","A") equals ("Variosole","B").
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal p_objA As GestellsystemArt, ByVal p_objB As GestellsystemArt) As Boolean
        Dim bolReturn As Boolean = True
        If ((p_objA Is Nothing) And Not (p_objB Is Nothing)) Then
            Return False
        End If
        If (Not (p_objA Is Nothing) And (p_objB Is Nothing)) Then
            Return False
        End If
        If ((p_objA Is Nothing) And (p_objB Is Nothing)) Then
            Return True
        End If
        bolReturn = (bolReturn And p_objA.m_TextKey = p_objB.m_TextKey)
        Return bolReturn
    End Function

    ''' <summary>
    ''' Me is never Nothing here, so passing Nothing always yields False.
    ''' </summary>
    Public Overloads Function Equals(ByVal p_obj As GestellsystemArt) As Boolean
        Return Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Because of the shared rule above, comparing an instance with Nothing through = gives a valid
    ''' null test.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As GestellsystemArt, ByVal p_objB As GestellsystemArt) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As GestellsystemArt, ByVal p_objB As GestellsystemArt) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

#End Region

#Region "Properties"

    ''' <summary>
    ''' Shared across all instances; reassigning it changes what ToString returns for every object.
    ''' </summary>
    Public Shared funcGetText As delegateGetText = AddressOf Sprache.getText
    Public Delegate Function delegateGetText(ByVal p_index As String) As String

    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(ByVal Value As String)
            m_TextKey = Value
        End Set
    End Property

    Public ReadOnly Property ProjektTyp As String
        Get
            Return m_ProjektTyp
        End Get
    End Property

    ''' <summary>
    ''' Returns the lookup result for the key, not the key itself.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return funcGetText(m_TextKey)
    End Function

#End Region

#Region "Statics"

    Public Shared VARIOSOLE As GestellsystemArt = New GestellsystemArt("Variosole", "VariosoleGroup")
    Public Shared METASOLE As GestellsystemArt = New GestellsystemArt("LUXOR.mt 12", "MetasoleGroup")
    Public Shared CONSOLE As GestellsystemArt = New GestellsystemArt("CONSOLE", "ConsoleGroup")

#End Region

End Class

End Namespace
