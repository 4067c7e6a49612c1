' Holds an inverter package: the article number of a battery inverter, how many of them are
' fitted, the number of feed-in phases and a list of matching storage article numbers. It is
' stored as XML, where WriteXml first writes the base article and then these fields. ReadXml walks
' the child elements and hands each one to ReadXmlSelect, which keeps the fields it knows and
' passes the rest to the base class. The copy constructor and Copy give each package its own list.
' Equals, the operators and GetHashCode compare packages by value.
Namespace PVscout.Artikel
''' <summary>Ein Wechselrichterpaket legt fest, welchen Akkuwechselrichter und wie viele davon verbaut werden, um den Wechselrichter des PV-Systems zu bilden.</summary>
''' <remarks>Ein Artikel, der keinen Wechselrichter-Artikel darstellt, sollte kein Wechselrichterpaket enthalten.</remarks>
Public Class Wechselrichterpaket
    Inherits Galnelio.Artikel.Artikel

#Region "Fields"
    ''' <summary>Anzahl der Akkuwechselrichter</summary>
    Private m_AnzahlAkkuWechselrichter As Integer
    ''' <summary>Artikelnummer des Akkuwechselrichters</summary>
    Private m_ArtikelnummerWechselrichter As String
    ''' <summary>
    ''' Stored in XML under the element name AnzahlPhasenProWR.
    ''' </summary>
    Private m_AnzahlPhasenFuerEinspeisung As Integer
    ''' <summary>Liste der Speicherartikelnummern, die passend zu dem Akkuwechselrichter sind, der das Paket enthält.</summary>
    Private m_PassendeSpeicher As List(Of String)
#End Region

#Region "Read & write XML"
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            ' A self-closing element has no children, so it is consumed and the fields keep their
            ' current values.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            Dim orgLoop As String = p_reader.LocalName
            p_reader.ReadStartElement(orgLoop)
            ' Reads until the end tag with the same name as the start tag just consumed, so nested
            ' elements with other names do not end the loop.
            Do While Not (p_reader.LocalName = orgLoop And p_reader.NodeType = Xml.XmlNodeType.EndElement)
                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    If Not Me.ReadXmlSelect(p_reader) Then
                        ' unbekanntes Element... lesen und weiterspringen
                        p_reader.ReadElementString()
                    End If
                ElseIf Not p_reader.Read() Then
                    Exit Sub
                End If
            Loop
            p_reader.ReadEndElement()

        Catch exp As Exception
            ' Errors are printed and swallowed, so the object keeps whatever fields were read
            ' before the failure.
            Console.WriteLine(Me.GetType.FullName & ".ReadXml - Error: " & exp.Message & " at " & exp.StackTrace)
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim s As String = p_reader.LocalName

        Select Case s
            ' An empty local name means the reader is not yet on a named node, so the base ReadXml
            ' is called to read the whole element.
            Case ""
                MyBase.ReadXml(p_reader)

            Case "AnzahlAkkuWechselrichter"
                Me.m_AnzahlAkkuWechselrichter = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

            ' This case is checked before the base class is asked, so any Artikelnummer element
            ' fills the inverter's article number and never reaches MyBase.ReadXmlSelect.
            Case "Artikelnummer"
                Me.m_ArtikelnummerWechselrichter = p_reader.ReadElementString

            Case "AnzahlPhasenProWR"
                Me.m_AnzahlPhasenFuerEinspeisung = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

            Case "SpeicherartikelArray"
                ' Consumes the wrapper start tag and moves one more node forward before the helper
                ' reads the list items; this must match the layout that WriteListToXML produces.
                p_reader.ReadStartElement()
                p_reader.Read()
                Me.m_PassendeSpeicher = Galnelio.Helper.XML.ReadListFromXML(Of String)(p_reader)

            Case Else
                Return MyBase.ReadXmlSelect(p_reader)

        End Select

        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)

        MyBase.WriteXml(p_writer)

        ' With no list, no wrapper element is written; reading such XML into a new object leaves
        ' the list as Nothing, which Equals treats as different from an empty list.
        If Not (Me.m_PassendeSpeicher Is Nothing) Then
            p_writer.WriteStartElement("SpeicherartikelArray")
            Galnelio.Helper.XML.WriteListToXML(Of String)(p_writer, Me.m_PassendeSpeicher)
            p_writer.WriteEndElement()
        End If

        p_writer.WriteElementString("Artikelnummer", Me.m_ArtikelnummerWechselrichter)
        ' XmlConvert writes the numbers in a culture-independent form, which the reader side
        ' expects.
        p_writer.WriteElementString("AnzahlAkkuWechselrichter", Xml.XmlConvert.ToString(Me.m_AnzahlAkkuWechselrichter))
        p_writer.WriteElementString("AnzahlPhasenProWR", Xml.XmlConvert.ToString(Me.m_AnzahlPhasenFuerEinspeisung))

    End Sub

#End Region

