' Holds a Verpolungsschutz value identified only by a text key, with four shared instances built
' once in the shared constructor. getWRVerpolunsschutz hands those instances out as a list, and
' ToString turns a key into display text through the shared funcGetText delegate. Equality and
' copying look only at the key. XML persistence writes and reads that key as a single "Marke"
' child element.
Imports System.Xml.Serialization

Namespace Galnelio.Typ
Partial Public Class Verpolungsschutz
    Implements IXmlSerializable


    Public Shared UNBEKANNT As Verpolungsschutz
    Public Shared JA As Verpolungsschutz
    Public Shared KURZSCHLUSSDIODE As Verpolungsschutz

    Public Shared NEIN As Verpolungsschutz


    ''' <summary>
    ''' Shared by every instance, so reassigning it changes what ToString returns for all values at
    ''' once.
    ''' </summary>
    Public Shared funcGetText As delegateGetText


    ''' <summary>
    ''' Runs before the first use of any shared member, so the four instances and the delegate are
    ''' set before getWRVerpolunsschutz or ToString can read them.
    ''' </summary>
    Shared Sub New()
        UNBEKANNT = New Verpolungsschutz("Gatewt.Allgemein.TXT000201")

        JA = New Verpolungsschutz("Gatewt.Allgemein.TXT000202")

        KURZSCHLUSSDIODE = New Verpolungsschutz("Gatewt.Allgemein.TXT000204")

        NEIN = New Verpolungsschutz("Gatewt.Allgemein.TXT000203")

        funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
    End Sub

    ''' <summary>
    ''' Builds a new array on each call, in the order UNBEKANNT, JA, NEIN, KURZSCHLUSSDIODE, which
    ''' is not the order of construction. The elements are the shared instances themselves, so
    ''' setting TextKey on one of them changes the shared field.
    ''' </summary>
    Public Shared Function getWRVerpolunsschutz() As Verpolungsschutz()
        Dim s As Verpolungsschutz()
        s = New Verpolungsschutz(3) {}
        s(0) = UNBEKANNT
        s(1) = JA
        s(2) = NEIN
        s(3) = KURZSCHLUSSDIODE

        Return s
    End Function

#Region "IXmlSerializable Members"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Try
            ' An empty element such as <X/> is consumed and the existing key stays as it was.
            If reader.IsEmptyElement = True Then
                reader.ReadElementString()
                Return
            End If
            Dim XmlThisTypeName As String = CType(reader.LocalName, String)
            reader.ReadStartElement(XmlThisTypeName)

            ' Reads child nodes until the matching end tag. If the reader runs out of input first,
            ' the method returns without consuming an end element.
            While Not (reader.LocalName = XmlThisTypeName And reader.NodeType = Xml.XmlNodeType.EndElement)
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Dim NicknameElementName As String = CType(reader.LocalName, String)
                    Select Case NicknameElementName
                        Case "Marke"
                            ' If "Marke" appears more than once, the last value read is kept.
                            Me.m_TextKey = CType(reader.ReadElementString, String)
                        Case Else
                            ' Unknown child elements are skipped together with their content.
                            reader.Skip()
                    End Select
                ElseIf Not reader.Read Then
                    Return
                End If
            End While
            reader.ReadEndElement()
        Catch ex As Exception
            ' Logs the error and rethrows, so the caller still sees the failure.
            Console.WriteLine("Fehler in Funktion ReadXml der Klasse Verpolungsschutz: " & ex.Message & vbCrLf & ex.StackTrace)
            Throw
        End Try
    End Sub

    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        ' Writes only the child element; the enclosing element is written by the caller of
        ' WriteXml.
        writer.WriteElementString("Marke", Me.m_TextKey)
    End Sub
#End Region


    Public Sub New()
        m_TextKey = String.Empty
    End Sub

    ''' <summary>
    ''' Returns a new instance with the same key rather than one of the shared instances, or Nothing
    ''' if an exception occurs.
    ''' </summary>
    Public Function Copy() As Verpolungsschutz
        Try
            Dim copiedVerpolungsschutz As New Verpolungsschutz()
            copiedVerpolungsschutz.m_TextKey = Me.m_TextKey

            Return copiedVerpolungsschutz

        Catch ex As Exception
            Console.WriteLine("Fehler in Funktion Copy der Klasse Verpolungsschutz: " & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Two Nothing values count as equal and a single Nothing counts as unequal. Otherwise only the
    ''' keys are compared, and VB string "=" treats a Nothing key and an empty key as equal.
    ''' </summary>
    Public Overloads Shared Function Equals(objA As Verpolungsschutz, objB As Verpolungsschutz) As Boolean
        If objA Is Nothing And objB Is Nothing Then
            Return True
        ElseIf Not (objA Is Nothing) And objB Is Nothing Then
            Return False
        ElseIf objA Is Nothing And Not (objB Is Nothing) Then
            Return False
        End If

        If objA.m_TextKey = objB.m_TextKey Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The only per-instance state, and the value that Equals, Copy and the XML methods work on.
    ''' </summary>
    Private m_TextKey As String
    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(value As String)
            m_TextKey = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Each call passes the key to the delegate again, so the text follows whatever the
        ' delegate returns at that moment.
        Return funcGetText(Me.m_TextKey)
    End Function

    Public Delegate Function delegateGetText(p_index As String) As String
End Class
End Namespace
