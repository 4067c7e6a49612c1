' Models a feed-in rule as a value identified only by its text key, with five predefined shared
' instances created once by the shared constructor. Equality, the = and <> operators and Copy all
' work on that key, so a copied or deserialized instance matches the shared one with the same key.
' XML serialization reads and writes a single textKey child element. ToString turns the key into
' display text through a replaceable shared delegate.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    Partial Public Class Einspeiseregelung
        Implements IXmlSerializable

#Region "enums"
        ''' <summary>
        ''' Signature of the lookup that maps a text key to display text; funcGetText holds one.
        ''' </summary>
        Public Delegate Function delegateGetText(p_index As String) As String
#End Region

#Region "static Member"
        Public Shared KEINE_EINSPEISEREGELUNG As Einspeiseregelung
        Public Shared EINSPEISEMANAGEMENT As Einspeiseregelung
        Public Shared SIEBZIG_PROZENT_REGEL As Einspeiseregelung
        Public Shared SECHSZIG_PROZENT_REGEL As Einspeiseregelung
        Public Shared UEBERDIMENSIONIERUNG As Einspeiseregelung

        ''' <summary>
        ''' Public and shared, so reassigning it changes what ToString returns for every instance.
        ''' </summary>
        Public Shared funcGetText As Einspeiseregelung.delegateGetText

        ''' <summary>
        ''' Runs once before the type is first used; the delegate is assigned before the instances
        ''' are built, so ToString works on any of them.
        ''' </summary>
        Shared Sub New()
            funcGetText = New Einspeiseregelung.delegateGetText(AddressOf Global.PVscout.Sprache.Sprache.getText)

            Einspeiseregelung.KEINE_EINSPEISEREGELUNG = New Einspeiseregelung("EinspeiseregelungKeine")
            Einspeiseregelung.EINSPEISEMANAGEMENT = New Einspeiseregelung("EinspeiseregelungEinspeisemanagement")
            Einspeiseregelung.SIEBZIG_PROZENT_REGEL = New Einspeiseregelung("EinspeiseregelungSiebzigProzentRegel")
            Einspeiseregelung.SECHSZIG_PROZENT_REGEL = New Einspeiseregelung("EinspeiseregelungSechszigProzentRegel")
            Einspeiseregelung.UEBERDIMENSIONIERUNG = New Einspeiseregelung("EinspeiseregelungUeberdimensonierung")
        End Sub

        ''' <summary>
        ''' Builds a new array on each call, so callers may change its slots without touching the
        ''' shared fields; the order runs from index 0 to 4.
        ''' </summary>
        Public Shared Function getRegelungen() As Einspeiseregelung()
            Dim liste(4) As Einspeiseregelung
            liste(0) = Einspeiseregelung.KEINE_EINSPEISEREGELUNG
            liste(1) = Einspeiseregelung.EINSPEISEMANAGEMENT
            liste(2) = Einspeiseregelung.SIEBZIG_PROZENT_REGEL
            liste(3) = Einspeiseregelung.SECHSZIG_PROZENT_REGEL
            liste(4) = Einspeiseregelung.UEBERDIMENSIONIERUNG
            Return liste
        End Function
#End Region

#Region "Member"
        ''' <summary>
        ''' The only state an instance has; it stays empty until set through TextKey, Copy or
        ''' ReadXml.
        ''' </summary>
        Private m_TextKey As String = String.Empty
#End Region

#Region "Konstruktor"
        Public Sub New()
        End Sub
#End Region

#Region "interfaces"

        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try
                ' An empty wrapper element is consumed and the current key is kept.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                Else
                    Dim endOfRead As String

                    ' Remembers the wrapper name so the loop stops at its own end tag and not at
                    ' an inner one.
                    endOfRead = reader.LocalName
                    reader.ReadStartElement(endOfRead)
                    While Not (reader.LocalName = endOfRead And reader.NodeType = XmlNodeType.EndElement)
                        If reader.NodeType = XmlNodeType.Element Then
                            Select Case reader.LocalName
                                Case "textKey" : m_TextKey = reader.ReadElementString()
                                ' Unknown child elements are skipped whole, so extra content in
                                ' the XML is tolerated.
                                Case Else : reader.Skip()
                            End Select
                        Else
                            ' If the stream ends before the closing tag, the method returns
                            ' without calling ReadEndElement.
                            If Not reader.Read() Then Return
                        End If
                    End While
                    reader.ReadEndElement()

                End If
            Catch ex As Exception
                ' Read errors are logged and passed on to the caller.
                System.Console.WriteLine(ex.Message + ex.StackTrace)
                Throw
            End Try
        End Sub

        Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
            ' Writes only the child element; the surrounding element comes from the caller, which
            ' matches what ReadXml expects.
            writer.WriteElementString("textKey", m_TextKey)
        End Sub

#End Region

#Region "Methoden"
        Public Function Copy() As Einspeiseregelung
            Try
                Dim kopie As New Einspeiseregelung()
                kopie.m_TextKey = m_TextKey
                Return kopie
            Catch ex As Exception
                System.Console.WriteLine(ex.Message + ex.StackTrace)
                ' A failure yields Nothing instead of an exception, so callers have to check the
                ' result.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Compares keys, not references, so a Copy of SIEBZIG_PROZENT_REGEL equals the original,
        ''' and two Nothing values count as equal; the key comparison is reached only when neither
        ''' argument is Nothing.
        ''' </summary>
        Public Overloads Shared Function Equals(objA As Einspeiseregelung, objB As Einspeiseregelung) As Boolean
            If objA Is Nothing And objB Is Nothing Then
                Return True
            ElseIf objA IsNot Nothing And objB Is Nothing Then
                Return False
            ElseIf objA Is Nothing And objB IsNot Nothing Then
                Return False
            ElseIf objA.m_TextKey = objB.m_TextKey Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Lets = compare by key with null handling, so no reference check with Is is needed.
        ''' </summary>
        Public Shared Operator =(p_objA As Einspeiseregelung, p_objB As Einspeiseregelung) As Boolean
            Return Einspeiseregelung.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(p_objA As Einspeiseregelung, p_objB As Einspeiseregelung) As Boolean
            Return Not Einspeiseregelung.Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' Looks the key up on every call, so the text follows whatever funcGetText currently does.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return funcGetText(m_TextKey)
        End Function
#End Region

#Region "Properties"
        ''' <summary>
        ''' Setting this changes which shared instance the object equals, because equality uses only
        ''' the key.
        ''' </summary>
        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(value As String)
                m_TextKey = value
            End Set
        End Property
#End Region

    End Class

End Namespace
