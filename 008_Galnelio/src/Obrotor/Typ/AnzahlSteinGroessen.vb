' Represents a choice of how many stone sizes apply, as a pair of text key and article number,
' with three shared preset instances built by the shared constructor. ToString gets display text
' by passing the text key through the shared funcGetText delegate. Instances round-trip through
' XmlSerializer via ReadXml and WriteXml, using child elements named after the two fields.
' Equality, including = and <>, compares both fields by value.
Imports Galnelio.Sprache
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.Diagnostics

Namespace Obrotor.Typ
<DebuggerDisplay("{TextKey}")> _
Public Class AnzahlSteinGroessen
    Implements IXmlSerializable


#Region "Felder/Variabeln"

    ''' <summary>
    ''' Anzahl der Steine als Radiobutton → Auswahl mehrerer Stein-Größen vorhanden (Statik)
    ''' </summary>
    Public Shared ANZAHLSTEINGROESSEN_KEINE As AnzahlSteinGroessen
    Public Shared ANZAHLSTEINGROESSEN_EINS As AnzahlSteinGroessen
    Public Shared ANZAHLSTEINGROESSEN_ZWEI As AnzahlSteinGroessen

    ''' <summary>
    ''' Turns a text key into display text. ToString calls it, so replacing it changes the output of
    ''' every instance.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

    Private m_TextKey As String

    Private m_Artikelnummer As String

#End Region


    ''' <summary>
    ''' Runs once before first use of the type. All presets get empty article numbers, so only their
    ''' text keys tell them apart.
    ''' </summary>
    Shared Sub New()
        'Artikelnummern get from Solastock.
        ANZAHLSTEINGROESSEN_KEINE = New AnzahlSteinGroessen(PVscout.Sprache.Sprache.TextStonesNone, "")
        ANZAHLSTEINGROESSEN_EINS = New AnzahlSteinGroessen(PVscout.Sprache.Sprache.TextStoneOneSize, "")
        ANZAHLSTEINGROESSEN_ZWEI = New AnzahlSteinGroessen(PVscout.Sprache.Sprache.TextStoneTwoSizes, "")
        funcGetText = AddressOf PVscout.Sprache.Sprache.getText
    End Sub


