' Defines a fixed set of mode instances, each pairing a text key with an integer value (-1 for
' automatic, 1 to 5 otherwise). The shared constructor creates these instances once.
' getGestellBelegung hands out a leading run of them selected by a count. ToString turns the text
' key into display text through a shared delegate. IXmlSerializable reads and writes the two
' fields as child elements, and equality compares text keys while treating a value of -1 on either
' side as matching any value.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports PVscout.Sprache
Imports Galnelio.Helper.XML
Namespace Galnelio.Typ
    ''' <summary>
    ''' Repräsentiert die verschiedenen Modi der Gestellbelegung
    ''' </summary>
    Partial Public Class GestellBelegung
        Implements IXmlSerializable
        ''' <summary>
        ''' Repräsentiert alle Modi
        ''' </summary>
        Public Shared AUTOMATISCH As GestellBelegung
        Public Shared JEDEDK As GestellBelegung
        Public Shared JEDE_ZWEITE_DK As GestellBelegung
        Public Shared JEDE_DRITTE_DK As GestellBelegung
        Public Shared JEDE_VIERTE_DK As GestellBelegung
        Public Shared JEDE_FUENFTE_DK As GestellBelegung


        Shared Sub New()
            AUTOMATISCH = New GestellBelegung("gestellbelegung.automatisch", -1)
            JEDEDK = New GestellBelegung("gestellbelegung.jede_dk", 1)
            JEDE_ZWEITE_DK = New GestellBelegung("gestellbelegung.jede_zweite_dk", 2)
            JEDE_DRITTE_DK = New GestellBelegung("gestellbelegung.jede_dritte_dk", 3)
            JEDE_VIERTE_DK = New GestellBelegung("gestellbelegung.jede_vierte_dk", 4)
            JEDE_FUENFTE_DK = New GestellBelegung("gestellbelegung.jede_fuenfte_dk", 5)
            ' Assigned after the instances exist; ToString depends on this delegate, and because
            ' the field is public it can be replaced with another lookup.
            funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
        End Sub


        ''' <summary>
        ''' Liefert eine Liste aller Gestellbelegungen
        ''' </summary>
        Public Shared Function getGestellBelegung(ByVal p_Anzahl As Integer) As GestellBelegung()
            ' ReDim n yields n + 1 slots, so the result always starts with AUTOMATISCH followed by
            ' the stepped modes; for example p_Anzahl = 3 gives four entries ending with
            ' JEDE_DRITTE_DK. The entries are the shared instances themselves.
            Dim l_Result() As GestellBelegung
            If p_Anzahl = -1 Then
                ReDim l_Result(0)
                l_Result(0) = AUTOMATISCH
            ElseIf p_Anzahl = 4 Then
                ReDim l_Result(4)
                l_Result(0) = AUTOMATISCH
                l_Result(1) = JEDEDK
                l_Result(2) = JEDE_ZWEITE_DK
                l_Result(3) = JEDE_DRITTE_DK
                l_Result(4) = JEDE_VIERTE_DK
            ElseIf p_Anzahl = 3 Then
                ReDim l_Result(3)
                l_Result(0) = AUTOMATISCH
                l_Result(1) = JEDEDK
                l_Result(2) = JEDE_ZWEITE_DK
                l_Result(3) = JEDE_DRITTE_DK
            ElseIf p_Anzahl = 2 Then
                ReDim l_Result(2)
                l_Result(0) = AUTOMATISCH
                l_Result(1) = JEDEDK
                l_Result(2) = JEDE_ZWEITE_DK
            ElseIf p_Anzahl = 1 Then
                ReDim l_Result(1)
                l_Result(0) = AUTOMATISCH
                l_Result(1) = JEDEDK
            Else
                ' Every count not handled above, such as 0, 5, 7 or -2, falls through to the full
                ' list of six modes.
                ReDim l_Result(5)
                l_Result(0) = AUTOMATISCH
                l_Result(1) = JEDEDK
                l_Result(2) = JEDE_ZWEITE_DK
                l_Result(3) = JEDE_DRITTE_DK
                l_Result(4) = JEDE_VIERTE_DK
                l_Result(5) = JEDE_FUENFTE_DK
            End If
            Return l_Result
        End Function

        ''' <summary>
        ''' Schemata sind zwar verhanden, haben aber nichts zu sagen
        ''' </summary>
        ''' <returns>Nothing</returns>
        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            ' IXmlSerializable expects Nothing here when no schema is supplied.
            Return Nothing
        End Function


        ''' <summary>
        ''' Liest das Objekt anhand des uebergebenen Readers
        ''' </summary>
        ''' <param name="reader">Reader aus dem die Informationen gelesen werden sollen</param>
        Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try
                Dim l_localName As String
                Dim l_startName As String
                ' A self-closing element has no children, so it is consumed whole and both fields
                ' keep their current values.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If
                l_startName = reader.LocalName
                ' Remembers the wrapper name so the loop can stop at its own end tag instead of at
                ' an end tag of a nested child.
                reader.ReadStartElement(l_startName)
                ' Unknown children are skipped and the fields can arrive in either order; a field
                ' whose element is missing keeps its previous value.
                Do Until reader.LocalName = l_startName And reader.NodeType = XmlNodeType.EndElement
                    If reader.NodeType = XmlNodeType.Element Then
                        l_localName = reader.LocalName
                        If l_localName = "textKey" Then
                            m_TextKey = reader.ReadElementString()
                        ElseIf l_localName = "value" Then
                            ' The text is converted by XMLStringToInt32 with 0 as the second
                            ' argument.
                            m_Value = XMLStringToInt32(reader.ReadElementString(), 0)
                        Else
                            reader.Skip()
                        End If
                        ' ReadElementString and Skip have already moved the reader on, so calling Read
                        ' here would skip a node.
                        Continue Do
                    End If
                    ' If the stream ends before the closing tag, the method returns without
                    ' calling ReadEndElement.
                    If reader.Read() = False Then
                        Exit Sub
                    End If
                Loop
                ' Consumes the wrapper's end tag so the caller's reader is positioned after this
                ' object.
                reader.ReadEndElement()

            Catch ex As Exception
                ' A bare Throw rethrows the exception with its original stack trace intact.
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Schreibt den Zustand des Objektes in den uebergebenen Writer
        ''' </summary>
        Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
            ' Only child elements are written; the serializer writes the enclosing element, which
            ' matches what ReadXml expects to find.
            writer.WriteElementString("textKey", m_TextKey)
            ' XmlConvert writes the integer in a culture-independent form that ReadXml can read
            ' back.
            writer.WriteElementString("value", XmlConvert.ToString(m_Value))
        End Sub

        Public Delegate Function delegateGetText(ByVal p_key As String) As String

        Public Shared funcGetText As delegateGetText

        Private m_TextKey As String
        ''' <summary>
        ''' The default -1 is the same value as AUTOMATISCH, and Equals treats it as matching any
        ''' value.
        ''' </summary>
        Private m_Value As Integer = -1

        Private Sub New(ByVal p_TextKey As String, ByVal p_value As Integer)
            m_Value = p_value
            m_TextKey = p_TextKey
        End Sub

        ''' <summary>
        ''' Vergleich zweier Instanzen
        ''' </summary>
        ''' <param name="objA">Instanz</param>
        ''' <param name="objB">Instanz</param>
        ''' <returns>True wenn TextKey und Wert gleich, sonst false</returns>
        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            ' falls gleiche Instanz
            If objA Is objB Then Return True

            ' falls kein Objekt
            If objA Is Nothing Then Return False

            ' falls verschiedene Typen
            If objB Is Nothing OrElse objA.GetType.Equals(objB.GetType) = False Then Return False

            If Not TypeOf objA Is GestellBelegung Then Return True

            ' Both casts succeed here because the type check above established that both objects
            ' have the same type.
            Dim l_ObjA As GestellBelegung = CType(objA, GestellBelegung)
            Dim l_ObjB As GestellBelegung = CType(objB, GestellBelegung)

            If l_ObjA.m_TextKey <> l_ObjB.m_TextKey Then Return False
            ' The values are compared only when both are at least 0. For example, the key
            ' gestellbelegung.jede_dk with values -1 and 1 compares equal, while values 1 and 2 do
            ' not.
            If l_ObjA.m_Value > -1 AndAlso l_ObjB.m_Value > -1 AndAlso l_ObjA.m_Value <> l_ObjB.m_Value Then Return False
            Return True

        End Function

        ''' <summary>
        ''' Vergleicht zwei Objekte
        ''' </summary>
        ''' <param name="obj">zu vergleichendes Objekt</param>
        ''' <returns>true wenn Typ und Inhalt gleich sind, sonst false</returns>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A single constant keeps hashing consistent with Equals, because instances that
            ' compare equal can still carry different values. As a result, all instances share one
            ' hash bucket.
            Return 3652
        End Function

        Public Function Copy() As GestellBelegung
            Return New GestellBelegung(Me)
        End Function

        Public Shared Operator =(ByVal objA As GestellBelegung, ByVal objB As GestellBelegung) As Boolean
            ' Goes through the shared Equals, so two Nothing operands are equal and a single
            ' Nothing operand is not.
            Return Equals(objA, objB)
        End Operator

        Public Shared Operator <>(ByVal objA As GestellBelegung, ByVal objB As GestellBelegung) As Boolean
            Return Not (objA = objB)
        End Operator

        Public Function getValue() As Integer
            Return m_Value
        End Function

        Public Function getTextKey() As String
            Return m_TextKey
        End Function

        Public Overrides Function ToString() As String
            ' Resolves the text key at call time, so the text reflects whatever lookup funcGetText
            ' currently points to.
            Return funcGetText(m_TextKey)
        End Function
    End Class
End Namespace
