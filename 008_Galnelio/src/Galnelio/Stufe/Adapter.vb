' Models an adapter stage: a plug connection and a socket connection on top of the count kept by
' the Stufe base. WriteXml writes the base data first, then each connection that is set as its own
' element. ReadXml walks the child elements and dispatches them by name, so the order of the
' elements does not matter when reading. Equals, Copy and KonvertToAuslegung all work from the
' same three values: plug, socket and Anzahl.
Namespace Galnelio.Stufe
    ''' <summary>
    ''' Die Klasse Adapter umfasst alle Infos die benötigt werden, um 
    ''' eine Adapterstufe in einem Anlagenmodell zu verwalten
    ''' </summary>
    ''' <remarks>Das ist ein Stecksystem, mit dem unterschiedliche 
    ''' Module untereinander verbunden werden können. Keine Wechselrichter!</remarks>
    Partial Public Class Adapter
        Inherits Stufe 'Verbindung, da Stufe noch eine Anzahl enthält

#Region "Private Datenelemente"


        ''' <summary>
        ''' Plug side of the adapter; Nothing means no plug is set, and WriteXml then leaves out the
        ''' AdapterStecker element.
        ''' </summary>
        Private m_AdapterStecker As Galnelio.Artikel.Verbindung
        Private m_AdapterBuchse As Galnelio.Artikel.Verbindung


#End Region

#Region "IXmlSerializable"

        ''' <summary>
        ''' No schema is supplied; the XML layout is defined only by ReadXml and WriteXml.
        ''' </summary>
        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
            Try
                Dim PropertyName As String

                ' An empty wrapper element has no children, so it is consumed and all fields keep
                ' their previous values.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                Else
                    ' The wrapper's own name is remembered so the loop can stop at its matching
                    ' end tag, whatever that name is.
                    PropertyName = reader.LocalName
                    reader.ReadStartElement(PropertyName)

                    ' Each pass either ends at the wrapper's end tag, handles one child element,
                    ' or steps over one node of another kind such as whitespace or text.
                    While True
                        If ((reader.LocalName = PropertyName) And (reader.NodeType = Xml.XmlNodeType.EndElement)) Then
                            reader.ReadEndElement()
                            Exit While
                        End If

                        If reader.NodeType = Xml.XmlNodeType.Element Then
                            Select Case reader.LocalName
                                Case "Stufe"
                                    ' The base class reads the nested Stufe element holding its
                                    ' own data.
                                    MyBase.ReadXml(reader)
                                Case "AdapterStecker"
                                    ' A new Verbindung is created for each occurrence, so a
                                    ' repeated AdapterStecker element replaces the one read before
                                    ' it.
                                    m_AdapterStecker = New Galnelio.Artikel.Verbindung
                                    m_AdapterStecker.ReadXml(reader)
                                Case "AdapterBuchse"
                                    m_AdapterBuchse = New Galnelio.Artikel.Verbindung
                                    m_AdapterBuchse.ReadXml(reader)
                                Case Else
                                    ' Unknown elements are skipped together with their content, so
                                    ' extra elements do not stop the read.
                                    reader.Skip()
                            End Select
                        ElseIf Not reader.Read() Then
                            Exit While
                        End If
                    End While
                End If


            Catch ex As Exception
                ' Errors while reading are written to the console and then rethrown. The
                ' object keeps whatever was read before the error.
                Dim errortext As String = "Unexpected Adapter-error." & vbNewLine & ex.Message & vbNewLine & ex.StackTrace
                Console.WriteLine(errortext)
                Throw
            End Try
            Return

        End Sub

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            ' The base data comes first; reading does not depend on this order because ReadXml
            ' matches children by name.
            MyBase.WriteXml(writer)

            If Not Me.m_AdapterStecker Is Nothing Then
                writer.WriteStartElement("AdapterStecker")
                m_AdapterStecker.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Not Me.m_AdapterBuchse Is Nothing Then
                writer.WriteStartElement("AdapterBuchse")
                m_AdapterBuchse.WriteXml(writer)
                writer.WriteEndElement()
            End If
            Return
        End Sub




        ''' <summary>
        ''' Two Nothing references count as equal and a single Nothing counts as unequal; otherwise
        ''' the plug, the socket and Anzahl must all match.
        ''' </summary>
        Public Overloads Shared Function Equals( _
            ByVal objA As Adapter, _
            ByVal objB As Adapter) As Boolean

            If objA Is Nothing Then
                If objB Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End If

            If objB Is Nothing Then
                Return False
            End If

            If (Not Galnelio.Artikel.Verbindung.Equals(objA.m_AdapterStecker, objB.m_AdapterStecker)) Then
                Return False
            End If

            If (Not Galnelio.Artikel.Verbindung.Equals(objA.m_AdapterBuchse, objB.m_AdapterBuchse)) Then
                Return False
            End If

            If objA.Anzahl <> objB.Anzahl Then
                Return False
            End If
            Return True

        End Function

#End Region

#Region "ICloneable"

        ''' <summary>
        ''' Shadows hides the base Copy, so this version runs only through an Adapter-typed
        ''' reference. Unlike ReadXml, an exception here is logged to the console and Nothing is
        ''' returned instead of being rethrown.
        ''' </summary>
        Public Shadows Function Copy() As Adapter

            Try
                If Me Is Nothing Then
                    Return Nothing
                End If

                Dim a As New Adapter(Me.m_AdapterStecker, _
                           Me.m_AdapterBuchse, Me.Anzahl)


                Return a
            Catch ex As Exception
                Dim errortext As String = "Unexpected Adapter-error." & vbNewLine & ex.Message & vbNewLine & ex.StackTrace
                Console.WriteLine(errortext)
                Return Nothing
            End Try
        End Function

#End Region

#Region "Eigenschaften"

        ''' <summary>
        ''' Datensatz dieser Stufe für die Auslegung (Anzahl, Stecker, Buchse).
        ''' </summary>
        Public Function KonvertToAuslegung() As Galnelio.Auslegung.Stufe.Adapter
            ' Carries the count and both connections over into the Auslegung form of this stage.
            Dim result As New Galnelio.Auslegung.Stufe.Adapter
            result.Anzahl = Me.Anzahl
            result.AdapterStecker = m_AdapterStecker
            result.AdapterBuchse = m_AdapterBuchse
            Return result
        End Function

        Public Property AdapterStecker() As Galnelio.Artikel.Verbindung
            Get
                Return m_AdapterStecker
            End Get
            Set(ByVal value As Galnelio.Artikel.Verbindung)
                ' Nothing is accepted here; WriteXml then omits the element and Equals treats the
                ' plug as absent.
                m_AdapterStecker = value
            End Set
        End Property

        Public Property AdapterBuchse() As Galnelio.Artikel.Verbindung
            Get
                Return m_AdapterBuchse
            End Get
            Set(ByVal value As Galnelio.Artikel.Verbindung)
                ' Nothing is accepted here as well, with the same effect on WriteXml and Equals as
                ' for the plug.
                m_AdapterBuchse = value
            End Set
        End Property



#End Region

    End Class
End Namespace