#Region "Properties"
    Public Property AnzahlAkkuWechselrichter() As Integer
        Get
            Return Me.m_AnzahlAkkuWechselrichter
        End Get
        Set(ByVal value As Integer)
            Me.m_AnzahlAkkuWechselrichter = value
        End Set
    End Property
    Public Property ArtikelnummerWechselrichter() As String
        Get
            Return Me.m_ArtikelnummerWechselrichter
        End Get
        Set(ByVal value As String)
            Me.m_ArtikelnummerWechselrichter = value
        End Set
    End Property
    Public Property AnzahlPhasenFuerEinspeisung() As Integer
        Get
            Return Me.m_AnzahlPhasenFuerEinspeisung
        End Get
        Set(ByVal value As Integer)
            Me.m_AnzahlPhasenFuerEinspeisung = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the stored list itself, so changes the caller makes show up in this
    ''' package.
    ''' </summary>
    Public Property PassendeSpeicher() As List(Of String)
        Get
            Return Me.m_PassendeSpeicher
        End Get


        Set(ByVal value As List(Of String))
            Me.m_PassendeSpeicher = value
        End Set
    End Property

#End Region

#Region "Konstruktor, Kopierkonstruktur"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Wechselrichterpaket As Wechselrichterpaket)
        MyBase.New(p_Wechselrichterpaket)

        ' A fresh list is built so the copy and the source do not share one list; an empty source
        ' list gives an empty list, not Nothing.
        If Not (p_Wechselrichterpaket.PassendeSpeicher Is Nothing) Then
            ' neues Listen-Objekt anlegen, dann einzeln alle Werte aus ursprünglicher Liste hinzufügen.
            Me.m_PassendeSpeicher = New List(Of String)
            If (p_Wechselrichterpaket.PassendeSpeicher.Count > 0) Then
                For Each s As String In p_Wechselrichterpaket.PassendeSpeicher
                    Me.m_PassendeSpeicher.Add(s)
                Next
            End If
        End If

        ' werte kopieren
        Me.ArtikelnummerWechselrichter = p_Wechselrichterpaket.ArtikelnummerWechselrichter
        Me.m_AnzahlAkkuWechselrichter = p_Wechselrichterpaket.AnzahlAkkuWechselrichter
        Me.m_AnzahlPhasenFuerEinspeisung = p_Wechselrichterpaket.AnzahlPhasenFuerEinspeisung
    End Sub

    ''' <summary>Erstellen einer Kopie dieses Wechselrichterpakets.</summary>
    Public Overrides Function Copy() As Object
        Return New Wechselrichterpaket(Me)
    End Function

#End Region


    Public Overrides Function GetHashCode() As Integer
        ' Uses only the two counts, so packages that are equal by Equals get the same hash. For
        ' example, 2 inverters and 3 phases give (3 << 16) Xor 2 = 196608 Xor 2 = 196610.
        Return Me.m_AnzahlAkkuWechselrichter Xor (Me.m_AnzahlPhasenFuerEinspeisung << 16)
    End Function

    Public Overloads Shared Function Equals( _
        ByVal p_objA As Object, _
        ByVal p_objB As Object) _
    As Boolean

        ' If either argument is not a Wechselrichterpaket, including Nothing, the result is False,
        ' even when both are Nothing.
        Dim b As Wechselrichterpaket = TryCast(p_objA, Wechselrichterpaket)

        If b Is Nothing Then
            Return False
        End If

        Dim c As Wechselrichterpaket = TryCast(p_objB, Wechselrichterpaket)

        If c Is Nothing Then
            Return False
        End If

        If b.AnzahlAkkuWechselrichter <> c.AnzahlAkkuWechselrichter Then
            Return False
        End If

        ' The VB string comparison treats Nothing and an empty string as equal here.
        If b.ArtikelnummerWechselrichter <> c.ArtikelnummerWechselrichter Then
            Return False
        End If

        If b.AnzahlPhasenFuerEinspeisung <> c.AnzahlPhasenFuerEinspeisung Then
            Return False
        End If

        If b.PassendeSpeicher Is Nothing AndAlso c.PassendeSpeicher IsNot Nothing Then
            Return False
        End If

        If b.PassendeSpeicher IsNot Nothing AndAlso c.PassendeSpeicher Is Nothing Then
            Return False
        End If

        If b.PassendeSpeicher IsNot Nothing AndAlso c.PassendeSpeicher IsNot Nothing Then
            If b.PassendeSpeicher.Count <> c.PassendeSpeicher.Count Then
                Return False
            End If
            ' The lists are compared by position, so the same article numbers in a different order
            ' make the packages unequal.
            For i As Integer = 0 To b.PassendeSpeicher.Count - 1
                If b.PassendeSpeicher(i) <> c.PassendeSpeicher(i) Then
                    Return False
                End If
            Next
        End If

        Return True

    End Function


    Public Overloads Overrides Function Equals(ByVal p_obj As Object) As Boolean

        Return Wechselrichterpaket.Equals(Me, p_obj)
    End Function

    Public Shared Operator =(ByVal p_objA As Wechselrichterpaket, ByVal p_objB As Wechselrichterpaket) As Boolean
        ' The operators use the shared Equals, so comparing two Nothing values with = gives False
        ' and with <> gives True.
        Return Wechselrichterpaket.Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As Wechselrichterpaket, ByVal p_objB As Wechselrichterpaket) As Boolean
        Return Not Wechselrichterpaket.Equals(p_objA, p_objB)
    End Operator


    Public Overrides Function ToString() As String
        ' The text comes from the base class; none of this class's fields are used.
        Return MyBase.getBeschreibung1()
    End Function


End Class
End Namespace
