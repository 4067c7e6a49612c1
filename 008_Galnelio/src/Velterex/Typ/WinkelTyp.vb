' Models an angle type as a small fixed set of shared instances, each pairing a text key with an
' integer value, and lets them round-trip through XML by hand. The shared constructor builds both
' instances and sets the text lookup delegate before any member is used, and ToString passes the
' key through that delegate. WriteXml emits TextKey then ValueVelterexDll, while ReadXml accepts
' those child elements in any order and skips unknown ones. Equality and the = and <> operators
' compare only the text key.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Velterex.Typ

    <System.Diagnostics.DebuggerDisplay("{TextKey}")> _
    Partial Public Class WinkelTyp
        Implements System.Xml.Serialization.IXmlSerializable

        Public Shared STANDARD As WinkelTyp
        Public Shared VERSETZT As WinkelTyp

        Public Delegate Function delegateGetText(ByVal p_index As String) As String
        ''' <summary>
        ''' Set by the shared constructor to PVscout.Sprache.Sprache.getText; ToString calls it for
        ''' every instance, so replacing it changes the display text of all of them.
        ''' </summary>
        Public Shared funcGetText As delegateGetText

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try

                Dim keyText As String
                ' An empty wrapper such as <X/> is consumed and the fields keep their prior
                ' values, which for a default-constructed instance are 0 and an empty string.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                Else
                    keyText = reader.LocalName
                    reader.ReadStartElement(keyText)
                    ' Loops until the end tag whose name matches the wrapper. Child elements are
                    ' read by name, and any other node, such as whitespace, is stepped over with
                    ' Read. If input runs out, the method returns without calling ReadEndElement.
                    Do While Not (reader.LocalName = keyText And reader.NodeType = XmlNodeType.EndElement)
                        If reader.NodeType = XmlNodeType.Element Then
                            Dim name As String = reader.LocalName
                            Select Case name
                                Case "ValueVelterexDll"
                                    ' XmlConvert.ToInt32 throws on text that is not an integer,
                                    ' such as "1.5", and the Catch below handles it.
                                    Me.m_ValueVelterexDll = XmlConvert.ToInt32(reader.ReadElementString)


                                Case "TextKey"
                                    Me.m_TextKey = reader.ReadElementString

                                Case Else
                                    ' Unknown children are read and discarded. ReadElementString
                                    ' only accepts text-only elements, so a child with nested
                                    ' elements ends up in the Catch.
                                    reader.ReadElementString()

                            End Select
                        Else
                            If Not reader.Read Then
                                Return
                            End If
                        End If
                    Loop
                    reader.ReadEndElement()
                End If

            Catch ex As Exception
                ' Errors are only written to the console. Fields assigned before the failure stay
                ' set, and the reader may be left inside the element.
                System.Console.WriteLine(My.Resources.msgErr & ex.Message & My.Resources.msgTraceStack & ex.StackTrace)
            End Try
        End Sub
        ''' <summary>
        ''' Writes only the child elements, because the serializer writes the wrapper element
        ''' itself.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", Me.m_TextKey)
            writer.WriteElementString("ValueVelterexDll", XmlConvert.ToString(Me.m_ValueVelterexDll))
        End Sub
        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds a new two-element array on each call, holding the shared instances themselves
        ''' rather than copies: index 0 is STANDARD (value 0) and index 1 is VERSETZT (value 1).
        ''' </summary>
        Public Shared Function getWinkelTyp() As WinkelTyp()
            Dim retWert As WinkelTyp()
            retWert = New WinkelTyp(1) {}
            retWert(0) = STANDARD
            retWert(1) = VERSETZT

            Return retWert
        End Function

        Shared Sub New()
            STANDARD = New WinkelTyp(My.Resources.msgStandardName, 0)
            VERSETZT = New WinkelTyp(My.Resources.msgVersetztName, 1)
            WinkelTyp.funcGetText = AddressOf PVscout.Sprache.Sprache.getText
        End Sub
        Public Sub New()
            MyBase.New()
            Me.m_ValueVelterexDll = 0
            Me.m_TextKey = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String, ByVal p_ValueVelterexDll As Integer)
            Me.New()
            Me.m_TextKey = p_TextKey
            Me.m_ValueVelterexDll = p_ValueVelterexDll
        End Sub
        ''' <summary>
        ''' Returns a separate instance with the same key and value, so changing its TextKey leaves
        ''' the original untouched.
        ''' </summary>
        Public Function Copy() As WinkelTyp
            Try
                Dim angle As New WinkelTyp
                angle.m_TextKey = Me.m_TextKey
                angle.m_ValueVelterexDll = Me.m_ValueVelterexDll

                Return angle
            Catch ex As Exception
                Console.WriteLine(My.Resources.msgErrCopy & ex.Message & My.Resources.msgTraceStack & ex.StackTrace)
                Return Nothing
            End Try
        End Function
        Private m_TextKey As String
        Private m_ValueVelterexDll As Integer

        ''' <summary>
        ''' Equality looks only at TextKey and ignores ValueVelterexDll. Two Nothing values are
        ''' equal, and Nothing never equals an instance.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal p_objA As WinkelTyp, ByVal p_objB As WinkelTyp) As Boolean
            If (p_objA Is Nothing And Not p_objB Is Nothing) Then
                Return False
            End If

            If (Not p_objA Is Nothing And p_objB Is Nothing) Then
                Return False
            End If

            If (p_objA Is Nothing And p_objB Is Nothing) Then
                Return True
            End If

            ' Example: WinkelTyp("x", 0) and WinkelTyp("x", 5) pass this check and count as equal.
            If (p_objA.m_TextKey <> p_objB.m_TextKey) Then
                Return False
            End If

            Return True
        End Function

        Public Overloads Function Equals(ByVal p_obj As WinkelTyp) As Boolean
            Return WinkelTyp.Equals(Me, p_obj)
        End Function

        Public Shared Overloads Operator =(ByVal p_objA As WinkelTyp, ByVal p_objB As WinkelTyp) As Boolean
            Return WinkelTyp.Equals(p_objA, p_objB)
        End Operator

        Public Shared Overloads Operator <>(ByVal p_objA As WinkelTyp, ByVal p_objB As WinkelTyp) As Boolean
            Return Not WinkelTyp.Equals(p_objA, p_objB)
        End Operator

        Public Property TextKey() As String
            Get
                Return Me.m_TextKey
            End Get
            Set(ByVal value As String)
                Me.m_TextKey = value
            End Set
        End Property
        ''' <summary>
        ''' There is no setter. The value is set only by the constructors, ReadXml and Copy.
        ''' </summary>
        Public ReadOnly Property ValueVelterexDll() As Integer
            Get
                Return Me.m_ValueVelterexDll
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' For STANDARD, this returns funcGetText(My.Resources.msgStandardName), the looked-up
            ' text rather than the raw key.
            Return WinkelTyp.funcGetText(Me.m_TextKey)
        End Function
    End Class

End Namespace
