' Extends Galnelio.Artikel.Artikel with XML reading, copying and value equality. ReadXml walks the
' children of the item element and hands each one to ReadXmlSelect, which handles one element name
' itself and passes the rest to the base class. Writing is left entirely to the base class. Copy
' builds a new instance through the constructor and fills it by calling CopyTo, which calls
' ModPVscout helpers. The =, <> and instance Equals members all route to the shared Equals.
Imports System.Xml
Imports Galnelio.Artikel

Namespace MiveTro.Artikel
Public Class Artikel
    Inherits Galnelio.Artikel.Artikel

    ''' <summary>
    ''' Reads one item element into this instance. An empty element is consumed and changes no
    ''' field. Any exception ends reading and is passed on to the caller.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            ' The element's name is kept so the loop below stops at this element's own end tag.
            Dim MainNodeName As String = p_reader.LocalName

            ' Property
            p_reader.ReadStartElement(MainNodeName)

            Do While Not (p_reader.LocalName = MainNodeName And p_reader.NodeType = XmlNodeType.EndElement)
                If p_reader.NodeType = XmlNodeType.Element Then
                    If Not Me.ReadXmlSelect(p_reader) Then
                        ' If no handler took the element, stepping the reader forward here keeps
                        ' the loop from looking at the same node again and again.
                        p_reader.Read()
                    End If
                Else
                    If Not p_reader.Read() Then
                        ' At end of input the method returns at once and never calls
                        ' ReadEndElement.
                        Return
                    End If
                End If
            Loop

            'End Property
            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Dim Name As String = ""

        Name = p_reader.LocalName
        Select Case Name
            Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(190)
                ' A child with this name is read into this same instance by recursing into
                ' ReadXml, which consumes the child's end tag too, so True tells the loop not to
                ' advance.
                Me.ReadXml(p_reader)
                Return True
            Case Else
                ' The base class's result tells ReadXml whether the reader has already moved past
                ' the element.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)
    End Sub
    Public Sub New()
        MyBase.New()
        Me.init()
    End Sub
    Public Shadows Function Copy() As Artikel
        Dim _Copy As New Artikel
        ' Passing False selects the CopySpezial branch of CopyTo.
        Me.CopyTo(CObj(_Copy), False)
        Return _Copy
    End Function
    ''' <summary>
    ''' Both branches use this instance as the source. The flag only selects which helper fills
    ''' p_MelvaToArtikel.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
        Dim _MelvaToArtikelCopy As Object
        If Not onlyBaseClass Then
            _MelvaToArtikelCopy = Me
            Call ModPVscout.CopySpezial(_MelvaToArtikelCopy, p_MelvaToArtikel, onlyBaseClass, Nothing)
        Else
            _MelvaToArtikelCopy = Me
            Call ModPVscout.CopySpezial2(_MelvaToArtikelCopy, p_MelvaToArtikel, onlyBaseClass)
        End If
    End Sub
    Public Overloads Shared Function Equals(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
        ' Two Nothing values count as equal, and exactly one Nothing counts as unequal.
        If (p_objA Is Nothing And Not p_objB Is Nothing) Then
            Return False
        End If
        If (Not p_objA Is Nothing And p_objB Is Nothing) Then
            Return False
        End If
        If (p_objA Is Nothing And p_objB Is Nothing) Then
            Return True
        End If

        ' Only these five properties are compared, in this order. The first one that differs
        ' returns False.
        If p_objA.Artikelnummer <> p_objB.Artikelnummer Then
            Return False
        End If
        If p_objA.Hersteller <> p_objB.Hersteller Then
            Return False
        End If
        If Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then
            Return False
        End If
        If Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then
            Return False
        End If
        ' An Image that is Nothing on only one side makes the items unequal. When both are
        ' Nothing, the images count as equal.
        If (Not p_objA.Image Is Nothing And p_objB.Image Is Nothing) Then
            Return False
        End If
        If (p_objA.Image Is Nothing And Not p_objB.Image Is Nothing) Then
            Return False
        End If
        If (Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing) Then
            If Not p_objA.Image.Equals(p_objB.Image) Then
                Return False
            End If
        End If
        Return True
    End Function
    Public Overloads Function Equals(ByVal p_obj As Artikel) As Boolean
        ' This resolves to the shared overload, so a Nothing argument returns False.
        Return Equals(Me, p_obj)
    End Function
    Public Shared Operator =(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
        ' With these operators, a = Nothing is True only when a itself is Nothing.
        Return Equals(p_objA, p_objB)
    End Operator
    Public Shared Operator <>(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator
End Class
End Namespace
