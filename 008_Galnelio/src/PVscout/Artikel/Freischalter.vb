' Reads and writes a disconnector article as XML and compares disconnectors by article number.
' ReadXml walks the child elements of the current element and passes each one to ReadXmlSelect;
' elements nobody handles are skipped. ReadXmlSelect sends the article number and name to the base
' class ReadXml and leaves every other field to the base class selector. Writing is left entirely
' to the base class. The shared Equals backs the instance Equals and both operators, and
' GetHashCode uses the same key.
Imports System.Xml

Namespace PVscout.Artikel
''' <summary>
''' Freischalter, Erdkabel usw. zwischen PV-Anlagen
''' </summary>
Public Class Freischalter
    Inherits Galnelio.Artikel.Freischalter

#Region "Methods"

    ''' <summary>
    ''' lädt das Objekt aus einem XmlDokument
    ''' </summary>
    ''' <param name="p_reader">zeigt auf die erste, nach der aktuellen Node</param>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            ' An empty element such as <Freischalter/> has no children, so it is consumed whole
            ' and no field changes.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If
            Dim selfDocNodeName As String = p_reader.LocalName
            p_reader.ReadStartElement(selfDocNodeName)
            ' The loop ends at the end tag whose name matches the element being read. Nested
            ' elements with the same name are consumed inside ReadXmlSelect or Skip.
            While Not (p_reader.LocalName = selfDocNodeName And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    ' A True result must leave the reader past the element, because the loop does
                    ' not advance on its own in that case.
                    If Me.ReadXmlSelect(p_reader) = False Then
                        p_reader.Skip()
                    End If
                Else
                    ' At the end of the input the method returns without reading the end tag.
                    If p_reader.Read() = False Then Return
                End If
            End While
            p_reader.ReadEndElement()
        Catch ex As Exception
            ' Errors are printed and passed on to the caller. The object keeps whatever fields
            ' were read before the failure.
            Console.WriteLine(ex.Message & ex.StackTrace)
            Throw
        End Try
    End Sub
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim fieldName As String

        fieldName = p_reader.LocalName
        Select Case fieldName
            Case Is = "Artikelnummer"
                MyBase.ReadXml(p_reader)
            Case Is = "Name"
                MyBase.ReadXml(p_reader)
            Case Else
                ' The base class result is passed on, so False here makes ReadXml skip the
                ' element.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function
    ''' <summary>
    ''' speichert das Objekt als XmlDokument
    ''' </summary>
    ''' <param name="p_writer">zeigt auf die erste, nach der aktuellen Node</param>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
    End Sub

#End Region

#Region "Constructors / Destructors"

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' kopiert das Objekt
    ''' </summary>
    Public Sub New(ByVal p_Freischalter As Freischalter)
        MyBase.New(p_Freischalter)
        If p_Freischalter Is Nothing = True Then Exit Sub
    End Sub
    Public Sub New(ByVal p_AnzahlEingange As Integer, ByVal p_AnzahlAusgaenge As Integer)
        MyBase.New()
        ' For example, New Freischalter(2, 1) allows two input strings and one output string.
        Me.StranganzahlMax_Eingang = p_AnzahlEingange
        Me.StranganzahlMax_Ausgang = p_AnzahlAusgaenge
    End Sub
    ''' <summary>
    ''' kopiert das Objekt
    ''' </summary>
    Public Overrides Function Copy() As Object
        ' The copy constructor passes the source to the base class, so the copy is a
        ' PVscout.Artikel.Freischalter.
        Return New Freischalter(Me)
    End Function

#End Region

#Region "Methods - Equals"
    ' MUSS überschrieben Werden um den Vergleich/Sortierung/Abfrage zu realisieren!
    Public Overrides Function GetHashCode() As Integer
        ' Objects that Equals treats as equal share an article number, so their hash codes match.
        Return Artikelnummer.GetHashCode
    End Function

    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        Dim othA As Freischalter = TryCast(p_objA, Freischalter)
        Dim othB As Freischalter = TryCast(p_objB, Freischalter)
        ' Two Nothing arguments count as equal here, before the Nothing test below.
        If Object.ReferenceEquals(p_objA, p_objB) = True Then Return True
        If p_objA Is Nothing = True OrElse p_objB Is Nothing = True Then Return False
        ' If either object is not a Freischalter, the result is False. Two separate instances with
        ' the same article number are equal.
        If othA Is Nothing = False AndAlso othB Is Nothing = False Then
            Return Object.Equals(othA.Artikelnummer, othB.Artikelnummer)
        End If
        Return False
    End Function
    Public Overloads Function Equals(ByVal p_obj As Object) As Boolean
        Return PVscout.Artikel.Freischalter.Equals(Me, p_obj)
    End Function
    Public Shared Operator =(ByVal p_objA As PVscout.Artikel.Freischalter, ByVal p_objB As PVscout.Artikel.Freischalter) As Boolean
        Return PVscout.Artikel.Freischalter.Equals(p_objA, p_objB)
    End Operator
    Public Shared Operator <>(ByVal p_objA As PVscout.Artikel.Freischalter, ByVal p_objB As PVscout.Artikel.Freischalter) As Boolean
        Return PVscout.Artikel.Freischalter.Equals(p_objA, p_objB) = False
    End Operator

#End Region

End Class
End Namespace
