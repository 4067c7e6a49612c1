' Models one building-protection option as a pair of strings: a language text key and an article
' number. The shared constructor builds three predefined instances from `Artikelnummern` constants
' and wires the text lookup delegate. `getBautenschutze` hands those instances out as an array.
' Custom XML serialization writes both strings as child elements and reads them back by local
' name. Equality, the `=` and `<>` operators and `Copy` all work on the same two fields.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Obrotor.Typ
    <System.Diagnostics.DebuggerDisplay("{TextKey}")> _
    Partial Public Class Bautenschutz
        Implements IXmlSerializable
#Region "Interface IXmlSerializiable"

        Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' An empty element is consumed and leaves both fields unchanged. Otherwise the loop runs
        ''' until the end tag of the wrapper read here. Any exception is only written to the console
        ''' and swallowed, so fields read before the failure keep their new values.
        ''' </summary>
        Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
            Try
                Dim outerXml As String
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                Else
                    outerXml = (reader.LocalName)
                    reader.ReadStartElement(outerXml)
                End If
                While True
                    ' Matches the closing tag of the wrapper element. A nested end tag with
                    ' another name does not stop the loop.
                    If reader.LocalName = outerXml And reader.NodeType = XmlNodeType.EndElement Then
                        Exit While
                    End If
                    If (reader.NodeType = XmlNodeType.Element) Then
                        Dim localName As String = reader.LocalName
                        If (localName = "TextKey") Then
                            m_TextKey = CStr(reader.ReadElementString())
                            ''Falls ne Fehler auftritt, dann hier auftreten lassen
                        ElseIf (localName = "Artikelnummer") Then
                            m_Artikelnummer = CStr(reader.ReadElementString())
                            ''Falls ne Fehler auftritt, dann hier auftreten lassen
                        Else
                            ' Unknown child elements are consumed so the loop keeps moving
                            ' forward.
                            reader.ReadElementString()
                        End If
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                End While
                reader.ReadEndElement()
            Catch ex As Exception
                Console.WriteLine("Fehler ReadXML von Obrotor.Typ.Bautenschutz " & ex.Message & " " & ex.StackTrace)
            End Try
        End Sub



        ''' <summary>
        ''' Only the two children are written. The wrapper element is written by the serializer,
        ''' which matches what ReadXml expects.
        ''' </summary>
        Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
            writer.WriteElementString("Artikelnummer", m_Artikelnummer)

        End Sub

#End Region
        ''' <summary>
        ''' Runs once, before any shared member is first used or any instance is created. This
        ''' ensures `funcGetText` is set before ToString can run.
        ''' </summary>
        Shared Sub New()
            BAUTENSCHUTZ_KEINER = New Bautenschutz(Artikelnummern.CBautenschutz_Keiner, "")
            BAUTENSCHUTZ_STANDARD = New Bautenschutz(Artikelnummern.CBautenschutz_StandardRoll, "")
            BAUTENSCHUTZ_ALU = New Bautenschutz(Artikelnummern.CBautenschutz_Aluminium, "")

            funcGetText = AddressOf PVscout.Sprache.Sprache.getText
        End Sub

        Shared Function getBautenschutze() As Bautenschutz()
            ' `result(2)` declares three slots, indices 0 to 2. The array is new on each call, but
            ' its elements are the shared instances themselves, so changing a property on one
            ' changes the predefined value.
            Dim result(2) As Bautenschutz

            result(0) = BAUTENSCHUTZ_KEINER
            result(1) = BAUTENSCHUTZ_STANDARD
            result(2) = BAUTENSCHUTZ_ALU

            Return result
        End Function

        Public Sub New()
            m_TextKey = String.Empty
            Dim dummy As String = String.Empty
            Me.Artikelnummer = dummy
        End Sub

        ''' <summary>
        ''' `Me.New()` first sets both fields to empty; the arguments then overwrite them.
        ''' </summary>
        Public Sub New(ByVal p_Artikelnummer As String, ByVal p_TextKey As String)
            Me.New()
            Me.m_Artikelnummer = p_Artikelnummer
            Me.m_TextKey = p_TextKey
        End Sub


        ''' <summary>
        ''' The copy gets its own fields, so later property changes on either object do not affect
        ''' the other. On an exception it returns Nothing.
        ''' </summary>
        Function Copy() As Bautenschutz
            Try
                Dim result As New Bautenschutz()
                result.m_TextKey = m_TextKey
                result.Artikelnummer = Me.Artikelnummer
                Return result

            Catch ex As Exception

                Console.WriteLine("Fehler Funktion von Obrotor.Typ.Kuehlung.COP_Modul.Copy Fehler: " & ex.Message & " " & ex.StackTrace)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Two Nothing references are equal, and exactly one Nothing is unequal. After that, both
        ''' strings must match; VB string comparison treats a Nothing string as equal to "".
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Bautenschutz, ByVal p_objB As Bautenschutz) As Boolean
            If (p_objA Is Nothing) And (p_objB Is Nothing) Then
                Return True
            End If
            If (Not p_objA Is Nothing) And (p_objB Is Nothing) Then
                Return False
            End If
            If p_objA Is Nothing And (Not p_objB Is Nothing) Then
                Return False
            End If

            If p_objA.m_TextKey <> p_objB.m_TextKey Then
                Return False
            End If

            If (p_objA.Artikelnummer <> p_objB.Artikelnummer) Then
                Return False
            End If

            Return True
        End Function
        Public Overloads Function Equals(ByVal p_obj As Bautenschutz) As Boolean
            ' Both arguments are typed `Bautenschutz`, so this resolves to the shared overload
            ' above.
            Return Equals(Me, p_obj)
        End Function
        Public Overloads Shared Operator =(ByVal p_objA As Bautenschutz, ByVal p_objB As Bautenschutz) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator
        Public Overloads Shared Operator <>(ByVal p_objA As Bautenschutz, ByVal p_objB As Bautenschutz) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        ''' <summary>Der Sprachschlüssel</summary>
        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property
        ''' <summary>
        ''' The displayed text is whatever the shared lookup delegate returns for the key.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return funcGetText(m_TextKey)
        End Function


        ''' <summary>Der Delegate zum Holen des Textes</summary>
        Public Delegate Function delegateGetText(ByVal p_index As String) As String
        ''' <summary>Der Delegate zum Holen des Textes</summary>
        Public Shared funcGetText As delegateGetText

        ''' <summary>Der Sprachschlüssel</summary>
        Private m_TextKey As String
        ''' <summary>
        ''' Assigned only in the shared constructor, but being public fields they can be reassigned
        ''' by any caller.
        ''' </summary>
        Public Shared BAUTENSCHUTZ_KEINER As Bautenschutz
        Public Shared BAUTENSCHUTZ_STANDARD As Bautenschutz
        Public Shared BAUTENSCHUTZ_ALU As Bautenschutz

        ''' <summary>Die Genehmigungs Artikelnummer</summary>
        Private m_Artikelnummer As String
        Public Property Artikelnummer() As String
            Get
                Return m_Artikelnummer
            End Get
            Set(ByVal value As String)
                m_Artikelnummer = value
            End Set
        End Property
    End Class


End Namespace
