' Defines a fixed set of shared Quelle instances that act like enumeration members, each carrying
' a text key and a key. Lookups by instance or by key string map back to those shared instances
' and fall back to the satellite entry when nothing matches. XML serialization writes the two keys
' as child elements and reads them back into a new object that equals a shared member by content
' but not by reference, so getQuelle(Quelle) is the way to recover the shared instance. ToString
' turns the text key into display text through the replaceable funcGetText delegate.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Galnelio.Standort.Typ
Partial Public Class Quelle
    Implements IXmlSerializable

#Region "Konstanten"
    ''' <summary>
    ''' Satelliten-Daten
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared QUELLE_SATELIET As Quelle = New Quelle("441412", "441446")
    ''' <summary>
    ''' Bodenstationen
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared QUELLE_BODENSTATION As Quelle = New Quelle("441452", "142382")
    ''' <summary>
    ''' Synthetisch generierte Wetterdaten
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared QUELLE_SYNTETISCH_GENERIERT As Quelle = New Quelle("441494", "142478")
    Public Shared QUELLE_METRONORM As Quelle = New Quelle("441552", "62344")

    Public Delegate Function delegateGetText(ByVal p_key As String) As String

    ''' <summary>
    ''' Shared and assignable, so whatever delegate is installed here decides what ToString returns
    ''' for every instance.
    ''' </summary>
    Public Shared funcGetText As delegateGetText = AddressOf Global.PVscout.Sprache.Sprache.getText

#End Region

    ' Parameter - Variable
    Private m_TextKey As String
    Private m_Key As String

    ''' <summary>
    ''' gibt eine Liste aller Quellen zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function getQuelle() As Quelle()
        ' An upper bound of 3 gives four slots, one per shared member.
        Dim liste(3) As Quelle
        liste(0) = QUELLE_SATELIET
        liste(1) = QUELLE_BODENSTATION
        liste(2) = QUELLE_SYNTETISCH_GENERIERT
        liste(3) = QUELLE_METRONORM
        ' A new array is built on each call, but its elements are the shared instances themselves,
        ' not copies.
        Return liste
    End Function

#Region "Implementation IXmlSerializable"

    Public Function GetSchema() As XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim objectType As String
        Dim attribute As String

        Try

            ' An empty wrapper is consumed so the reader moves past it, and both fields stay as
            ' they were.
            If (reader.IsEmptyElement) Then
                ' parameterloses Element,  kommt nicht vor
                reader.ReadElementString()

            Else

                ' The wrapper's name is kept so the loop below stops only at its matching end tag.
                objectType = reader.LocalName
                reader.ReadStartElement(objectType)

                ' Lies bis EndElement
                While Not ((reader.LocalName = objectType) And (reader.NodeType = XmlNodeType.EndElement))

                    ' Only element nodes are dispatched; whitespace, text and comments are stepped
                    ' over with Read, and end of input returns without consuming an end tag.
                    If reader.NodeType = XmlNodeType.Element Then

                        attribute = reader.LocalName

                        Select Case attribute


                            Case "textKey"
                                ' ReadElementString already advances past the element, so no extra
                                ' Read is needed here.
                                m_TextKey = reader.ReadElementString

                            Case "key"
                                m_Key = reader.ReadElementString

                            Case Else
                                ' Skip passes over unknown elements together with their children,
                                ' so extra tags are tolerated.
                                reader.Skip()
                        End Select

                    ElseIf Not reader.Read() Then
                        Return
                    End If

                End While

                ' Consumes the wrapper's end tag, leaving the reader after this object for the
                ' caller.
                reader.ReadEndElement()


            End If
        Catch ex As Exception
            ' Errors are only printed and swallowed; any field read before the failure keeps its
            ' new value.
            Console.WriteLine("Quelle ReadXml " & ex.Message & vbCrLf & ex.StackTrace)
            ' Ausnahme nicht weiterwerfen
        End Try

    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Only child elements are written, and ReadXml matches them by name, so their order does
        ' not matter on reading.
        writer.WriteElementString("textKey", m_TextKey)
        writer.WriteElementString("key", m_Key)
    End Sub

