' Defines a small fixed set of fastening types, each identified only by a text key that is shown
' through a shared lookup delegate and stored in XML as one child element. The shared constructor
' creates the two shared instances and binds the delegate, and getBefestigungsarten hands those
' instances out. Equality compares text keys alone, so copies and deserialized objects match the
' shared instances that carry the same key. ReadXml and WriteXml use the same element name from
' the nested Sprache class, so a written key reads back unchanged.
Imports System.Xml.Serialization

Namespace welvinex.Typ


    ''' <summary>
    ''' Art der Zulässigkeit eines Befestigungssystems
    ''' </summary>
    <Diagnostics.DebuggerDisplay("{" + NameOf(Befestigungsart.TextKey) + "}")>
    Partial Public Class Befestigungsart
        Implements IXmlSerializable

#Region "Klassenvariablen"
        ''' <summary>
        ''' Dachhaken
        ''' </summary>
        Public Shared HUTKLEMMSTUECK As Befestigungsart

        ''' <summary>
        ''' Laufdachhaken
        ''' </summary>
        Public Shared FLACHKLEMMSTUECK As Befestigungsart

#End Region

        ''' <summary>
        ''' Runs once before the type is first used; ToString depends on funcGetText being assigned
        ''' here.
        ''' </summary>
        Shared Sub New()
            'Dachhaken
            HUTKLEMMSTUECK = New Befestigungsart(PVscout.Sprache.Bezeichnungen.Dachhaken)
            'Laufdach
            FLACHKLEMMSTUECK = New Befestigungsart(PVscout.Sprache.Bezeichnungen.Laufdach)
            funcGetText = New delegateGetText(AddressOf PVscout.Sprache.Sprache.getText)
        End Sub

#Region "Klassenmethoden"
        ''' <summary>
        ''' Maps a text key to its display text.
        ''' </summary>
        Public Delegate Function delegateGetText(ByVal p_index As String) As String

        ''' <summary>
        ''' Public and shared, so replacing it changes ToString for every instance at once.
        ''' </summary>
        Public Shared funcGetText As delegateGetText
#End Region

#Region "Eigenschaften"
        Private m_TextKey As String

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the start element, then loops until the matching end element. A child named by
        ''' Sprache.Dateiname sets the key, other child elements are skipped, and other nodes are
        ''' stepped over with Read. For example, a wrapper element holding a Dateiname child with
        ''' text k yields the key k. An exception is only written to the console, and the key keeps
        ''' its earlier value.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
            Dim elementname As String
            Dim Dateiname As String

            Try
                ' An empty wrapper element is consumed whole and leaves the key as it was.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                elementname = reader.LocalName
                reader.ReadStartElement(elementname)

                Do While Not (reader.LocalName = elementname And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        Dateiname = reader.LocalName
                        If Dateiname = Sprache.Dateiname Then
                            Me.m_TextKey = reader.ReadElementString()
                        Else
                            reader.ReadElementString()
                        End If
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                Loop

                reader.ReadEndElement()
            Catch ex As Exception
                Console.WriteLine("Fehler in Befestigungsart.ReadXml: " + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End Sub

        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
            ' Writes only the inner key element; the enclosing element comes from whoever drives
            ' the serialization.
            writer.WriteElementString(Sprache.Dateiname, m_TextKey)
        End Sub

        Public Shared Function getBefestigungsarten() As Befestigungsart()
            ' Bound 1 gives two slots, indices 0 and 1. Each call builds a new array that holds
            ' the same shared instances.
            Dim returnList(1) As Befestigungsart

            returnList(0) = HUTKLEMMSTUECK
            returnList(1) = FLACHKLEMMSTUECK


            Return returnList
        End Function


#End Region

#Region "Konstruktoren"

        ''' <summary>
        ''' The XmlSerializer needs this parameterless constructor to create an instance before
        ''' calling ReadXml.
        ''' </summary>
        Public Sub New()
            Me.m_TextKey = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            Me.New()
            Me.m_TextKey = p_TextKey
        End Sub


#End Region

#Region "Methoden"

        ''' <summary>
        ''' The copy is a separate object, yet it is equal to the original under = because only the
        ''' key is compared.
        ''' </summary>
        Public Function Copy() As Befestigungsart
            Try
                Dim returnObj As New Befestigungsart
                returnObj.m_TextKey = Me.m_TextKey
                Return returnObj
            Catch ex As Exception
                Console.WriteLine("Fehler in Befestigungsart.Copy: " + ex.Message + vbCrLf + ex.StackTrace)
                Return Nothing
            End Try
        End Function


        Public Overloads Shared Function Equals(ByVal p_objA As Befestigungsart, ByVal p_objB As Befestigungsart) As Boolean
            If p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
                Return False
            ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
                Return False
            Else
                ' The VB string = operator treats Nothing and an empty string as equal, so a key
                ' of Nothing matches a key of "".
                If Not p_objA.m_TextKey = p_objB.m_TextKey Then
                    Return False
                End If
                Return True
            End If
        End Function


        Public Overloads Function Equals(ByVal p_obj As Befestigungsart) As Boolean
            Return Equals(Me, p_obj)
        End Function


        ''' <summary>
        ''' Because = is overloaded here, reference identity needs the Is operator instead.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As Befestigungsart, ByVal p_objB As Befestigungsart) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Befestigungsart, ByVal p_objB As Befestigungsart) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

#End Region


#Region "Klassenvariablen"

        Public Property TextKey As String
            Get
                Return m_TextKey
            End Get
            Set(value As String)
                m_TextKey = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            ' Passes the key to the shared delegate.
            Return funcGetText(m_TextKey)
        End Function

#End Region

        ' Aus den Aufrufern (ReadXml/WriteXml): der XML-Tag des Textschlüssels; er trägt seinen eigenen Namen.
        Private NotInheritable Class Sprache
            Public Const Dateiname As String = "Dateiname"
        End Class

    End Class
End Namespace
