' Describes roof types, including facade, as objects identified only by a resource text key, and
' provides one shared instance per type from the shared constructor. getDachart lists these
' instances for selection, and the ist… predicates compare an instance against them by key.
' ToString turns the key into display text through the replaceable funcGetText delegate. XML
' serialization writes and reads only the key, so a deserialized object compares equal to the
' matching shared instance.
Imports Galnelio.Dachzeichnung
Imports System.Xml.Serialization
Imports System.Xml


Namespace Global.Galnelio.Typ

''' <summary>
''' Mit der Klasse Dachart können die verschiedenen Dachformen behandelt werden.
''' </summary>
<DebuggerDisplay("{TextKey}")> _
Public Class Dachart

    Implements IXmlSerializable

#Region " Delegate "
    ''' <summary>
    ''' Delegate für die Textabfrage zu einem Textschlüssel.
    ''' </summary>
    ''' <param name="p_index">Textschlüssel.</param>
    ''' <returns>Text zum Textschlüssel.</returns>
    Public Delegate Function delegateGetText(ByVal p_index As String) As String

#End Region

#Region "Eigenschaften und Membervariablen"

    ''' <summary>
    ''' When SCHNUPPER is defined, KRUEPPELWALMDACH and FLACHDACH are never assigned and stay
    ''' Nothing.
    ''' </summary>
    Public Shared SATTELDACH As Dachart
    Public Shared PULTDACH As Dachart
    Public Shared WALMDACH As Dachart
    Public Shared SCHLEPPDACH As Dachart
    Public Shared KRUEPPELWALMDACH As Dachart
    Public Shared FLACHDACH As Dachart
    Public Shared DREIECKDACH As Dachart
    Public Shared FASSADE As Dachart

    ''' <summary>
    ''' Assigned in the shared constructor, but it can be replaced so that ToString resolves keys
    ''' through another text source.
    ''' </summary>
    Public Shared funcGetText As delegateGetText


    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor; ReadXml then fills in the key.
    ''' </summary>
    Public Sub New()
        m_TextKey = String.Empty
    End Sub

    Friend Sub New(ByVal p_TextKey As String)
        TextKey = p_TextKey
    End Sub

    Shared Sub New()
        SATTELDACH = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_SATTELDACH)
        PULTDACH = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_PULTDACH)
        WALMDACH = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_WALMDACH)
        SCHLEPPDACH = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_SCHLEPPDACH)
        DREIECKDACH = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_DREIECKDACH)
        FASSADE = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_FASSADE)

        ' ToString depends on this delegate; if it is Nothing, ToString fails.
        funcGetText = AddressOf Sprache.Sprache.getText

        #If Not SCHNUPPER Then
        KRUEPPELWALMDACH = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_KRUEPPELWALMDACH)
        #End If

        #If Not SCHNUPPER Then
        FLACHDACH = New Dachart(Global.Galnelio.Dachzeichnung.My.Resources.DACH_FLACHDACH)
        #End If
    End Sub

    ''' <summary>
    ''' Returns a fresh eight-slot array (0 to 7) holding the shared instances themselves, so
    ''' setting Neigungsgrad or Gestell on an element changes that shared instance for every user.
    ''' Under SCHNUPPER, slots 4 and 5 stay Nothing, so callers must skip null entries.
    ''' </summary>
    Public Shared Function getDachart() As Dachart()

        Dim l_list(7) As Dachart

        l_list(0) = SATTELDACH
        l_list(1) = PULTDACH
        l_list(2) = WALMDACH

        #If Not SCHNUPPER Then
        l_list(4) = KRUEPPELWALMDACH
        #End If
        #If Not SCHNUPPER Then
        l_list(5) = FLACHDACH
        #End If
        l_list(3) = SCHLEPPDACH

        l_list(6) = FASSADE
        l_list(7) = DREIECKDACH

        Return l_list

    End Function

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            ' An empty element such as <Dachart/> carries no key, so the key stays as the
            ' constructor set it.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim l_element_name As String = reader.LocalName
            reader.ReadStartElement(l_element_name)

            ' Reading stops at the end tag with the wrapper's own name; nested elements with that
            ' name are either read as the key or skipped whole, so their end tags never stop the
            ' loop early.
            Do Until reader.LocalName = l_element_name And reader.NodeType = XmlNodeType.EndElement

                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case Global.Galnelio.Dachzeichnung.My.Resources.XML_ATTRIBUT_TEXTKEY : m_TextKey = reader.ReadElementString()
                        Case Else : reader.Skip()
                    End Select
                Else
                    ' Text, whitespace and comments are only stepped over; at the end of the input
                    ' the method returns without consuming an end element.
                    If Not reader.Read() Then Return
                End If

            Loop

            reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Writes only the key child; the surrounding element is left to the serializer, and
        ' ReadXml expects exactly that wrapper.
        writer.WriteElementString(Global.Galnelio.Dachzeichnung.My.Resources.XML_ATTRIBUT_TEXTKEY, m_TextKey)
    End Sub


    ''' <summary>
    ''' Only the key is carried over; Neigungsgrad and Gestell start at 0 and Nothing in the copy.
    ''' </summary>
    Public Function Copy() As Dachart
        Return New Dachart(Me.TextKey)
    End Function

    Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
        Return Dachart.Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Requires the exact same runtime type, so a subclass instance never equals a Dachart. For two
    ''' Dachart objects only the key decides, for example Copy() of SATTELDACH equals SATTELDACH
    ''' even if the tilts differ.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

        If p_objA Is p_objB Then Return True

        If p_objB Is Nothing Then Return False
        If p_objA Is Nothing Then Return False

        If Not p_objA.GetType().Equals(p_objB.GetType) Then Return False

        If Not TypeOf p_objA Is Dachart Then Return True

        Dim m_A As Dachart = CType(p_objA, Dachart)
        Dim m_B As Dachart = CType(p_objB, Dachart)

        Return (m_A.m_TextKey = m_B.m_TextKey)

    End Function

    ''' <summary>
    ''' Every instance returns the same hash, so objects with equal keys always hash alike, as
    ''' Equals requires.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return 54
    End Function

    ''' <summary>
    ''' Goes through the shared Equals, so comparing with a Nothing field (FLACHDACH under
    ''' SCHNUPPER) yields False instead of throwing.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As Dachart, ByVal p_objB As Dachart) As Boolean
        Return Dachart.Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Dachart, ByVal p_objB As Dachart) As Boolean
        Return Not Dachart.Equals(p_objA, p_objB)
    End Operator



    ''' <summary>
    ''' Textschlüssel, über den der angezeigte Text ermittelt wird.
    ''' </summary>
    Private m_TextKey As String
    Public Property TextKey() As String

        Get
            Return m_TextKey
        End Get

        Set(ByVal value As String)
            m_TextKey = value
        End Set
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return funcGetText(m_TextKey)
    End Function

    Public Function istFlachdach() As Boolean
        If Me = FLACHDACH Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Gibt zurück, ob es sich um ein Schrägdach handelt.
    ''' </summary>
    ''' <returns>Wahr, wenn es sich um ein Schrägdach handelt.</returns>
    Public Function istSchraegdach() As Boolean

        ' FLACHDACH and FASSADE are not listed, so both give False; under SCHNUPPER the
        ' KRUEPPELWALMDACH test never matches.
        If Me = SATTELDACH Then Return True
        If Me = PULTDACH Then Return True
        If Me = WALMDACH Then Return True
        If Me = DREIECKDACH Then Return True
        If Me = SCHLEPPDACH Then Return True
        If Me = KRUEPPELWALMDACH Then Return True

        Return False

    End Function

    Public Function istFassade() As Boolean
        If Me = FASSADE Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Written from its caller (ModPVscout.10, the sun's angle on the rack): the tilt in degrees that the roof type is used with, held; 0 (no angle) until set.
    Public Property Neigungsgrad As Integer

    Public Function getNeigungsgrad() As Integer
        Return Me.Neigungsgrad
    End Function

    ' Written from its caller (ModPVscout.10): the rack's own roof type whose tilt takes precedence, held; Nothing when the modules lie on the roof.
    Public Property Gestell As Dachart

    Public Function getGestell() As Dachart
        Return Me.Gestell
    End Function

End Class

End Namespace
