' Represents a salutation as a text key that is turned into display text through a replaceable
' lookup delegate, with two shared instances built once in the static constructor. Instances
' round-trip through XmlSerializer as a single TextKey child element, and ReadXml accepts the
' shape WriteXml produces while skipping unknown children. Copy and the shared Equals look only at
' the key, so two instances with the same key count as equal.
Imports System.Xml.Serialization
Imports System.Xml.Schema

Namespace Galnelio.Typ

Partial Public Class Anrede
    Implements IXmlSerializable


    Public Shared FRAU As Anrede
    Public Shared HERR As Anrede

    ''' <summary>
    ''' Public and shared, so assigning another function changes what ToString returns for every
    ''' instance.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

    Public Delegate Function delegateGetText(ByVal p_index As String) As String


    Shared Sub New()
        FRAU = New Anrede(My.Resources.PlanStrings.allgemeinFrau)
        HERR = New Anrede(My.Resources.PlanStrings.allgemeinHerr)

        funcGetText = New delegateGetText(AddressOf Global.PVscout.Sprache.Sprache.getText)
    End Sub


    Public Sub New()
        m_TextKey = String.Empty
    End Sub


    Public Shared Function getAnschlusstypen() As Anrede()
        ' result(1) declares two slots, indices 0 and 1. The array is new on each call, but the
        ' instances in it are the shared ones, so changing their TextKey affects every user of
        ' FRAU and HERR.
        Dim result(1) As Anrede

        result(0) = FRAU
        result(1) = HERR

        Return result
    End Function

    Private m_TextKey As String

    #Region "IXmlSerializable"

    Public Function GetSchema() As XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function


    ''' <summary>
    ''' deserialisieren
    ''' </summary>
    ''' <param name="reader"></param>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            ' An empty element such as <Anrede/> is consumed whole and leaves the key unchanged.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If

            Dim elementName As String
            elementName = reader.LocalName

            reader.ReadStartElement(elementName)

            ' Runs until the end tag whose name matches the opening element. Child elements other
            ' than TextKey are read and discarded, and text or whitespace nodes are stepped over
            ' with Read.
            Do
                If ((reader.LocalName = elementName) And (reader.NodeType = Xml.XmlNodeType.EndElement)) Then
                    reader.ReadEndElement()
                    Return
                End If

                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Dim childName As String = reader.LocalName
                    If childName = "TextKey" Then
                        m_TextKey = reader.ReadElementString()
                    Else
                        reader.ReadElementString()
                    End If
                ElseIf reader.Read() = False Then
                    Return
                End If
            Loop
        Catch ex As Exception
            ' Errors are only logged to the console, and the key keeps whatever was read before
            ' the failure.
            System.Console.WriteLine(My.Resources.Typen.FEHLER + My.Resources.Typen.ERROR_IN + Me.GetType.ToString + ex.Message + vbNewLine + ex.StackTrace)
        End Try

    End Sub


    ''' <summary>
    ''' serialisieren
    ''' </summary>
    ''' <param name="writer"></param>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' The enclosing element is written by the serializer, so only the child element is written
        ' here.
        writer.WriteElementString("TextKey", m_TextKey)
    End Sub

    #End Region


    ''' <summary>
    ''' erzeugt ein neues Objekt, bei dem alle Felder tief kopiert
    ''' und dadurch identisch sind
    ''' </summary>
    Public Function Copy() As Anrede
        Try
            Dim result As New Anrede
            result.m_TextKey = m_TextKey
            Return result
        Catch ex As Exception
            System.Console.WriteLine(My.Resources.Typen.FEHLER + My.Resources.Typen.ERROR_IN + Me.GetType.ToString + ex.Message + vbNewLine + ex.StackTrace)
            Return Nothing
        End Try
    End Function


    Public Shared Overloads Function Equals(ByVal objA As Anrede, ByVal objB As Anrede) As Boolean
        ' Two Nothing values are equal, and exactly one Nothing is unequal; only when both are set
        ' are the keys compared.
        If (objA Is Nothing And objB Is Nothing) Then
            Return True
        ElseIf ((objA Is Nothing And Not objB Is Nothing) Or (Not objA Is Nothing And objB Is Nothing)) Then
            Return False
        ElseIf (objA.m_TextKey = objB.m_TextKey) Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(ByVal value As String)
            m_TextKey = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return funcGetText(m_TextKey)
    End Function


End Class

End Namespace
