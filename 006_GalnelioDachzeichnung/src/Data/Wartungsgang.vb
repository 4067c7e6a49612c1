' Holds the on/off flags of a Wartungsgang along the X and Y axes, together with its widths and
' start offsets in millimetres, and writes them to and reads them from XML. WriteXml emits three
' child elements. Each pairs an X value in attribute "v" with the matching Y value in attribute
' "w". ReadXml reads these pairs back into the private fields in any order. Copy builds an
' independent instance field by field. The = and <> operators both go through the Shared Equals,
' which compares all six fields and treats two Nothing references as equal.
Namespace Data
    ''' <summary>
    ''' Beschreibt einen Wartungsgang und seine Masse
    ''' </summary>
    ''' <remarks>
    ''' Historie:
    ''' 21.09.16    Umstellung auf mm
    ''' 10.08.16    Copy() auf public geändert
    ''' </remarks>
    Public Class Wartungsgang
        Implements Xml.Serialization.IXmlSerializable

#Region "Member"
        ''' <summary>
        ''' The X and Y flags are always written and read together, in the one element "istXAktiv".
        ''' </summary>
        Private m_istXAktiv As Boolean
        Private m_istYAktiv As Boolean

        ''' <summary>
        ''' The widths and start offsets are in millimetres. Each X value shares an element with its
        ''' Y counterpart, X in attribute "v" and Y in attribute "w".
        ''' </summary>
        Private m_XBreite_mm As Decimal
        Private m_YBreite_mm As Decimal
        Private m_XAbstandBeginnNach_mm As Decimal
        Private m_YAbstandBeginnNach_mm As Decimal

#End Region 'Member

#Region "IXmlSerializable"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Expects the reader to be on this object's wrapper element and consumes it, including its
        ''' end tag, so the caller continues after it. Any field whose element is absent keeps its
        ''' current value.
        ''' </summary>
        Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim namespaceUri As String = Nothing
            Try
                ' A self-closing wrapper has no children, so it is consumed in one step and every
                ' field stays as it was.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                Else
                    ' Keeps the wrapper's local name so the loop below can recognise the wrapper's
                    ' own end tag.
                    namespaceUri = p_reader.LocalName
                    p_reader.ReadStartElement(namespaceUri)

                    Do Until (p_reader.LocalName = namespaceUri) And (p_reader.NodeType = Xml.XmlNodeType.EndElement)
                        If p_reader.NodeType = Xml.XmlNodeType.Element Then
                            Dim name As String = p_reader.LocalName
                            Select Case name
                                Case "istXAktiv"
                                    ' Attribute "v" carries the X value and "w" the Y value.
                                    ' XmlConvert accepts "true", "false", "1" and "0".
                                    Me.m_istXAktiv = Xml.XmlConvert.ToBoolean(p_reader.GetAttribute("v"))
                                    Me.m_istYAktiv = Xml.XmlConvert.ToBoolean(p_reader.GetAttribute("w"))
                                    ' Moves past the handled start tag. For the self-closing
                                    ' children that WriteXml produces, this lands on the next
                                    ' sibling or on the wrapper's end tag.
                                    p_reader.Read()
                                Case "XBreite_mm"
                                    ' XmlConvert parses the invariant format, so "1250.5" gives
                                    ' 1250.5 mm whatever the current culture's decimal separator
                                    ' is.
                                    Me.m_XBreite_mm = Xml.XmlConvert.ToDecimal(p_reader.GetAttribute("v"))
                                    Me.m_YBreite_mm = Xml.XmlConvert.ToDecimal(p_reader.GetAttribute("w"))
                                    p_reader.Read()
                                Case "XAbstandBeginnNach_mm"
                                    Me.m_XAbstandBeginnNach_mm = Xml.XmlConvert.ToDecimal(p_reader.GetAttribute("v"))
                                    Me.m_YAbstandBeginnNach_mm = Xml.XmlConvert.ToDecimal(p_reader.GetAttribute("w"))
                                    p_reader.Read()
                                Case Else
                                    ' Skips an unknown element together with its whole subtree, so
                                    ' the loop continues with the next sibling.
                                    p_reader.Skip()
                            End Select
                        Else
                            ' Steps over whitespace, comments and other non-element nodes. If the
                            ' stream ends before the wrapper's end tag, the method returns without
                            ' reading it.
                            If Not p_reader.Read() Then Return
                        End If
                    Loop

                    ' Consumes the wrapper's end tag, leaving the reader on the node that follows
                    ' it.
                    p_reader.ReadEndElement()
                End If
            Catch ex As Exception
                ' Rethrows unchanged, so the caller sees the original exception and stack trace.
                Throw

            End Try
        End Sub

        ''' <summary>
        ''' Writes only the children. The enclosing element is written by the caller, following the
        ''' IXmlSerializable contract, while ReadXml consumes it itself. The element names follow
        ''' the X members but also carry the Y values.
        ''' </summary>
        Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            p_writer.WriteStartElement("istXAktiv")
            ' XmlConvert writes "true"/"false" and uses "." for decimals, so the output is the
            ' same under any culture.
            p_writer.WriteAttributeString("v", Xml.XmlConvert.ToString(Me.m_istXAktiv))
            p_writer.WriteAttributeString("w", Xml.XmlConvert.ToString(Me.m_istYAktiv))
            p_writer.WriteEndElement()

            p_writer.WriteStartElement("XBreite_mm")
            p_writer.WriteAttributeString("v", Xml.XmlConvert.ToString(Me.m_XBreite_mm))
            p_writer.WriteAttributeString("w", Xml.XmlConvert.ToString(Me.m_YBreite_mm))
            p_writer.WriteEndElement()

            p_writer.WriteStartElement("XAbstandBeginnNach_mm")
            p_writer.WriteAttributeString("v", Xml.XmlConvert.ToString(Me.m_XAbstandBeginnNach_mm))
            p_writer.WriteAttributeString("w", Xml.XmlConvert.ToString(Me.m_YAbstandBeginnNach_mm))
            p_writer.WriteEndElement()
        End Sub
#End Region 'IXmlSerizliable


#Region "Konstruktor"
        ''' <summary>
        ''' Erstellt einen neuen Wartungsgang
        ''' </summary>
        Public Sub New()
            ' Assigning Nothing to a Decimal gives 0. A default instance is therefore inactive on
            ' both axes, with zero widths and zero offsets.
            Me.m_istXAktiv = False
            Me.m_istYAktiv = False

            Me.m_XBreite_mm = Nothing
            Me.m_YBreite_mm = Nothing
            Me.m_XAbstandBeginnNach_mm = Nothing
            Me.m_YAbstandBeginnNach_mm = Nothing
        End Sub

        ''' <summary>
        ''' Erstellt einen neuen Wartungsgang mit Parameter
        ''' </summary>
        ''' <param name="p_istXAktiv">Gibt an, ob über diese Achse etwas aktiviert ist</param>
        ''' <param name="p_istYAktiv">Gibt an, ob über diese Achse etwas aktiviert ist</param>
        ''' <param name="p_XBreite_mm">Breite des Wartungsganges</param>
        ''' <param name="p_YBreite_mm">Breite des Wartungsganges</param>
        ''' <param name="p_XAbstandBeginnNach_mm">x-Abstand zum Beginn nach rechts hin</param>
        ''' <param name="p_YAbstandBeginnNach_mm">y-Abstand zum Beginn nach unten hin</param>
        Public Sub New(ByVal p_istXAktiv As Boolean _
                       , ByVal p_istYAktiv As Boolean _
                       , ByVal p_XBreite_mm As Decimal _
                       , ByVal p_YBreite_mm As Decimal _
                       , ByVal p_XAbstandBeginnNach_mm As Decimal _
                       , ByVal p_YAbstandBeginnNach_mm As Decimal)

            ' The values are stored unchecked, so zero or negative widths and offsets are kept as
            ' given.
            Me.m_istXAktiv = p_istXAktiv
            Me.m_istYAktiv = p_istYAktiv

            Me.m_XBreite_mm = p_XBreite_mm
            Me.m_YBreite_mm = p_YBreite_mm
            Me.m_XAbstandBeginnNach_mm = p_XAbstandBeginnNach_mm
            Me.m_YAbstandBeginnNach_mm = p_YAbstandBeginnNach_mm

        End Sub
#End Region


#Region "Properties"
        ''' <summary>
        ''' Like all the properties below, this reads and writes its field directly with no range
        ''' check.
        ''' </summary>
        Public Property istXAktiv() As Boolean
            Set(ByVal p_value As Boolean)
                Me.m_istXAktiv = p_value
            End Set
            Get
                Return Me.m_istXAktiv
            End Get
        End Property

        Public Property istYAktiv() As Boolean
            Set(ByVal p_value As Boolean)
                Me.m_istYAktiv = p_value
            End Set
            Get
                Return Me.m_istYAktiv
            End Get
        End Property

        Public Property xBreite_mm() As Decimal
            Set(ByVal p_value As Decimal)
                Me.m_XBreite_mm = p_value
            End Set
            Get
                Return Me.m_XBreite_mm
            End Get
        End Property
        Public Property yBreite_mm() As Decimal
            Set(ByVal p_value As Decimal)
                Me.m_YBreite_mm = p_value
            End Set
            Get
                Return Me.m_YBreite_mm
            End Get
        End Property


        Public Property XAbstandBeginnNach_mm() As Decimal
            Set(ByVal p_value As Decimal)
                Me.m_XAbstandBeginnNach_mm = p_value
            End Set
            Get
                Return Me.m_XAbstandBeginnNach_mm
            End Get
        End Property

        Public Property YAbstandBeginnNach_mm() As Decimal
            Set(ByVal p_value As Decimal)
                Me.m_YAbstandBeginnNach_mm = p_value
            End Set
            Get
                Return Me.m_YAbstandBeginnNach_mm
            End Get
        End Property
#End Region


#Region "Methoden"
        ''' <summary>
        ''' Erstellt eine Kopie der Daten
        ''' </summary>
        ''' <returns>Kopie</returns>
        Public Function Copy() As Wartungsgang
            Try
                ' All six fields are value types, so the copy shares no state with the original,
                ' and changing one leaves the other untouched.
                Dim neu As New Wartungsgang
                neu.m_istXAktiv = Me.m_istXAktiv
                neu.m_istYAktiv = Me.m_istYAktiv
                neu.m_XBreite_mm = Me.m_XBreite_mm
                neu.m_YBreite_mm = Me.m_YBreite_mm
                neu.m_XAbstandBeginnNach_mm = Me.m_XAbstandBeginnNach_mm
                neu.m_YAbstandBeginnNach_mm = Me.m_YAbstandBeginnNach_mm

                Return neu
            Catch ex As Exception
                ' Any exception yields Nothing rather than a partial copy, so callers must be
                ' ready for a Nothing result.
                Return Nothing
            End Try
        End Function

#End Region


#Region "Operatoren"
        ''' <summary>
        ''' Compares field by field and returns False at the first difference. Decimal compares
        ''' numerically, so widths of 1.5 and 1.50 count as equal.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Wartungsgang, ByVal p_objB As Wartungsgang) As Boolean
            'einer oder beide sind Nothing
            If (((p_objA) Is Nothing) And ((p_objB) Is Nothing)) Then
                Return True
            ElseIf ((Not (p_objA) Is Nothing) And ((p_objB) Is Nothing)) Then
                Return False
            ElseIf (((p_objA) Is Nothing) And Not ((p_objB) Is Nothing)) Then
                Return False
            End If

            If p_objA.m_istXAktiv <> p_objB.m_istXAktiv Then Return False
            If p_objA.m_istYAktiv <> p_objB.m_istYAktiv Then Return False

            If p_objA.m_XBreite_mm <> p_objB.m_XBreite_mm Then Return False
            If p_objA.m_YBreite_mm <> p_objB.m_YBreite_mm Then Return False
            If p_objA.m_XAbstandBeginnNach_mm <> p_objB.m_XAbstandBeginnNach_mm Then Return False
            If p_objA.m_YAbstandBeginnNach_mm <> p_objB.m_YAbstandBeginnNach_mm Then Return False

            Return True
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Wartungsgang _
                                           , ByVal p_objB As Wartungsgang _
                                           ) As Boolean
            ' Both arguments are Wartungsgang, so this call resolves to the typed Shared Equals
            ' above rather than to Object.Equals.
            Return Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Wartungsgang _
                                            , ByVal p_objB As Wartungsgang _
                                            ) As Boolean
            ' Defined as the exact negation of Equals, so = and <> never disagree for the same
            ' pair.
            Return Not Equals(p_objA, p_objB)
        End Operator
#End Region

    End Class
End Namespace
