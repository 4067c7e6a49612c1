' Models a protection-mat option as a pair of a text key and an article number, with two
' predefined shared instances created in the shared constructor and listed by getBautenschutze.
' ToString turns the text key into display text through the replaceable shared delegate
' funcGetText. Values travel through XML as two child elements via IXmlSerializable, with ReadXml
' filling the fields in place. Equality, the = and <> operators and Copy all work on the same two
' fields.
Imports Galnelio.Typ
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema

Namespace MiveTro.Typ
    <DebuggerDisplay("{TextKey}")>
    Partial Public Class Bautenschutz
        Implements System.Xml.Serialization.IXmlSerializable

        Public Shared BAUTENSCHUTZ_SELBSTKLEBEND As Bautenschutz
        Public Shared BAUTENSCHUTZ_SELBSTKLEBEND_ALU As Bautenschutz

        Sub New()
            ' Starting both fields as empty strings means an instance read from an empty XML
            ' element still holds non-Nothing values.
            Me.m_TextKey = String.Empty
            Me.Artikelnummer = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String, ByVal p_Artikelnummer As String)
            ' The default constructor runs first, and then its empty strings are replaced by the
            ' given arguments.
            Me.New()
            Me.m_TextKey = p_TextKey
            Me.m_Artikelnummer = p_Artikelnummer
        End Sub

        Public Function Copy() As Bautenschutz
            Try

                Dim newBaustenschutz As New Bautenschutz
                newBaustenschutz.m_TextKey = Me.m_TextKey

                newBaustenschutz.Artikelnummer = Me.Artikelnummer

                Copy = newBaustenschutz

            Catch ex As Exception
                ' The error is only logged to the console, and the caller gets Nothing instead of
                ' an exception.
                Console.WriteLine("Error " & ex.Message & " - " & ex.StackTrace)
                Copy = Nothing
            End Try
        End Function

        Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
            writer.WriteElementString("Artikelnummer", m_Artikelnummer)
        End Sub

        Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try
                Dim done As String
                Dim tmpString As String

                ' A self-closing element such as <x/> has no children, so it is consumed and the
                ' fields keep their current values.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If

                ' The outer element's name is remembered so the loop can stop at its matching end
                ' tag.
                done = reader.LocalName
                reader.ReadStartElement(done)

                Do While (reader.LocalName <> done Or reader.NodeType <> XmlNodeType.EndElement)

                    If (reader.NodeType = XmlNodeType.Element) Then

                        tmpString = reader.LocalName

                        Select Case tmpString
                            Case "TextKey"
                                ' ReadElementString already moves the reader past this element, so
                                ' the loop must not call Read for it.
                                Me.m_TextKey = reader.ReadElementString()

                            Case "Artikelnummer"
                                m_Artikelnummer = reader.ReadElementString()

                            Case Else
                                ' Unknown child elements are skipped together with their whole
                                ' subtree.
                                reader.Skip()
                        End Select

                    Else
                        ' Whitespace, comments and other non-element nodes are stepped over. If
                        ' the input ends first, the method returns without reading an end element.
                        If Not (reader.Read()) Then
                            Exit Sub
                        End If
                    End If

                Loop

                reader.ReadEndElement()

            Catch ex As Exception
                Console.WriteLine("Error " & ex.Message & " - " & ex.StackTrace)
                ' After logging, the exception is rethrown so the serializer still sees the
                ' failure.
                Throw
            End Try
        End Sub

        Public Overloads Shared Function Equals(ByVal p_objA As Bautenschutz, ByVal p_objB As Bautenschutz) As Boolean

            ' Two Nothing values count as equal, and Nothing never equals an instance. The And/Or
            ' operators are only used on Is Nothing tests, so no member is accessed on a null
            ' reference.
            If p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            ElseIf p_objA Is Nothing Or p_objB Is Nothing Then
                Return False
            ElseIf p_objA.m_TextKey <> p_objB.m_TextKey Then
                Return False
            ElseIf p_objA.Artikelnummer <> p_objB.Artikelnummer Then
                Return False
            End If


            Return True
        End Function

        Public Overloads Function Equals(ByVal p_obj As Bautenschutz) As Boolean

            Return Equals(Me, p_obj)
        End Function

        Public Shared Operator =(ByVal p_objA As Bautenschutz, ByVal p_objB As Bautenschutz) As Boolean
            ' Because the operators go through the shared Equals, a comparison such as x = Nothing
            ' needs no separate null check.
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Bautenschutz, ByVal p_objB As Bautenschutz) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        Private m_TextKey As String

        Public Property TextKey() As String
            Get
                Return Me.m_TextKey
            End Get
            Set(ByVal Value As String)
                Me.m_TextKey = Value
            End Set
        End Property

        Public Shared funcGetText As delegateGetText

        Public Delegate Function delegateGetText(ByVal p_index As String) As String
        Public Overrides Function ToString() As String
            ' The result depends entirely on whatever lookup is stored in funcGetText when this
            ' runs.
            Return funcGetText(Me.m_TextKey)
        End Function

        Shared Sub New()

            ' The delegate is assigned before the predefined instances are built.
            funcGetText = AddressOf PVscout.Sprache.Sprache.getText

            BAUTENSCHUTZ_SELBSTKLEBEND = New Bautenschutz("STR_AUTOKLEBEND", "Schwere Schutzmatte")


            BAUTENSCHUTZ_SELBSTKLEBEND_ALU = New Bautenschutz("STR_AUTOKLEBEND_W_ALU", "PVA Systemschutz M UV Ultra")
        End Sub

        Private m_Artikelnummer As String
        Public Property Artikelnummer() As String
            Get

                Return m_Artikelnummer
            End Get
            Set(ByVal Value As String)

                m_Artikelnummer = Value
            End Set
        End Property


        Public Shared Function getBautenschutze() As Bautenschutz()
            Dim DefaultBaustenschutze As Bautenschutz()

            ' Each call creates a new array, but the array holds the same shared instances.
            ' Setting TextKey or Artikelnummer on an element therefore also changes the predefined
            ' values.
            DefaultBaustenschutze = New Bautenschutz() {BAUTENSCHUTZ_SELBSTKLEBEND, BAUTENSCHUTZ_SELBSTKLEBEND_ALU}

            Return DefaultBaustenschutze
        End Function

    End Class
End Namespace
