' Represents a status-monitor color as a single string key that is read and written as a ColorKey
' XML element through IXmlSerializable, and keeps four shared instances for status states. The
' getFarbe functions turn a shared instance into a System.Drawing.Color by passing its ToString
' result, which is the key, to Color.FromName. Copy and Equals look only at the key, so two
' distinct instances with the same key compare equal.
Imports System.Xml.Serialization
Imports System.Xml

Namespace Galnelio.Controls.StatusMonitor
Partial Public Class Farbe
    Implements System.Xml.Serialization.IXmlSerializable

    Public Overloads Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Overloads Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            Dim RootElementName As String
            ' An empty wrapper element is consumed without reading anything, so the key keeps its
            ' current value.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            Else
                RootElementName = DirectCast(reader.LocalName, String)
                reader.ReadStartElement(RootElementName)
            End If
            ' Walks the children until the wrapper's own end tag. ColorKey sets the key, other
            ' elements are skipped whole, and other nodes are stepped over.
            Do Until reader.NodeType = XmlNodeType.EndElement _
                And DirectCast(reader.LocalName, String) = RootElementName
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case True
                        Case (DirectCast(reader.LocalName, String) = "ColorKey")
                            Me.m_ColorKey = DirectCast(reader.ReadElementString, String)
                        Case Else
                            reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    ' If the stream ends before the closing tag, this returns without calling
                    ' ReadEndElement.
                    Return
                End If
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            ' The error is logged to the console and then rethrown, so the caller still sees the
            ' failure.
            Console.WriteLine("Fehler im Namespace: ReadXml: " & ex.Message & vbNewLine & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the child element, which matches what ReadXml looks for.
    ''' </summary>
    Public Overloads Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Call writer.WriteElementString("ColorKey", Me.m_ColorKey)
    End Sub

    Public Sub New()
        MyBase.new()
        m_ColorKey = String.Empty
    End Sub

    Public Overrides Function ToString() As String
        Return Me.m_ColorKey
    End Function

    ''' <summary>
    ''' The new instance holds the same key. If an exception occurs, this returns Nothing instead of
    ''' throwing.
    ''' </summary>
    Public Function Copy() As Farbe
        Try
            Dim f As New Farbe
            f.m_ColorKey = m_ColorKey
            Return f
        Catch ex As Exception
            Console.WriteLine("Fehler im Namespace: Copy: " & ex.Message & vbNewLine & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Two Nothing arguments count as equal, and exactly one Nothing counts as unequal. Otherwise
    ''' the keys are compared, so OK and STANDARD are equal if their keys match.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Farbe, ByVal objB As Farbe) As Boolean
        If (Not objA Is Nothing And objB Is Nothing) Then
            Return False
        End If

        If (objA Is Nothing And Not objB Is Nothing) Then
            Return False
        End If

        If (objA Is Nothing And objB Is Nothing) Then
            Return True
        End If

        If (DirectCast(objA, Farbe).m_ColorKey = CType(objB, Farbe).m_ColorKey) Then
            Return True
        End If

        Return False
    End Function

    Private m_ColorKey As String
    Public Property TextKey() As String
        Get
            Return Me.m_ColorKey
        End Get
        Set(ByVal Value As String)
            Me.m_ColorKey = Value
        End Set
    End Property
    ''' <summary>
    ''' The array is built fresh on each call, in the order OK, TECHOK, NOTOK, STANDARD.
    ''' </summary>
    Public Shared Function getFarben() As Farbe()
        Return {OK, TECHOK, NOTOK, STANDARD}
    End Function

    Public Shared Function getFarbeOK() As System.Drawing.Color
        Return System.Drawing.Color.FromName(OK.ToString)
    End Function
    Public Shared Function getFarbeTECHOK() As System.Drawing.Color
        Return System.Drawing.Color.FromName(TECHOK.ToString)
    End Function
    Public Shared Function getFarbeNOTOK() As System.Drawing.Color
        Return System.Drawing.Color.FromName(NOTOK.ToString)
    End Function
    Public Shared Function getFarbeSTANDARD() As System.Drawing.Color
        Return System.Drawing.Color.FromName(STANDARD.ToString)
    End Function

    ''' <summary>
    ''' These shared fields are public and can be reassigned. The getFarbe functions read whichever
    ''' instance each field holds at call time.
    ''' </summary>
    Public Shared TECHOK As New StatusMonitor.Farbe("LightSkyBlue")
    Public Shared STANDARD As New StatusMonitor.Farbe("LightGreen")
    Public Shared OK As New StatusMonitor.Farbe("LightGreen")
    Public Shared NOTOK As New StatusMonitor.Farbe("LightPink")


End Class
End Namespace
