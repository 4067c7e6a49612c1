' Represents a roof covering or fastening type as an object with a text key and a roof-form group,
' and provides a fixed set of shared instances for the known types. Equality, the classification
' helpers and the list of standard coverings all compare instances by text key alone, so any copy
' or deserialized instance counts as the matching shared one. XML serialization reads and writes
' the two keys as child elements. ToString turns the text key into display text through a delegate
' that the shared constructor assigns.
Imports System.Xml.Schema
Imports System.Xml
Imports System.Xml.Serialization

Namespace Calnovia.Typ
    <System.Diagnostics.DebuggerDisplay("{TextKey}")> _
    Partial Public Class Befestigungsmittel
        Implements System.Xml.Serialization.IXmlSerializable
        ''' <summary>
        ''' Shared instances are built in the shared constructor. Their properties can still be set,
        ''' so changing TextKey on one of them changes what it compares equal to.
        ''' </summary>
        Public Shared ZIEGEL As Befestigungsmittel
        Public Shared ZIEGEL_VERSTAERKT As Befestigungsmittel
        Public Shared ZIEGEL_RAZFAZ As Befestigungsmittel
        Public Shared ZIEGEL_EINZEL As Befestigungsmittel
        Public Shared ZIEGEL_VERSTAERKT_EINZEL As Befestigungsmittel
        Public Shared ZIEGEL_HOEHENVERSTELLBAR_EINZEL As Befestigungsmittel

        Public Shared MOENCH_NONNE As Befestigungsmittel
        Public Shared MOENCH_NONNE_EINZEL As Befestigungsmittel
        Public Shared BIBERSCHWANZ As Befestigungsmittel
        Public Shared BITUMEN As Befestigungsmittel
        Public Shared TEGALIT As Befestigungsmittel
        Public Shared TRAPEZBLECH As Befestigungsmittel
        Public Shared TRAPEZBLECH_KLEMMFIX As Befestigungsmittel
        Public Shared BLECHFALZKLEMME As Befestigungsmittel
        Public Shared SCHIEFER As Befestigungsmittel
        Public Shared ETERNIT_WELLBLECH As Befestigungsmittel

        Public Shared KIESSCHUETTUNG As Befestigungsmittel
        Public Shared VERBUND As Befestigungsmittel
        Public Shared WINDSCHOT As Befestigungsmittel

        Public Shared NICHTBERUECKSICHTIGT As Befestigungsmittel

        Public Shared STOCKSCHRAUBE As Befestigungsmittel
        Public Shared STOCKSCHRAUBE_VERSTAERKT As Befestigungsmittel

        ''' <summary>
        ''' Runs before any shared member is first used. Several instances share a Dachform group,
        ''' such as eight with "BM_ZIEGEL", but each has its own TextKey. A few TextKeys differ from
        ''' the field name, such as "ST" for STOCKSCHRAUBE.
        ''' </summary>
        Shared Sub New()
            ZIEGEL = New Befestigungsmittel("ZIEGEL", "BM_ZIEGEL")
            ZIEGEL_VERSTAERKT = New Befestigungsmittel("ZIEGEL_VERSTAERKT", "BM_ZIEGEL")
            ZIEGEL_RAZFAZ = New Befestigungsmittel("ZIEGEL_RAZFAZ", "BM_ZIEGEL")
            ZIEGEL_EINZEL = New Befestigungsmittel("ZIEGEL_EINZEL", "BM_ZIEGEL")
            ZIEGEL_VERSTAERKT_EINZEL = New Befestigungsmittel("ZIEGEL_VERSTAERKT_EINZEL", "BM_ZIEGEL")
            ZIEGEL_HOEHENVERSTELLBAR_EINZEL = New Befestigungsmittel("ZIEGEL_HOEHENVERSTELLBAR_EINZEL", "BM_ZIEGEL")
            MOENCH_NONNE = New Befestigungsmittel("MOENCH_NONNE", "BM_ZIEGEL")
            MOENCH_NONNE_EINZEL = New Befestigungsmittel("MOENCH_NONNE_EINZEL", "BM_ZIEGEL")
            BIBERSCHWANZ = New Befestigungsmittel("BIBERSCHWANZ", "BM_STOCKSCHRAUBE")
            BITUMEN = New Befestigungsmittel("BM_HARTSCHAUM", "BM_STOCKSCHRAUBE")
            TEGALIT = New Befestigungsmittel("TEGALIT", "BM_STOCKSCHRAUBE")
            TRAPEZBLECH = New Befestigungsmittel("TRAPEZBLECH", "BM_STOCKSCHRAUBE")
            TRAPEZBLECH_KLEMMFIX = New Befestigungsmittel("KLEMMFIX", "BM_STOCKSCHRAUBE")
            BLECHFALZKLEMME = New Befestigungsmittel("BLECHFALZKLEMME", "BM_STOCKSCHRAUBE")
            SCHIEFER = New Befestigungsmittel("SCHIEFER", "BM_STOCKSCHRAUBE")
            ETERNIT_WELLBLECH = New Befestigungsmittel("ETERNIT_WELLBLECH", "BM_ZIEGEL")
            KIESSCHUETTUNG = New Befestigungsmittel("KIESSCHUETTUNG", "BM_VERBUND")
            VERBUND = New Befestigungsmittel("VERBUND", "BM_VERBUND")
            WINDSCHOT = New Befestigungsmittel("WINDSCHOT", "BM_VERBUND")
            NICHTBERUECKSICHTIGT = New Befestigungsmittel("NICHTBERUECKSICHTIGT", "BM_VERBUND")
            STOCKSCHRAUBE = New Befestigungsmittel("ST", "BM_STOCKSCHRAUBE")
            STOCKSCHRAUBE_VERSTAERKT = New Befestigungsmittel("ST_VERSTAERKT", "BM_STOCKSCHRAUBE")
            ' Assigned after the instances are built; ToString on any instance depends on this
            ' delegate.
            funcGetText = AddressOf PVscout.Sprache.Sprache.getText
        End Sub
        Private m_Trapzeblechhatler_a_mm As Decimal
        Private m_Trapzeblechhatler_b_mm As Decimal
        Private m_Trapzeblechhatler_c_mm As Decimal
        Private m_Trapzeblechhatler_d_mm As Decimal
        ''' <summary>
        ''' Always returns an empty string, whatever the instance is.
        ''' </summary>
        Public Function getArtikelNummerZuDacheindeckung() As String
            Return String.Empty
        End Function
        ''' <summary>
        ''' A frame system whose istAufstaenderung returns true gets VERBUND. Any other system, or
        ''' Nothing, gets ZIEGEL.
        ''' </summary>
        Public Shared Function getStandardDacheindeckung(ByVal p_gestellSystem As PVscout.Dachzeichnung.BaseGestellsystem) As Befestigungsmittel
            If (Not p_gestellSystem Is Nothing) Then
                If CType(p_gestellSystem, PVscout.Dachzeichnung.BaseGestellsystem).istAufstaenderung() Then
                    Return Befestigungsmittel.VERBUND
                Else
                    Return Befestigungsmittel.ZIEGEL
                End If
            Else
                Return Befestigungsmittel.ZIEGEL
            End If
        End Function
        ''' <summary>
        ''' Compares through the overloaded = operator, so a copy whose TextKey is "ST_VERSTAERKT"
        ''' also counts as reinforced.
        ''' </summary>
        Public Function istVerstaerkt() As Boolean
            If Me = ZIEGEL_VERSTAERKT Then Return True
            If Me = ZIEGEL_VERSTAERKT_EINZEL Then Return True
            If Me = STOCKSCHRAUBE_VERSTAERKT Then Return True
            Return False
        End Function
        ''' <summary>
        ''' True for eleven TextKeys. The EINZEL variants, ETERNIT_WELLBLECH and the VERBUND-group
        ''' entries return False; for example, ZIEGEL_EINZEL returns False even though it shares
        ''' ZIEGEL's Dachform.
        ''' </summary>
        Public Function istSet() As Boolean
            If Me = ZIEGEL Then Return True
            If Me = ZIEGEL_VERSTAERKT Then Return True
            If Me = MOENCH_NONNE Then Return True
            If Me = BIBERSCHWANZ Then Return True
            If Me = BITUMEN Then Return True
            If Me = TEGALIT Then Return True
            If Me = BLECHFALZKLEMME Then Return True
            If Me = TRAPEZBLECH Then Return True
            If Me = TRAPEZBLECH_KLEMMFIX Then Return True
            If Me = STOCKSCHRAUBE Then Return True
            If Me = STOCKSCHRAUBE_VERSTAERKT Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Builds a new array on each call, holding the eight covering types in a fixed order. The
        ''' elements are the shared instances themselves, not copies.
        ''' </summary>
        Public Shared Function getDacheindeckung() As Befestigungsmittel()
            Dim t As New List(Of Befestigungsmittel)
            t.Add(ZIEGEL)
            t.Add(BIBERSCHWANZ)
            t.Add(MOENCH_NONNE)
            t.Add(BITUMEN)
            t.Add(TEGALIT)
            t.Add(TRAPEZBLECH)
            t.Add(BLECHFALZKLEMME)
            t.Add(ETERNIT_WELLBLECH)
            Return t.ToArray
        End Function
        Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function
        ''' <summary>
        ''' Expects the reader to be on this object's wrapper element. An empty element is consumed
        ''' and leaves the constructor defaults in place.
        ''' </summary>
        Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim localname As String
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If
                Dim rootNodeName = reader.LocalName
                Dim attr As String
                reader.ReadStartElement(rootNodeName)
                ' Loops until the closing tag of the wrapper element. Child elements other than
                ' TextKey and Dachform are read and discarded, so extra data in the XML does not
                ' stop loading.
                Do While Not (reader.LocalName = rootNodeName And reader.NodeType = XmlNodeType.EndElement)
                    If reader.NodeType = XmlNodeType.Element Then
                        localname = reader.LocalName
                        Select Case localname
                            Case "TextKey"
                                attr = reader.ReadElementString
                                Me.m_TextKey = attr
                            Case "Dachform"
                                attr = reader.ReadElementString
                                Me.m_Dachform = attr
                            Case Else
                                reader.ReadElementString()
                        End Select
                    Else
                        ' Steps past whitespace, text and other non-element nodes. If the stream
                        ' ends first, the method returns without consuming an end tag.
                        If Not reader.Read() Then Exit Sub
                    End If
                Loop
                ' Consumes the wrapper's end tag so the caller's reader is left on the next
                ' sibling.
                reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' Writes only the two child elements; the surrounding element comes from the serializer,
        ''' which matches the wrapper that ReadXml expects.
        ''' </summary>
        Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", Me.m_TextKey)
            writer.WriteElementString("Dachform", Me.m_Dachform)
        End Sub
        ''' <summary>
        ''' Empty strings rather than Nothing, so a new instance writes empty elements and compares
        ''' equal to other fresh instances.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.m_TextKey = String.Empty
            Me.m_Dachform = String.Empty
        End Sub
        Public Sub New(ByVal p_TextKey As String, ByVal p_Dachform As String)
            MyBase.New()
            Me.m_TextKey = p_TextKey
            Me.m_Dachform = p_Dachform
        End Sub
        ''' <summary>
        ''' Builds a separate instance with the same keys. Because equality uses TextKey only, the
        ''' copy is = to the original, and changing the copy does not touch the shared instance.
        ''' </summary>
        Public Function Copy() As Befestigungsmittel
            Try
                Dim tmp As New Befestigungsmittel
                tmp.m_TextKey = Me.m_TextKey
                tmp.m_Dachform = Me.m_Dachform
                Return tmp
            Catch ex As Exception
                Console.WriteLine("Befestigungsmittel.Copy: " + ex.Message + vbCrLf + ex.StackTrace)
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Two Nothing values are equal. Return Nothing in a Boolean function yields False, so
        ''' Nothing compared with an instance is unequal. Otherwise only TextKey is compared and
        ''' Dachform is ignored; for example, ZIEGEL and ZIEGEL_VERSTAERKT are both "BM_ZIEGEL" but
        ''' unequal.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Befestigungsmittel, ByVal objB As Befestigungsmittel) As Boolean
            If (objA Is Nothing And objB Is Nothing) Then
                Return True
            ElseIf (Not objA Is Nothing And objB Is Nothing) Then
                Return Nothing
            ElseIf (objA Is Nothing And Not objB Is Nothing) Then
                Return Nothing
            Else
                If objA.m_TextKey = objB.m_TextKey Then
                    Return True
                Else
                    Return False
                End If
            End If

        End Function
        ''' <summary>
        ''' Delegates to the shared Equals, so Nothing = Nothing is True and instance comparisons
        ''' use TextKey only.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal objA As Befestigungsmittel, ByVal objB As Befestigungsmittel) As Boolean
            If Befestigungsmittel.Equals(objA, objB) = True Then
                Return True
            Else
                Return False
            End If
        End Operator
        ''' <summary>
        ''' Exact negation of =, including the Nothing cases.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal objA As Befestigungsmittel, ByVal objB As Befestigungsmittel) As Boolean
            If Befestigungsmittel.Equals(objA, objB) = True Then
                Return False
            Else
                Return True
            End If
        End Operator
        ''' <summary>
        ''' Setting this changes both the equality identity and the text that ToString shows.
        ''' </summary>
        Public Property TextKey() As String
            Get
                Return Me.m_TextKey
            End Get
            Set(ByVal Value As String)
                Me.m_TextKey = Value
            End Set
        End Property
        Public Property Dachform() As String
            Get
                Return Me.m_Dachform
            End Get
            Set(ByVal Value As String)
                Me.m_Dachform = Value
            End Set
        End Property
        ''' <summary>
        ''' Passes TextKey, not the field name, to the delegate; BITUMEN is therefore looked up as
        ''' "BM_HARTSCHAUM".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Befestigungsmittel.funcGetText(Me.m_TextKey)
        End Function
        Public Delegate Function delegateGetText(ByVal p_index As String) As String
        ''' <summary>
        ''' Shared across all instances; reassigning it changes ToString for every instance.
        ''' </summary>
        Public Shared funcGetText As delegateGetText
        Private m_TextKey As String
        Private m_Dachform As String
    End Class

End Namespace
