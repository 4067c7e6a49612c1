' Defines wind load zones per country as shared instances, hands them out as per-country arrays,
' and reads and writes one zone as XML with TextKey and Value child elements. Each list function
' builds a fresh array whose first entry is that country's UNBEKANNT zone, followed by the
' numbered zones in order. Zones compare by text key and value, where a value of -1 on either side
' matches any value. The hash code is a constant, which keeps that loose equality consistent in
' hashed collections. ToString turns the text key into display text through a replaceable shared
' delegate, and getReferenzWert maps the four German zones to fixed reference strings.
Imports Galnelio.Helper



Namespace Galnelio.Standort.Typ

    Partial Public Class Windlastzone
        Implements System.Xml.Serialization.IXmlSerializable

        ''' <summary>
        ''' These shared fields are neither ReadOnly nor copied when handed out, so every list
        ''' shares the same objects, and calling ReadXml on one of them changes it for every caller.
        ''' Note that WLZ_DE_UNBEKANNT and WLZ_DE_1, like the UNBEKANNT and first zone of each other
        ''' country, are constructed with identical arguments.
        ''' </summary>
        Public Shared WLZ_DE_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_DE_1 As New Windlastzone("", 1)
        Public Shared WLZ_DE_2 As New Windlastzone("", 2)
        Public Shared WLZ_DE_3 As New Windlastzone("", 3)
        Public Shared WLZ_DE_4 As New Windlastzone("", 4)
        Public Shared WLZ_IT_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_IT_1 As New Windlastzone("", 1)
        Public Shared WLZ_IT_2 As New Windlastzone("", 2)
        Public Shared WLZ_IT_3 As New Windlastzone("", 3)
        Public Shared WLZ_IT_4 As New Windlastzone("", 4)
        Public Shared WLZ_IT_5 As New Windlastzone("", 5)
        Public Shared WLZ_IT_6 As New Windlastzone("", 6)
        Public Shared WLZ_IT_7 As New Windlastzone("", 7)
        Public Shared WLZ_IT_8 As New Windlastzone("", 8)
        Public Shared WLZ_FR_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_FR_1 As New Windlastzone("", 1)
        Public Shared WLZ_FR_2 As New Windlastzone("", 2)
        Public Shared WLZ_FR_3 As New Windlastzone("", 3)
        Public Shared WLZ_FR_4 As New Windlastzone("", 4)
        Public Shared WLZ_TR_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_TR_1 As New Windlastzone("", 1)
        Public Shared WLZ_AT_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_AT_1A As New Windlastzone("", 1)
        Public Shared WLZ_AT_1B As New Windlastzone("", 2)
        Public Shared WLZ_AT_2 As New Windlastzone("", 3)
        Public Shared WLZ_AT_3A As New Windlastzone("", 4)
        Public Shared WLZ_AT_3B As New Windlastzone("", 5)
        Public Shared WLZ_CH_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_CH_1 As New Windlastzone("", 1)
        Public Shared WLZ_CH_2 As New Windlastzone("", 2)
        Public Shared WLZ_CH_3 As New Windlastzone("", 3)
        Public Shared WLZ_UK_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_UK_1 As New Windlastzone("", 1)
        Public Shared WLZ_UK_2 As New Windlastzone("", 2)
        Public Shared WLZ_UK_3 As New Windlastzone("", 3)
        Public Shared WLZ_UK_4 As New Windlastzone("", 4)
        Public Shared WLZ_UK_5 As New Windlastzone("", 5)
        Public Shared WLZ_UK_6 As New Windlastzone("", 6)
        Public Shared WLZ_UK_7 As New Windlastzone("", 7)
        Public Shared WLZ_UK_8 As New Windlastzone("", 8)
        Public Shared WLZ_UK_9 As New Windlastzone("", 9)
        Public Shared WLZ_UK_10 As New Windlastzone("", 10)
        Public Shared WLZ_ES_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_ES_1 As New Windlastzone("", 1)
        Public Shared WLZ_ES_2 As New Windlastzone("", 2)
        Public Shared WLZ_ES_3 As New Windlastzone("", 3)
        Public Shared WLZ_PL_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_PL_1 As New Windlastzone("", 1)
        Public Shared WLZ_PL_2 As New Windlastzone("", 2)
        Public Shared WLZ_PL_3 As New Windlastzone("", 3)
        Public Shared WLZ_BE_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_BE_1 As New Windlastzone("", 1)
        Public Shared WLZ_BE_2 As New Windlastzone("", 2)
        Public Shared WLZ_BE_3 As New Windlastzone("", 3)
        Public Shared WLZ_BE_4 As New Windlastzone("", 4)
        Public Shared WLZ_SK_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_SK_1 As New Windlastzone("", 1)
        Public Shared WLZ_SK_2 As New Windlastzone("", 2)
        Public Shared WLZ_NL_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_NL_1 As New Windlastzone("", 1)
        Public Shared WLZ_NL_2 As New Windlastzone("", 2)
        Public Shared WLZ_NL_3 As New Windlastzone("", 3)
        Public Shared WLZ_GR_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_GR_1 As New Windlastzone("", 1)
        Public Shared WLZ_GR_2 As New Windlastzone("", 2)
        Public Shared WLZ_LI_UNBEKANNT As New Windlastzone("", 1)
        Public Shared WLZ_LI_1 As New Windlastzone("", 1)

        ''' <summary>
        ''' Maps a text key to display text; ToString goes through this signature.
        ''' </summary>
        Public Delegate Function delegateGetText(ByVal p_key As String) As String

        ''' <summary>
        ''' Public and shared, so assigning another function changes the display text of every zone
        ''' at once.
        ''' </summary>
        Public Shared funcGetText As delegateGetText = AddressOf Global.PVscout.Sprache.Sprache.getText

        ''' <summary>
        ''' The default list is the German one.
        ''' </summary>
        Public Shared Function getWindlastzonen() As Windlastzone()

            Return getWindlastzonenDE()

        End Function
        ''' <summary>
        ''' ReDim wlzs(1) allocates indices 0 and 1, two slots, so the upper bound is always the
        ''' number of zones without the UNBEKANNT entry.
        ''' </summary>
        Public Shared Function getWindlastzonenLI() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(1)
            wlzs(0) = WLZ_LI_UNBEKANNT
            wlzs(1) = WLZ_LI_1

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenGR() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(2)

            wlzs(0) = WLZ_GR_UNBEKANNT
            wlzs(1) = WLZ_GR_1
            wlzs(2) = WLZ_GR_2

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenNL() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(3)

            wlzs(0) = WLZ_NL_UNBEKANNT
            wlzs(1) = WLZ_NL_1
            wlzs(2) = WLZ_NL_2
            wlzs(3) = WLZ_NL_3

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenSK() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(2)

            wlzs(0) = WLZ_SK_UNBEKANNT
            wlzs(1) = WLZ_SK_1
            wlzs(2) = WLZ_SK_2

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenBE() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(4)

            wlzs(0) = WLZ_BE_UNBEKANNT
            wlzs(1) = WLZ_BE_1
            wlzs(2) = WLZ_BE_2
            wlzs(3) = WLZ_BE_3
            wlzs(4) = WLZ_BE_4

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenPL() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(3)

            wlzs(0) = WLZ_PL_UNBEKANNT
            wlzs(1) = WLZ_PL_1
            wlzs(2) = WLZ_PL_2
            wlzs(3) = WLZ_PL_3

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenAT() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ' Six slots: UNBEKANNT, then the lettered sub-zones in the order 1A, 1B, 2, 3A, 3B.
            ReDim wlzs(5)

            wlzs(0) = WLZ_AT_UNBEKANNT
            wlzs(1) = WLZ_AT_1A
            wlzs(2) = WLZ_AT_1B
            wlzs(3) = WLZ_AT_2
            wlzs(4) = WLZ_AT_3A
            wlzs(5) = WLZ_AT_3B

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenCH() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(3)

            wlzs(0) = WLZ_CH_UNBEKANNT
            wlzs(1) = WLZ_CH_1
            wlzs(2) = WLZ_CH_2
            wlzs(3) = WLZ_CH_3

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenFR() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(4)

            wlzs(0) = WLZ_FR_UNBEKANNT
            wlzs(1) = WLZ_FR_1
            wlzs(2) = WLZ_FR_2
            wlzs(3) = WLZ_FR_3
            wlzs(4) = WLZ_FR_4

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenDE() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(4)

            wlzs(0) = WLZ_DE_UNBEKANNT
            wlzs(1) = WLZ_DE_1
            wlzs(2) = WLZ_DE_2
            wlzs(3) = WLZ_DE_3
            wlzs(4) = WLZ_DE_4

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenTR() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(1)
            wlzs(0) = WLZ_TR_UNBEKANNT
            wlzs(1) = WLZ_TR_1

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenIT() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(8)

            wlzs(0) = WLZ_IT_UNBEKANNT
            wlzs(1) = WLZ_IT_1
            wlzs(2) = WLZ_IT_2
            wlzs(3) = WLZ_IT_3
            wlzs(4) = WLZ_IT_4
            wlzs(5) = WLZ_IT_5
            wlzs(6) = WLZ_IT_6
            wlzs(7) = WLZ_IT_7
            wlzs(8) = WLZ_IT_8

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenUK() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ' ReDim wlzs(10) gives eleven slots, UNBEKANNT plus zones 1 to 10.
            ReDim wlzs(10)

            wlzs(0) = WLZ_UK_UNBEKANNT
            wlzs(1) = WLZ_UK_1
            wlzs(2) = WLZ_UK_2
            wlzs(3) = WLZ_UK_3
            wlzs(4) = WLZ_UK_4
            wlzs(5) = WLZ_UK_5
            wlzs(6) = WLZ_UK_6
            wlzs(7) = WLZ_UK_7
            wlzs(8) = WLZ_UK_8
            wlzs(9) = WLZ_UK_9
            wlzs(10) = WLZ_UK_10

            Return wlzs

        End Function
        Public Shared Function getWindlastzonenES() As Windlastzone()

            Dim wlzs As Windlastzone() = Nothing

            ReDim wlzs(3)

            wlzs(0) = WLZ_ES_UNBEKANNT
            wlzs(1) = WLZ_ES_1
            wlzs(2) = WLZ_ES_2
            wlzs(3) = WLZ_ES_3

            Return wlzs

        End Function

        ''' <summary>
        ''' The key handed to funcGetText in ToString and compared exactly in Equals.
        ''' </summary>
        Private m_TextKey As String
        ''' <summary>
        ''' -1 means "not set" and is treated by Equals as matching any value.
        ''' </summary>
        Private m_Value As Integer

        ''' <summary>
        ''' Both Copy and XML deserialization start from this constructor, so an object that never
        ''' receives a Value element keeps -1 and compares as a wildcard.
        ''' </summary>
        Sub New()

            m_Value = -1

        End Sub

        ''' <summary>
        ''' Returning Nothing is the usual answer for IXmlSerializable types that do not publish a
        ''' schema.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema

            Return Nothing

        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

            Try
                ' The flag has to be taken before reading, since reading moves the reader off the
                ' element.
                Dim isEmpty As Boolean = reader.IsEmptyElement
                Dim strName As String

                If isEmpty Then
                    ' An empty wrapper such as a self-closed element is consumed whole and leaves
                    ' both fields as they were, for a fresh object text key unset and value -1.
                    reader.ReadElementString()
                    Exit Sub
                End If

                ' The wrapper's local name is remembered so the loop stops at its matching end
                ' tag.
                strName = reader.LocalName
                reader.ReadStartElement(strName)

                'Lesen von untergeordneten Knoten

                While Not (reader.LocalName = strName And reader.NodeType = System.Xml.XmlNodeType.EndElement)

                    ' Each branch must move the reader forward, or the loop would never end.
                    ' ReadElementString and Skip consume a whole child and Read skips anything
                    ' else.
                    If (reader.NodeType = System.Xml.XmlNodeType.Element) Then

                        'Lesen von Daten

                        Dim strElement As String = reader.LocalName

                        If (strElement = "TextKey") Then

                            ' If TextKey appears more than once, the last occurrence wins.
                            m_TextKey = reader.ReadElementString

                        ElseIf (strElement = "Value") Then

                            ' A missing Value element leaves m_Value as it was, -1 for a fresh
                            ' object.
                            m_Value = XML.XMLStringToInt32(reader.ReadElementString, 0)

                        Else

                            ' Unrecognised child elements, nested ones included, are skipped,
                            ' so extra elements in the XML do not stop the load.
                            reader.Skip()

                        End If

                    ElseIf Not reader.Read() Then

                        ' At the end of the stream the method returns without reading the
                        ' wrapper's end tag.
                        Exit Sub

                    End If

                End While

                ' Consuming the closing tag leaves the reader after this element, so whoever reads
                ' the surrounding document can continue with the next sibling.
                reader.ReadEndElement()

            Catch exp As Exception

                ' Rethrows with the original stack trace; nothing is handled here.
                Throw

            End Try


        End Sub

        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' Only the child elements are written; the enclosing element is written by the caller,
            ' as IXmlSerializable expects, and ReadXml accepts the two children in any order.
            writer.WriteElementString("TextKey", m_TextKey)
            ' XmlConvert writes culture-independent digits, for example -1 as "-1", so the file
            ' reads back the same under any locale.
            writer.WriteElementString("Value", System.Xml.XmlConvert.ToString(m_Value))


        End Sub

        ' Wie bei der Schneelastzone: eine gelesene Zone ist der gleichen Zone einer Liste gleich (Auswahllisten suchen mit Equals).
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast yields Nothing for objects of another type, and since Me is never Nothing
            ' the shared overload then returns False.
            Return Equals(Me, TryCast(obj, Windlastzone))
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Because a -1 value equals any value, no hash built from m_Value could keep equal
            ' zones with equal hashes; a constant does, at the cost of every zone landing in one
            ' hash bucket.
            Return 3652
        End Function

        Overloads Shared Function Equals(ByVal objA As Windlastzone, _
                                         ByVal objB As Windlastzone) As Boolean


            ' Two Nothing references count as equal, and exactly one Nothing as unequal, so the
            ' operators below are safe to use with Nothing.
            If (objA Is Nothing And objB Is Nothing) Then
                Return True
            End If

            If (objA Is Nothing And Not objB Is Nothing) Then
                Return False
            End If
            If (Not objA Is Nothing And objB Is Nothing) Then
                Return False
            End If

            ' Text keys must match before values are even looked at.
            If (objA.m_TextKey <> objB.m_TextKey) Then
                Return False
            End If

            ' Values are compared only when both are set. For example A=2, B=-1 skips the check
            ' and returns True, while A=2, B=3 returns False.
            If (objA.m_Value > -1) Then
                If (objB.m_Value > -1) Then
                    If (objA.m_Value <> objB.m_Value) Then
                        Return False
                    End If
                End If
            End If

            Return True


        End Function

        Overloads Shared Operator =(ByVal objA As Windlastzone, _
                                    ByVal objB As Windlastzone) As Boolean

            ' Routes through the shared Equals, so the wildcard and Nothing rules hold for = too.
            Return Equals(objA, objB)

        End Operator

        ''' <summary>
        ''' Gives a separate object with the same key and value, so it can be changed or read into
        ''' without touching a shared zone.
        ''' </summary>
        Public Function Copy() As Windlastzone

            Try

                Dim objKopie As New Windlastzone

                objKopie.m_TextKey = Me.m_TextKey
                objKopie.m_Value = Me.m_Value

                Return objKopie

            Catch ex As Exception

                ' On any failure the caller gets Nothing rather than an exception.
                Return Nothing

            End Try

        End Function

        Overloads Shared Operator <>(ByVal objA As Windlastzone, _
                                     ByVal objB As Windlastzone) As Boolean

            ' Defined as the exact negation of Equals, so = and <> never disagree.
            Return Not Equals(objA, objB)

        End Operator

        Public Function getValue() As Integer

            Return m_Value

        End Function

        Public Function getTextKey() As String

            Return m_TextKey

        End Function

        Public Overrides Function ToString() As String

            ' The text comes from whatever function funcGetText holds at the time of the call.
            Return funcGetText(Me.m_TextKey)

        End Function

        Public Function getReferenzWert() As String

            ' Tests run in order and the first match wins, so an object with value -1 and a
            ' matching text key returns the WLZ_DE_1 string. The numbers are joined with &, which
            ' formats them by the current culture: under an invariant-style culture WLZ_DE_2 gives
            ' "q25.v0.39²", since 25.0 prints as "25".
            If (Windlastzone.Equals(Me, WLZ_DE_1)) Then

                Return "q" & 22.5 & ".v" & 0.32 & "²"

            ElseIf (Windlastzone.Equals(Me, WLZ_DE_2)) Then

                Return "q" & 25.0 & ".v" & 0.39 & "²"

            ElseIf (Windlastzone.Equals(Me, WLZ_DE_3)) Then

                Return "q" & 27.5 & ".v" & 0.47 & "²"

            ElseIf (Windlastzone.Equals(Me, WLZ_DE_4)) Then

                Return "q" & 30.0 & ".v" & 0.56 & "²"

            End If

            ' Every zone that matches none of the four German ones, including WLZ_DE_UNBEKANNT
            ' unless it equals one of them, gets an empty string.
            Return String.Empty

        End Function

        Public Shared Function isWlzUnbekannt(ByVal p_Wlz As Windlastzone) As Boolean

            ' Checks the UNBEKANNT zones of DE, IT, CH, AT, ES, TR and FR in that order through
            ' the same loose Equals, so a set value only has to agree with theirs when both sides
            ' are not -1.
            If (Equals(p_Wlz, WLZ_DE_UNBEKANNT)) Then Return True
            If (Equals(p_Wlz, WLZ_IT_UNBEKANNT)) Then Return True
            If (Equals(p_Wlz, WLZ_CH_UNBEKANNT)) Then Return True
            If (Equals(p_Wlz, WLZ_AT_UNBEKANNT)) Then Return True
            If (Equals(p_Wlz, WLZ_ES_UNBEKANNT)) Then Return True
            If (Equals(p_Wlz, WLZ_TR_UNBEKANNT)) Then Return True
            If (Equals(p_Wlz, WLZ_FR_UNBEKANNT)) Then Return True

            Return False

        End Function

    End Class

End Namespace