#Region "IXmlSerializable"

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        ' No schema is supplied, so the XML shape is defined only by ReadXml and WriteXml.
        Return Nothing
    End Function
    ''' <summary>
    ''' Aus der Xml-Datei auslesen
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Try

            ' A self-closing wrapper has no children and no end tag, so it is consumed and both
            ' fields keep their earlier values.
            If reader.IsEmptyElement Then
                reader.ReadElementString() ' Skip this empty element
                Return
            End If
            ' Jetzt kommt die Klasse
            Dim tempLocalName As String = CStr(reader.LocalName)

            reader.ReadStartElement(tempLocalName)

            ' Walks the children until the wrapper's own end tag. Known elements set fields,
            ' unknown ones are read and dropped, and other node types are stepped over with Read.
            Do While Not (CStr(reader.LocalName) = tempLocalName And reader.NodeType = XmlNodeType.EndElement)
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case CStr(reader.LocalName)
                        Case "m_TextKey"
                            m_TextKey = CStr(reader.ReadElementString())

                        Case "m_Artikelnummer"
                            m_Artikelnummer = CStr(reader.ReadElementString())
                        Case Else 'Unknown tag
                            reader.ReadElementString() 'Read it and discard it
                    End Select
                Else
                    ' At the end of input the method returns without consuming an end tag.
                    If Not reader.Read() Then Return
                End If
            Loop
            reader.ReadEndElement()

        Catch e As Exception
            ' A read failure is only printed. The fields set before the failure remain, and the
            ' caller sees no exception.
            Console.WriteLine("Exception caught in core read" & ControlChars.Cr & e.Message & ControlChars.Cr & e.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' In die Xml-Datei schreiben
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml

        ' The serializer writes the enclosing element, so only the two children are written here,
        ' under the names ReadXml matches.
        writer.WriteElementString("m_TextKey", m_TextKey)
        writer.WriteElementString("m_Artikelnummer", m_Artikelnummer)

    End Sub

#End Region


    ''' <summary>
    ''' The upper bound of 1 gives two entries. The KEINE preset is not among them.
    ''' </summary>
    Public Shared Function getAnzahlSteinGroessene() As AnzahlSteinGroessen()
        Dim l_AnzahlSteinGroessene(1) As AnzahlSteinGroessen
        l_AnzahlSteinGroessene(0) = ANZAHLSTEINGROESSEN_EINS
        l_AnzahlSteinGroessene(1) = ANZAHLSTEINGROESSEN_ZWEI
        Return l_AnzahlSteinGroessene
    End Function


    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to create the object before calling
    ''' ReadXml.
    ''' </summary>
    Public Sub New()
        m_TextKey = String.Empty
        Artikelnummer = String.Empty
    End Sub

    Public Function Copy() As AnzahlSteinGroessen
        Try
            ' The copy is a new object, so it equals the source by value but is not the same
            ' reference.
            Dim l_new As New AnzahlSteinGroessen()
            l_new.m_TextKey = Me.m_TextKey
            l_new.Artikelnummer = Me.Artikelnummer
            Return l_new
        Catch ex As Exception
            Console.WriteLine("Exception caught in copy" & ControlChars.Cr & ex.Message & ControlChars.Cr & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    Public Shared Overloads Function Equals(ByVal p_objA As AnzahlSteinGroessen, ByVal p_objB As AnzahlSteinGroessen) As Boolean
        ' Two Nothing values are equal and one Nothing is unequal, so the field checks below only
        ' run on two real objects.
        If p_objA Is Nothing And p_objB Is Nothing Then Return True
        If p_objA Is Nothing And Not (p_objB Is Nothing) Then Return False
        If Not (p_objA Is Nothing) And p_objB Is Nothing Then Return False
        ' For example, a copy of ANZAHLSTEINGROESSEN_EINS has the same key and an empty article
        ' number, so it passes both checks.
        If p_objA.m_TextKey <> p_objB.m_TextKey Then Return False
        If Not p_objA.Artikelnummer = p_objB.Artikelnummer Then Return False
        Return True
    End Function
    Public Overloads Function Equals(ByVal p_obj As AnzahlSteinGroessen) As Boolean
        Return Equals(Me, p_obj)
    End Function
    Public Shared Operator =(ByVal p_objA As AnzahlSteinGroessen, ByVal p_objB As AnzahlSteinGroessen) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator
    Public Shared Operator <>(ByVal p_objA As AnzahlSteinGroessen, ByVal p_objB As AnzahlSteinGroessen) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

    Public Property TextKey() As String
        Get
            Return (m_TextKey)
        End Get
        Set(ByVal value As String)
            m_TextKey = value
        End Set
    End Property


    ''' <summary>
    ''' Ausgabe des Textes
    ''' </summary>
    ''' <returns>The string.</returns>
    Public Overrides Function ToString() As String
        ' The key is looked up at call time, so the displayed text follows whatever funcGetText
        ' currently returns.
        Return funcGetText(m_TextKey)
    End Function

    ''' <summary>
    ''' Artikelnummer: Alle Artikelnummern werden zentral in Solastock abgespeichert.
    ''' Wird in BID abgespeichert.
    ''' </summary>
    ''' <value>The string.</value>
    Public Property Artikelnummer() As String
        Get
            Return m_Artikelnummer
        End Get
        Set(ByVal value As String)
            m_Artikelnummer = value
        End Set
    End Property


    ''' <summary>
    ''' Private, so only the shared constructor creates instances from a given key and article
    ''' number.
    ''' </summary>
    Private Sub New(ByVal p_textkey As String, ByVal p_artikelnummer As String)
        Me.Artikelnummer = p_artikelnummer
        Me.m_TextKey = p_textkey
    End Sub

    Public Delegate Function delegateGetText(ByVal p_index As String) As String

End Class
End Namespace