#End Region

    ''' <summary>
    ''' Konstruktur
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Kopiert ein Objekt von Quelle.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Copy() As Quelle
        Try
            Dim obj_out As New Quelle


            ' Both fields are strings, so the copy can refer to the same values.
            obj_out.m_TextKey = m_TextKey
            obj_out.m_Key = m_Key
            Return obj_out
        Catch ex As Exception
            Console.WriteLine("Quelle Copy " & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ' Vergleich von Inhalten der Klasse
    Public Overloads Shared Function Equals(ByVal objA As Quelle, ByVal objB As Quelle) As Boolean


        ' Two Nothing values count as equal, and exactly one Nothing counts as unequal.
        If ((objA Is Nothing) And (objB Is Nothing)) Then
            Return True
        ElseIf ((objA Is Nothing) Xor (objB Is Nothing)) Then
            Return False
        End If

        ' VB string comparison treats Nothing and an empty string as equal.
        If objA.m_TextKey <> objB.m_TextKey Then
            Return False
        End If
        If objA.m_Key <> objB.m_Key Then
            Return False
        End If

        Return True
    End Function

    ' Vergleich objA = objB
    Public Shared Operator =(ByVal objA As Quelle, ByVal objB As Quelle) As Boolean
        ' Both operators rely on content equality, not on reference identity.
        If Quelle.Equals(objA, objB) Then
            Return True
        End If

        Return False
    End Operator

    ' Vergleich objA <> objB
    Public Shared Operator <>(ByVal objA As Quelle, ByVal objB As Quelle) As Boolean

        If Quelle.Equals(objA, objB) Then
            Return False
        End If

        Return True
    End Operator

    ''' <summary>
    ''' Gibt den Parameter textKey zurück.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function getTextKey() As String
        Return m_TextKey
    End Function

    ''' <summary>
    ''' Gibt den Parameter key zurück.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function getKey() As String
        Return m_Key
    End Function

    ''' <summary>
    ''' Lifert das Enumerationselement zu einer Quelle
    ''' </summary>
    ''' <param name="p_Quelle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function getQuelle(ByVal p_Quelle As Quelle) As Quelle
        ' The overloaded = compares content, so a deserialized copy is mapped to its shared
        ' instance; a Nothing argument matches none of them.
        If p_Quelle = QUELLE_BODENSTATION Then
            Return QUELLE_BODENSTATION
        ElseIf p_Quelle = QUELLE_METRONORM Then
            Return QUELLE_METRONORM
        ElseIf p_Quelle = QUELLE_SATELIET Then
            Return QUELLE_SATELIET
        ElseIf p_Quelle = QUELLE_SYNTETISCH_GENERIERT Then
            Return QUELLE_SYNTETISCH_GENERIERT
        End If
        ' An unmatched argument, including Nothing, falls back to the satellite entry.
        Return QUELLE_SATELIET
    End Function

    ''' <summary>
    ''' Lifert extOderientierung eine Enumerationselement <see cref="Quelle">Quelle</see> zu einem Key.
    ''' </summary>
    ''' <param name="p_key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function getQuelle(ByVal p_key As String) As Quelle
        ' String.Equals compares ordinally and case-sensitively, and only the key is checked here,
        ' not the text key.
        If String.Equals(p_key, QUELLE_BODENSTATION.m_Key) Then
            Return QUELLE_BODENSTATION
        ElseIf String.Equals(p_key, QUELLE_METRONORM.m_Key) Then
            Return QUELLE_METRONORM
        ElseIf String.Equals(p_key, QUELLE_SATELIET.m_Key) Then
            Return QUELLE_SATELIET
        ElseIf String.Equals(p_key, QUELLE_SYNTETISCH_GENERIERT.m_Key) Then
            Return QUELLE_SYNTETISCH_GENERIERT
        End If
        ' An unknown key or Nothing gives the satellite entry, so callers cannot tell a miss from
        ' a real match.
        Return QUELLE_SATELIET
    End Function

    Public Overrides Function ToString() As String
        ' The text key is passed to funcGetText, so an instance with no text key passes Nothing to
        ' the delegate.
        Return funcGetText(m_TextKey)

    End Function

End Class
End Namespace
