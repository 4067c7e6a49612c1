' Models a fastening element identified by a text key and an article number, and offers two shared
' predefined instances plus an array of both. Instances round-trip through XML via
' IXmlSerializable, with WriteXml emitting two child elements and ReadXml filling the fields from
' them in any order. Equality compares content rather than references, and the operators and
' instance Equals all route through the shared two-argument Equals. ToString turns the text key
' into display text through a shared, replaceable lookup delegate.
Imports System.Xml.Serialization
Namespace Obrotor.Typ
<DebuggerDisplay("{TextKey}")> _
Partial Public Class BefestigungselementBfmTrapez
    Implements IXmlSerializable

#Region "Eigenschaften"
    ''' <summary>
    ''' Key looked up through funcGetText for display, and compared exactly in Equals.
    ''' </summary>
    Private m_TextKey As String
    ''' <summary>
    ''' Compared after trimming in Equals, so surrounding spaces do not distinguish two elements.
    ''' </summary>
    Private m_Artikelnummer As String
#End Region
    'Statische Eigenschaften
    Public Shared NIETE As BefestigungselementBfmTrapez = New BefestigungselementBfmTrapez( _
                "Montagesystemtyp_Niet", _
                "Montagesystemtyp_Niet_Artikel" _
                )
    ''' <summary>
    ''' Shared fields are public and the properties have setters, so changing a property on this
    ''' instance changes it for every user of the shared value.
    ''' </summary>
    Public Shared SELBSTSCHNEIDENDESCHRAUBE As BefestigungselementBfmTrapez = New BefestigungselementBfmTrapez( _
                "Montagesystemtyp_Schraube", _
                "Montagesystemtyp_Schraube_Artikel" _
                )

#Region "IXmlSerializable"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader on the wrapping element; an empty wrapper is consumed and leaves the
    ''' fields as they were.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim l_strRootNode As String
        Dim l_strXmlElementNode As String
        Try
            'Text laden:
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If

            l_strRootNode = reader.LocalName
            reader.ReadStartElement(l_strRootNode)

            ' Walks the wrapper's children until its end tag; unknown elements are read and
            ' discarded, so extra or reordered children are tolerated.
            Do Until reader.LocalName = l_strRootNode And reader.NodeType = Xml.XmlNodeType.EndElement
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    l_strXmlElementNode = reader.LocalName
                    Select Case l_strXmlElementNode
                        Case "TextKey"
                            Me.m_TextKey = reader.ReadElementString
                        Case "Artikelnummer"
                            Me.m_Artikelnummer = reader.ReadElementString
                        Case Else
                            reader.ReadElementString()
                    End Select
                Else
                    ' Stops early at end of input, skipping ReadEndElement below.
                    If Not reader.Read() Then Return
                End If
            Loop

            ' Consumes the wrapper's end tag so the serializer resumes at the following node.
            reader.ReadEndElement()
        Catch ex As Exception
            Dim strErrorMessage As String = "Unerwarteter Fehler bei Obrotor.Typ.BefestigungselementBfmTrapez.ReadXml: " + _
            ex.Message + vbNewLine + _
            ex.StackTrace

            ' Errors are only written to the console, so a failed read leaves a partly filled
            ' object and the caller is not told.
            Console.WriteLine(strErrorMessage)
        End Try
    End Sub

    ''' <summary>
    ''' The caller writes the wrapping element; this writes only the two children, in the order
    ''' TextKey then Artikelnummer.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        'Text schreiben
        writer.WriteElementString("TextKey", Me.m_TextKey)
        writer.WriteElementString("Artikelnummer", m_Artikelnummer)
    End Sub
#End Region
    ''' <summary>
    ''' Builds a new array on each call, but its two entries are the shared instances themselves,
    ''' not copies.
    ''' </summary>
    Public Shared Function getBefestigungselementBfmTrapeze() As BefestigungselementBfmTrapez()
        Dim objBefArr(1) As BefestigungselementBfmTrapez
        objBefArr(0) = NIETE
        objBefArr(1) = SELBSTSCHNEIDENDESCHRAUBE
        Return objBefArr
    End Function
#Region "Constructors/Deconstructors"
    ''' <summary>
    ''' Parameterless constructor is needed for XML deserialization; fields start empty rather than
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Me.m_TextKey = String.Empty
        Me.m_Artikelnummer = String.Empty
    End Sub

    Public Sub New(ByVal p_TextKey As String, ByVal p_Artikelnummer As String)
        Me.New()
        Me.m_TextKey = p_TextKey
        Me.m_Artikelnummer = p_Artikelnummer
    End Sub
#End Region

#Region "Copy"
    ''' <summary>
    ''' Copies both fields into a new instance, so the copy compares equal to the source; returns
    ''' Nothing if an exception occurs.
    ''' </summary>
    Public Function Copy() As BefestigungselementBfmTrapez
        Try
            Dim objKopie As BefestigungselementBfmTrapez = New BefestigungselementBfmTrapez

            objKopie.m_TextKey = Me.m_TextKey
            objKopie.m_Artikelnummer = Me.m_Artikelnummer

            Return objKopie
        Catch ex As Exception
            Dim strErrorMessage As String = "Unerwarteter Fehler bei Obrotor.Typ.BefestigungselementBfmTrapez.Copy: " + _
            ex.Message + vbNewLine + _
            ex.StackTrace

            Console.WriteLine(strErrorMessage)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Equalitys"
    ''' <summary>
    ''' Two Nothing values are equal, and exactly one Nothing is unequal; otherwise TextKey must
    ''' match exactly while Artikelnummer is trimmed, e.g. "A1 " and "A1" count as equal.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As BefestigungselementBfmTrapez, ByVal p_objB As BefestigungselementBfmTrapez) As Boolean

        If p_objA Is Nothing And p_objB Is Nothing Then Return True
        If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
        If p_objA Is Nothing And Not p_objB Is Nothing Then Return False

        'nach Inhalt vergleichen
        If Not p_objA.m_TextKey = p_objB.m_TextKey Then Return False
        If Not p_objA.m_Artikelnummer.Trim = p_objB.m_Artikelnummer.Trim Then Return False

        Return True

    End Function

    Public Overloads Function Equals(ByVal p_obj As BefestigungselementBfmTrapez) As Boolean

        ' Resolves to the shared overload, so the rules there apply.
        Return Equals(Me, p_obj)

    End Function

    Public Shared Operator =(ByVal p_objA As BefestigungselementBfmTrapez, ByVal p_objB As BefestigungselementBfmTrapez) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As BefestigungselementBfmTrapez, ByVal p_objB As BefestigungselementBfmTrapez) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator
#End Region

#Region "ToString"
    Public Overrides Function ToString() As String
        ' Output depends on whatever funcGetText currently points to.
        Return funcGetText(Me.TextKey)
    End Function
#End Region

#Region "Sprache"
    Public Delegate Function delegateGetText(ByVal p_index As String) As String

    ''' <summary>
    ''' Shared for all instances; assigning another function changes ToString everywhere.
    ''' </summary>
    Public Shared funcGetText As delegateGetText = AddressOf PVscout.Sprache.Sprache.getText
#End Region

#Region "Properties"
    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(ByVal Value As String)
            m_TextKey = Value
        End Set
    End Property

    Public Property Artikelnummer() As String
        Get
            Return m_Artikelnummer
        End Get
        Set(ByVal Value As String)
            m_Artikelnummer = Value
        End Set
    End Property

#End Region

End Class
End Namespace
