' Holds one integer count and round-trips it through XML via IXmlSerializable. WriteXml writes an
' inner Stufe element that holds an Anzahl child. ReadXml takes the outer wrapper, recurses into
' that inner Stufe and parses Anzahl into the field behind the Anzahl property. The shared Equals
' compares only that count, and Copy builds a new instance from it.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports Galnelio.Helper
Namespace Galnelio.Stufe
''' <summary>
''' Spezielle Stufe für Aufständerungen mit Zahlwert. Ist via Xml Serialization komplett serialisierbar.
''' </summary>
Partial Public Class Stufe
    Implements System.Xml.Serialization.IXmlSerializable

    Public Overridable Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function
    Dim m_Anzahl As Integer
    Public Overridable Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        Try
            Dim Elementname As String
            ' An empty element carries no count, so it is consumed and the field keeps its current
            ' value.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If
            Elementname = reader.LocalName
            reader.ReadStartElement(Elementname)
            Do
                ' Stops at the end tag of the element this call opened. The inner recursive call
                ' stops at the inner Stufe end tag, and the outer call then meets its own.
                If reader.LocalName = Elementname And reader.NodeType = XmlNodeType.EndElement Then Exit Do
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "Anzahl"
                            m_Anzahl = XML.XMLStringToInt32(reader.ReadElementString, 0)
                        Case "Stufe"
                            ' WriteXml nests its content in an inner Stufe element.
                            MyClass.ReadXml(reader)
                        Case Else
                            ' Unknown child elements are skipped whole, so extra content does not
                            ' stop parsing.
                            reader.Skip()
                    End Select
                Else
                    ' Text, whitespace and comments are stepped over; running out of input leaves
                    ' without calling ReadEndElement.
                    If Not reader.Read Then Exit Sub
                End If
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            Console.WriteLine("Error" & ex.Message & "at" & ex.StackTrace)
            ' Rethrows after logging, so callers still see the failure.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes no outer element of its own; the serializer supplies it, which is why ReadXml sees
    ''' two nested Stufe levels.
    ''' </summary>
    Public Overridable Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteStartElement("Stufe")
        writer.WriteElementString("Anzahl", XmlConvert.ToString(Anzahl))
        writer.WriteEndElement()
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Two Nothing references are equal and one Nothing is unequal. Otherwise only Anzahl decides:
    ''' two instances with Anzahl 3 are equal.
    ''' </summary>
    Public Shared Overloads Function Equals(objA As Stufe, objB As Stufe) As Boolean
        If (objA Is Nothing) And (objB Is Nothing) Then
            Return (True)
        ElseIf (objA Is Nothing) = True And (objB Is Nothing) = False Then
            Return (False)
        ElseIf (objA Is Nothing) = False And (objB Is Nothing) = True Then
            Return (False)
        ElseIf objA.Anzahl = objB.Anzahl Then
            Return (True)
        Else
            Return (False)
        End If
    End Function
    Public Overridable Function Copy() As Stufe
        Try
            If Not Me Is Nothing Then
                Dim n As Stufe
                n = New Stufe(Me.Anzahl)
                Return n
            End If
        Catch ex As Exception
            Console.WriteLine("Error" & ex.Message & "at" & ex.StackTrace)
#If DEBUG Then
            Stop
#End If
        End Try
        ' Reached only when building the copy threw.
        Return (Nothing)
    End Function
    Public Property Anzahl() As Integer
        Get
            Return m_Anzahl
        End Get
        Set(ByVal Value As Integer)
            m_Anzahl = Value
        End Set
    End Property
End Class

End Namespace
